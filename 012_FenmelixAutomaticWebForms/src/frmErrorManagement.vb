''' <summary>
''' The form results an import could not import because of an error:
''' they wait for the next import, or are skipped for good (registered as imported in the
''' session).
''' </summary>
Public Class frmErrorManagement
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists one row per result, built once in the constructor.
    ''' </summary>
    Friend WithEvents lvw As New ListView With {.Name = "lvw", .Location = New Point(12, 32), .Size = New Size(460, 200), .View = View.Details, .FullRowSelect = True}
    Friend WithEvents btnSkip As New Button With {.Name = "btnSkip", .Text = "Never import them", .Location = New Point(236, 242), .Size = New Size(130, 25)}
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .Location = New Point(372, 242), .Size = New Size(100, 25), .DialogResult = DialogResult.Cancel}
    Private ReadOnly _results As List(Of AutoForms.FormResult)
    Private ReadOnly _session As AutoForms.ImportSession

    ''' <summary>
    ''' Keeps the results to list and the import session btnSkip registers them under.
    ''' </summary>
    Public Sub New(ByVal results As List(Of AutoForms.FormResult), ByVal session As AutoForms.ImportSession)
        _results = results : _session = session
        Text = "Form Results Not Imported"
        Controls.Add(New Label With {.Location = New Point(12, 10), .AutoSize = True, .Text = "These form results could not be imported; they will be offered again at the next import."})
        Controls.AddRange({lvw, btnSkip, btnClose})
        lvw.Columns.Add("Submitted", 140) : lvw.Columns.Add("Values", 300)
        For Each r In results
            ' A result whose Data is Nothing shows an empty Values column. Otherwise each value
            ' goes through CStr and the values are joined with ", ", so "Ann" and 42 show as "Ann,
            ' 42".
            Dim values = If(r.Data, New List(Of AutoForms.FormResultData)).Select(Function(d) CStr(d.Value))
            lvw.Items.Add(New ListViewItem({r.CreateDate.ToString(), String.Join(", ", values)}))
        Next
        ' Esc acts as btnClose, whose Cancel result closes the window without registering
        ' anything.
        CancelButton = btnClose
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(484, 278)
    End Sub

    Private Sub btnSkip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSkip.Click
        Try
            ' Each result is registered under the session as imported. The first failing call ends
            ' the loop, and the results registered before it stay registered.
            For Each r In _results
                Plugin.ServiceClient.RegisterSuccessfulResultImport(_session.ID, r.ID)
            Next
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
        End Try
        ' OK is returned after the loop even when a call failed and went to TreatConnectionIssues.
        DialogResult = DialogResult.OK
    End Sub
End Class
