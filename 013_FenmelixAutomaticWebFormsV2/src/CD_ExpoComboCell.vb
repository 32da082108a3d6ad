' Supplies a DataGridView text cell whose editor is a combo box that suggests values by field
' type. When editing starts, the grid creates ExpoComboBox through EditType and calls
' PrepareEditingControlForEdit. That method finds the field for the current row in the owning
' frmAddEditFormBasicDetails target list and fills the list: Now entries for dates, No/Yes for
' yes-no fields, nothing for numbers and IP for most others. The skip flag keeps this rebuilding
' from marking the cell dirty, while later typing does mark it through OnTextChanged.
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class ExpoComboCell
   Inherits DataGridViewTextBoxCell

   Public Sub New()
      MyBase.New()
   End Sub

   Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object,
      ByVal dataGridViewCellStyle As DataGridViewCellStyle)

      MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
   End Sub

   ''' <summary>
   ''' The grid creates an ExpoComboBox as the editor whenever a cell of this type enters edit mode.
   ''' </summary>
   Public Overrides ReadOnly Property EditType As Type
      Get
         Return GetType(ExpoComboBox)
      End Get
   End Property

   ''' <summary>
   ''' Edited values are stored in the cell as strings.
   ''' </summary>
   Public Overrides ReadOnly Property ValueType As Type
      Get
         Return GetType(String)
      End Get
   End Property
End Class


Public Class ExpoComboBox
   Inherits System.Windows.Forms.ComboBox
   Implements IDataGridViewEditingControl

   ' Implements the IDataGridViewEditingControl interface.
   Private dataGridViewControl As DataGridView
   Private valueIsChanged As Boolean = False
   Private rowIndexNum As Integer
   ''' <summary>
   ''' Set while PrepareEditingControlForEdit rebuilds the items and style, so the TextChanged those
   ''' changes raise is not taken as an edit.
   ''' </summary>
   Dim skip As Boolean

   ''' <summary>
   ''' DropDown style uses the typed text, and other styles use SelectedValue. Setting the value in
   ''' Simple style changes nothing.
   ''' </summary>
   Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
      Get
         If Me.DropDownStyle = ComboBoxStyle.DropDown Then
            Return Me.Text
         Else
            Return Me.SelectedValue
         End If
      End Get
      Set(ByVal value As Object)
         If Me.DropDownStyle = ComboBoxStyle.DropDown Then
            Me.Text = CStr(value)
         ElseIf Me.DropDownStyle = ComboBoxStyle.DropDownList Then
            Me.SelectedValue = value
         End If
      End Set
   End Property

   ''' <summary>
   ''' The grid commits Text whatever the style or context.
   ''' </summary>
   Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) _
   As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
      Return Me.Text
   End Function

   Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) _
   Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
      Me.Font = dataGridViewCellStyle.Font
   End Sub

   Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
      Get
         Return rowIndexNum
      End Get
      Set(ByVal value As Integer)
         rowIndexNum = value
      End Set
   End Property

   Public Function EditingControlWantsInputKey(ByVal key As Keys,
      ByVal dataGridViewWantsInputKey As Boolean) As Boolean _
      Implements IDataGridViewEditingControl.EditingControlWantsInputKey
      ' Let the ComboBox handle the keys listed.
      Select Case key And Keys.KeyCode
         Case Keys.Left, Keys.Up, Keys.Down, Keys.Right,
            Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp

            Return True
         Case Else
            Return False
      End Select
   End Function

   ''' <summary>
   ''' Each edit starts from an empty Simple box, so items from a previous row never carry over.
   ''' </summary>
   Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
      Me.DropDownStyle = ComboBoxStyle.Simple
      Dim myCol As Fenmelix.ACTExpo.MultiTableField = Nothing
      Me.Items.Clear()
      Me.Text = ""

      ' The target list item at the current row's index is taken as that row's field. Any failed
      ' lookup or cast leaves myCol Nothing, and then no suggestions are added.
      Try
         myCol = CType(CType(dataGridViewControl.FindForm, frmAddEditFormBasicDetails).sltFields.lstTarget.Items(dataGridViewControl.CurrentRow.Index), Fenmelix.ACTExpo.MultiTableField)
      Catch ex As Exception
      End Try
      If myCol IsNot Nothing AndAlso myCol.FieldDescriptor IsNot Nothing Then
         skip = True
         Dim myRet As Object = myCol.FieldDescriptor.ACTFieldType
         If myRet = Act.Framework.Database.FieldDataType.DateTimeField OrElse myRet = Act.Framework.Database.FieldDataType.UTCDateTimeField OrElse myRet = Act.Framework.Database.FieldDataType.Date_To_Second_Field Then
            Me.DropDownStyle = ComboBoxStyle.DropDown
            'Date
            Me.Items.Add("Now")
            Me.Items.Add("Now(+1)")
            Me.Items.Add("Now(+2)")
         ElseIf myRet = Act.Framework.Database.FieldDataType.YesNo Then
            ' A Yes/No field offers only these two entries, and the later Text assignment selects
            ' the matching one.
            Me.DropDownStyle = ComboBoxStyle.DropDownList
            Me.Items.Add("No")
            Me.Items.Add("Yes")
         ElseIf myRet = Act.Framework.Database.FieldDataType.SmallInteger OrElse myRet = Act.Framework.Database.FieldDataType.Integer _
            OrElse myRet = Act.Framework.Database.FieldDataType.Real OrElse myRet = Act.Framework.Database.FieldDataType.Money Then
            Me.DropDownStyle = ComboBoxStyle.Simple
         ElseIf Not (myCol.DisplayName.ToLower.EndsWith("last name") OrElse myCol.DisplayName.ToLower.EndsWith("first name")) Then
            Me.Items.Add("IP")
         End If
         skip = False
      ElseIf myCol IsNot Nothing AndAlso myCol.FriendlyColumnName = "Activity Date" Then
         skip = True
         Me.DropDownStyle = ComboBoxStyle.DropDown
         Me.Items.Add("Now")
         Me.Items.Add("Now(+1)")
         Me.Items.Add("Now(+2)")
         skip = False
      End If
      ' skip is already off here, so loading the cell value (Nothing reads as empty) raises
      ' OnTextChanged and marks the cell dirty.
      Me.Text = Convert.ToString(dataGridViewControl.CurrentCell.Value)
   End Sub

   Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
      Get
         Return False
      End Get
   End Property

   Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
      Get
         Return dataGridViewControl
      End Get
      Set(ByVal value As DataGridView)
         dataGridViewControl = value
      End Set
   End Property

   Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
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
   ''' While skip is set, neither the dirty notice nor the base handler runs, so TextChanged
   ''' subscribers are not told either.
   ''' </summary>
   Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
      ' Notify the DataGridView that the contents of the cell have changed.
      If skip = False Then
         valueIsChanged = True
         Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
         MyBase.OnTextChanged(e)
      End If

   End Sub

End Class
