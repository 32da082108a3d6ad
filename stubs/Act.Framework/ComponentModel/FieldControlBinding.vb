' Part of the stand-in for the host's record layouts: binds a field control of a layout to one field
' of the record the layout shows (the current record of its list component). The control shows the
' field's value and, when left (Validated) or saved (UpdateValue), writes a changed value into the record.
Namespace Act.Framework.ComponentModel
    Public Class FieldControlBinding
        Private ReadOnly Control As System.Windows.Forms.Control
        Private ReadOnly Show As Action(Of Object)
        Private ReadOnly Read As Func(Of Object)
        Private Manager As System.Windows.Forms.CurrencyManager
        Private Shown As Object

        Public ReadOnly Property Field As DBFieldDescriptor

        Public Sub New(ByVal control As System.Windows.Forms.Control, ByVal field As DBFieldDescriptor, ByVal show As Action(Of Object), ByVal read As Func(Of Object))
            Me.Control = control : Me.Field = field : Me.Show = show : Me.Read = read
            AddHandler control.Validated, Sub() UpdateValue()
        End Sub

        ''' <summary>Follows the record list of a layout's list component (the control must be on the layout).</summary>
        Public Sub Bind(ByVal list As MutableEntityListComponent)
            AddHandler list.Connected, Sub() Connect(list.MutableEntityList)
            If list.MutableEntityList IsNot Nothing Then Connect(list.MutableEntityList)
        End Sub

        Private Sub Connect(ByVal list As Object)
            If Manager IsNot Nothing Then RemoveHandler Manager.CurrentChanged, AddressOf Refresh
            Manager = CType(Control.BindingContext(list), System.Windows.Forms.CurrencyManager)
            AddHandler Manager.CurrentChanged, AddressOf Refresh
            Refresh()
        End Sub

        ''' <summary>The record the control shows; Nothing before the layout is bound.</summary>
        Public ReadOnly Property Record As MutableEntities.MutableEntity
            Get
                If Manager Is Nothing OrElse Manager.Position < 0 Then Return Nothing
                Return CType(Manager.Current, MutableEntities.MutableEntity)
            End Get
        End Property

        Private Sub Refresh()
            Show(If(Record Is Nothing, Nothing, Field.GetValue(Record)))
            Shown = Read()
        End Sub

        ''' <summary>Writes the control's value into the record when it differs from the value shown.</summary>
        Public Sub UpdateValue()
            If Record Is Nothing Then Return
            Dim value = Read()
            If Object.Equals(value, Shown) Then Return
            Try
                Field.SetValue(Record, value)
                Shown = value
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException
                ' Text that is no value of the field's type is not stored.
            End Try
        End Sub
    End Class
End Namespace
