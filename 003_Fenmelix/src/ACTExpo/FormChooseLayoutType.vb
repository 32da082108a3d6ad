' Records which of four table types the user picked by radio button into Returned when OK is
' clicked, then closes the form.
Namespace ACTExpo
Public Class FormChooseLayoutType

    ''' <summary>
    ''' Left at its default if the dialog closes without OK.
    ''' </summary>
    Public Returned As ACTFunctions.TableType

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Me.rbContact.Checked = True Then
            Returned = ACTFunctions.TableType.Contact
        ElseIf Me.rbCompany.Checked Then
            Returned = ACTFunctions.TableType.Company
        ElseIf Me.rbGroup.Checked Then
            Returned = ACTFunctions.TableType.Group
        Else
            ' Fallback when Contact, Company and Group are all unchecked, even if no button is
            ' checked at all.
            Returned = ACTFunctions.TableType.Opportunity
        End If
        Me.Close()
    End Sub
End Class
End Namespace
