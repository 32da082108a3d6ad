Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

' The wizard's page switching, field kinds and the handlers of its controls (written from the
' wizard's other code, which calls them).
Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

    ''' <summary>Shows a page of the wizard with its title and description.</summary>
    Private Sub SelectTab(ByVal TabIndex As TabPageIndex)
        Select Case TabIndex
            Case TabPageIndex.P1_Start
                tcWizard.SelectedTab = P1_Start : lbtitle.Text = cTitle1 : lbDesc.Text = cDescription1
            Case TabPageIndex.P2_SubEntity
                tcWizard.SelectedTab = P2_SubEntity : lbtitle.Text = cTitle6 : lbDesc.Text = cDescription6
            Case TabPageIndex.P3_Fields
                tcWizard.SelectedTab = P3_Fields : lbtitle.Text = cTitle2 : lbDesc.Text = cDescription2
            Case TabPageIndex.P4_FieldOptions
                tcWizard.SelectedTab = P4_FieldOptions : lbtitle.Text = cTitle3 : lbDesc.Text = cDescription3
            Case TabPageIndex.P5_TextOptions
                tcWizard.SelectedTab = P5_TextOptions : lbtitle.Text = cTitle4 : lbDesc.Text = cDescription4
            Case TabPageIndex.P6_ConfirmationPage
                tcWizard.SelectedTab = P6_NextPage : lbtitle.Text = cTitle5 : lbDesc.Text = cDescription5
        End Select
        btnPrevious.Enabled = TabIndex <> TabPageIndex.P1_Start
        btnNext.Enabled = TabIndex <> TabPageIndex.P6_ConfirmationPage
    End Sub

    ''' <summary>The kind of input a field gets on the form, from its type and drop-down settings.</summary>
    Private Function GetFieldType(ByVal f As DBFieldDescriptor) As TypeOfField
        If dicDD.ContainsKey(f) AndAlso dicDD(f).FieldType <> TypeOfField.Checkbox Then Return dicDD(f).FieldType
        Dim listType = GetDropdownListType(f, cboHiddenFields.MainTypeOfField)
        If listType <> TypeOfField.Text Then Return listType
        Select Case f.ACTFieldType
            Case Act.Framework.Database.FieldDataType.EmailAddress : Return TypeOfField.Email
            Case Act.Framework.Database.FieldDataType.URL : Return TypeOfField.URL
            Case Act.Framework.Database.FieldDataType.Memo : Return TypeOfField.Memo
            Case Act.Framework.Database.FieldDataType.Number : Return TypeOfField.Numeric
            Case Act.Framework.Database.FieldDataType.Decimal : Return TypeOfField.Decimal
            Case Act.Framework.Database.FieldDataType.Currency : Return TypeOfField.Currency
            Case Act.Framework.Database.FieldDataType.YesNo : Return TypeOfField.Checkbox
            Case Act.Framework.Database.FieldDataType.DateOnly, Act.Framework.Database.FieldDataType.DateTime : Return TypeOfField.Date
            Case Act.Framework.Database.FieldDataType.TimeOnly : Return TypeOfField.Time
            Case Act.Framework.Database.FieldDataType.PhoneNumber : Return TypeOfField.Phone
            Case Else : Return TypeOfField.Text
        End Select
    End Function

End Class
