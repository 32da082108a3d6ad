' Lets a database administrator set the CAMPAIGN_NAME field of the MCResults custom entity to a
' length of 100. Apply checks the user's role, locks the database, and looks for the field by its
' alias among the entity's fields. It then saves the new length attribute and unlocks in the outer
' Finally. The dialog result doubles as a flag that records whether a matching field was reached.
Imports Fenmelix.ACTExpo
Imports Windows = System.Windows
Imports Act.Framework.CustomEntities
Imports Act.Framework.Database

Public Class frmChangeLengthOfCampaignNameField

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Only database administrators may change field definitions, so this check runs before the
        ' lock is taken.
        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("Sorry! You're not an administrator of the database!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' As the dialog text says, the length change is made with the database locked.
            ACTAPPL.ActFramework.Database.LockDatabase(Act.Framework.DatabaseLockReason.User)
            Try
            Dim mcResults As CustomEntityDescriptor = MCResultsCustomEntity
            Dim entityFields = ACTAPPL.ActFramework.Fields.GetFields(mcResults)
            For Each oField As FieldDescriptor In entityFields
                If oField.Alias = "CAMPAIGN_NAME" Then
                    ' The new length only changes the descriptor in memory; it is stored in the
                    ' database by the Save call below.
                    oField.Attributes(FieldProperty.Length) = New LengthAttribute(100)
                    Try
                        ACTAPPL.ActFramework.Fields.Save(oField)
                        MessageBox.Show("Fix applied successfully! Please close and restart ACT!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Catch ex As Exception
                        MessageBox.Show("Unable to apply the fix. Cause: " & vbNewLine & ex.Message, ThisAddon.Name, MessageBoxButtons.OK)
                    Finally
                        ' This runs whether or not the save succeeded, so the dialog closes with
                        ' OK either way.
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End Try
                End If
            Next
            ' DialogResult is set to OK only in the inner Finally, so any other value here means
            ' no field had the CAMPAIGN_NAME alias.
            If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
                MessageBox.Show("Unable to apply the fix. Cause: " & vbNewLine & "The CAMPAIGN_NAME field was not found.", ThisAddon.Name, MessageBoxButtons.OK)
            End If
            Catch ex As Exception
                ' This catches failures while fetching or walking the fields; save errors are
                ' caught by the inner handler.
                MessageBox.Show("Unable to apply the fix. Cause: " & vbNewLine & ex.Message, ThisAddon.Name, MessageBoxButtons.OK)
            Finally
                ' Placing the unlock in Finally means a failed lookup does not leave the database
                ' locked.
                ACTAPPL.ActFramework.Database.UnlockDatabase()
            End Try
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
