' Lets a DataGridView column edit its cells through a text-entry combo box that suggests values
' fitting the field shown in that row. The column installs an ExpoComboCell template, and the cell
' names ExpoComboBox as its editor. Each time editing starts, PrepareEditingControlForEdit refills
' the suggestion list from the field descriptor at the same index in the owning form's target
' list, then loads the cell's value. A skip flag shared with OnTextChanged keeps these
' programmatic text changes from marking the cell dirty.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database

Public Class ExpoComboDataGridViewColumn
    Inherits DataGridViewColumn
    Public Sub New()
        MyBase.New(New ExpoComboCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing is let through; otherwise the template's runtime type must be one that
            ' ExpoComboCell can be assigned to, or the setter throws.
            If value IsNot Nothing AndAlso Not value.[GetType]().IsAssignableFrom(GetType(ExpoComboCell)) Then
                Throw New InvalidCastException("Must be a ExpoCombobox")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property
End Class

Public Class ExpoComboCell
    Inherits DataGridViewTextBoxCell

    Public Sub New()

    End Sub

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As [Object], _
    ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
    End Sub

    ''' <summary>
    ''' The grid reads this to create or reuse an ExpoComboBox when a cell of this type enters edit
    ''' mode.
    ''' </summary>
    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(ExpoComboBox)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(String)
        End Get
    End Property

End Class

Public Class ExpoComboBox
    Inherits ComboBox
    Implements IDataGridViewEditingControl
    Dim dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer
    Dim skip As Boolean

    Public Property EditingControlFormattedValue() As [Object] Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' PrepareEditingControlForEdit always sets DropDown, so during editing this returns
            ' the typed Text; the SelectedValue branch applies only if the style is changed
            ' elsewhere.
            If Me.DropDownStyle = ComboBoxStyle.DropDown Then
                Return Me.Text
            Else
                Return Me.SelectedValue
            End If
        End Get
        Set(ByVal value As [Object])
            If Me.DropDownStyle = ComboBoxStyle.DropDown Then
                Me.Text = CStr(value)
            ElseIf Me.DropDownStyle = ComboBoxStyle.DropDownList Then
                Me.SelectedValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the typed text whatever context the grid passes.
    ''' </summary>
    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As [Object] Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Text
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Only the font is taken from the cell style; colours and alignment stay as the combo box
        ' has them.
        Me.Font = dataGridViewCellStyle.Font
    End Sub


    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property


    ''' <summary>
    ''' Modifiers are masked off, so Shift+Left counts as Left; arrow, Home, End and page keys stay
    ''' in the combo box, and every other key goes to the grid whatever dataGridViewWantsInputKey
    ''' says.
    ''' </summary>
    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Let the combo box handle the keys listed.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down, Keys.Home, Keys.[End], Keys.PageDown, Keys.PageUp
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        DropDownStyle = ComboBoxStyle.DropDown

        Dim currentfield As DBFieldDescriptor = Nothing

        ' Clearing the items and text fires OnTextChanged; with skip set, this reset does not mark
        ' the cell dirty.
        skip = True
        Items.Clear()
        Text = ""
        skip = False
        ' Populate the combo list Items with values suited to the field type.

        Try
            ' Relies on the grid sitting on a frmAddEditFormBasicDetails and on its rows lining up
            ' one-to-one with lstTarget items; if the cast or index fails, the error is swallowed
            ' and currentfield stays Nothing.
            currentfield = CType(CType(dataGridViewControl.FindForm(), frmAddEditFormBasicDetails).sltFields.lstTarget.Items(dataGridViewControl.CurrentRow.Index), DBFieldDescriptor)
        Catch ex As Exception
        End Try
        ' With no field found, the list stays empty and the text stays blank, so the cell's
        ' existing value is not loaded.
        If currentfield IsNot Nothing Then
            skip = True
            Select Case currentfield.ACTFieldType
                Case FieldDataType.DateTime, FieldDataType.Date, FieldDataType.Time
                    Items.Add("Now")
                    Items.Add("Now(+1)")
                    Items.Add("Now(+2)")
                Case FieldDataType.Boolean
                    Items.Add("No")
                    Items.Add("Yes")
                Case FieldDataType.Country
                    Items.Add("[Australia]")
                    Items.Add("[Canada]")
                    Items.Add("[United States]")
                    Items.Add("[United Kingdom]")
                Case FieldDataType.CountryState
                ' Country-state fields get no suggestions.
                Case Else
                    ' Compared in lowercase, so "First Name" also matches; name fields get no "IP"
                    ' suggestion.
                    If Not (currentfield.DisplayName.ToLower = "last name" OrElse currentfield.DisplayName.ToLower = "first name") Then
                        Items.Add("IP")
                    End If
            End Select
            ' Loads the current cell value while skip is still True, so opening the editor does
            ' not count as a change.
            Text = Convert.ToString(dataGridViewControl.CurrentCell.Value)

            skip = False
        End If

    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    ''' <summary>
    ''' While skip is True the base handler is skipped too, so TextChanged subscribers miss
    ''' programmatic fills; a user edit sets the changed flag and marks the grid's current cell
    ''' dirty so the text gets committed.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        If Not skip Then
            valueIsChanged = True
            Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
            MyBase.OnTextChanged(e)
        End If
    End Sub

End Class
