' Carries one import record across a "fenmelix" data contract: three optional strings (ID, FormID,
' UserID) and three values that are always written (Date, Automatic, ImportCount). Each setter
' stores a new value and raises PropertyChanged only when it sees a change, so observers and
' bindings get one notice per real change. Members a peer sends that this class does not declare
' are kept in ExtensionData and written back on reserialization. SerializableAttribute adds a
' second, binary path, and that path is governed by the field-level attributes.
Namespace AutoForms
    ''' <summary>
    ''' The wire name "ImportSession" under "fenmelix" is what peers match. Renaming the class does
    ''' not change it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix", Name:="ImportSession")>
    Public Class ImportSession
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' NonSerialized keeps the round-trip bag out of binary formatting; only the data contract
        ''' serializer fills it, through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets a binary stream that lacks this field still load, leaving it Nothing;
        ''' DateField, AutomaticField and ImportCountField carry no such mark, so a stream missing
        ''' them fails to load.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private IDField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private FormIDField As String

        Private DateField As Date

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private UserIDField As String

        Private AutomaticField As Boolean

        Private ImportCountField As Integer

        ''' <summary>
        ''' Hidden from property browsers. Passing an instance through unchanged keeps a newer
        ''' peer's extra members, because they are stored here and emitted again.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' With no Order, ID is written before every ordered member. EmitDefaultValue False omits
        ''' it while it is Nothing, and a receiver then reads it back as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property ID() As String
            Get
                Return Me.IDField
            End Get
            Set(ByVal value As String)
                ' ReferenceEquals compares instances, not text. Assigning a different string with
                ' equal text still counts as a change and raises the event. Assigning the same
                ' instance, or Nothing twice, raises nothing.
                If (Object.ReferenceEquals(Me.IDField, value) <> True) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public Property FormID() As String
            Get
                Return Me.FormIDField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.FormIDField, value) <> True) Then
                    Me.FormIDField = value
                    Me.RaisePropertyChanged("FormID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes deserialization throw when a message has no Date element, and the value
        ''' is written even at its default, Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=2)>
        Public Property [Date]() As Date
            Get
                Return Me.DateField
            End Get
            Set(ByVal value As Date)
                ' Date.Equals compares ticks only. A value that differs just in Kind is treated as
                ' unchanged, so it is neither stored nor announced.
                If (Me.DateField.Equals(value) <> True) Then
                    Me.DateField = value
                    Me.RaisePropertyChanged("Date")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>
        Public Property UserID() As String
            Get
                Return Me.UserIDField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.UserIDField, value) <> True) Then
                    Me.UserIDField = value
                    Me.RaisePropertyChanged("UserID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=4)>
        Public Property Automatic() As Boolean
            Get
                Return Me.AutomaticField
            End Get
            Set(ByVal value As Boolean)
                If (Me.AutomaticField.Equals(value) <> True) Then
                    Me.AutomaticField = value
                    Me.RaisePropertyChanged("Automatic")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=5)>
        Public Property ImportCount() As Integer
            Get
                Return Me.ImportCountField
            End Get
            Set(ByVal value As Integer)
                If (Me.ImportCountField.Equals(value) <> True) Then
                    Me.ImportCountField = value
                    Me.RaisePropertyChanged("ImportCount")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' The field is already updated when this runs, so handlers read the new value. With no
        ''' subscribers, RaiseEvent does nothing. The name passed must match the property name
        ''' exactly, or bindings will not refresh.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
