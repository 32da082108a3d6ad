''' <summary>
''' Picks the field of the source records shown in the list's second column. After OK the caller
''' reads ReturnedField.
''' </summary>
Public Class frmSelectSecondColumn
    ''' <summary>
    ''' Stays Nothing unless OK is clicked while a field is selected.
    ''' </summary>
    Friend ReturnedField As Act.Framework.ComponentModel.DBFieldDescriptor
    Private _cbo As Component.CopyDataBetweenRecords

    Sub New(ByVal cbo As Component.CopyDataBetweenRecords)
        MyBase.New()
        InitializeComponent()
        _cbo = cbo
    End Sub

    Private Sub frmSelectSecondColumn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A source type that matches no case leaves TypeOfField unchanged.
        Select Case _cbo.SourceRecordType
            Case Component.CopyDataBetweenRecords.TypeOfRecord.Contact
                CboACTFields1.TypeOfField = ACTFunctions.TableType.Contact
            Case Component.CopyDataBetweenRecords.TypeOfRecord.Company
                CboACTFields1.TypeOfField = ACTFunctions.TableType.Company
            Case Component.CopyDataBetweenRecords.TypeOfRecord.Group
                CboACTFields1.TypeOfField = ACTFunctions.TableType.Group
            Case Component.CopyDataBetweenRecords.TypeOfRecord.Opportunity
                CboACTFields1.TypeOfField = ACTFunctions.TableType.Opportunity
        End Select
        ' The saved second-column field is preselected, and a Nothing name is passed on as an
        ' empty string.
        CboACTFields1.Populate2(Act.UI.ActApplication.Instance, If(_cbo.SecondColumnFieldName, ""))
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' TryCast gives Nothing both when nothing is selected and when the item is not a field
        ' descriptor.
        ReturnedField = TryCast(CboACTFields1.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor)
        ' Without a field, the click does nothing and the dialog stays open.
        If ReturnedField IsNot Nothing Then DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
