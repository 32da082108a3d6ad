' Dialog that edits the refresh, save and current-record flags of one clsScheme. Load copies the
' flags into the check boxes, OK writes them all back to the same scheme object and closes with
' OK, and Cancel closes without touching the scheme.
Imports System.Windows.Forms

Friend Class frmAdvancedOptions

    ''' <summary>
    ''' The caller's scheme instance, changed in place on OK, so nothing has to be copied back.
    ''' </summary>
    Dim curScheme As clsScheme

    Public Sub New(ByRef sch As clsScheme)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        curScheme = sch

    End Sub

    Private Sub frmAdvancedOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        chkRefreshBefore.Checked = curScheme.RefreshViewBeforeUpdate
        chkRefreshAfter.Checked = curScheme.RefreshViewAfterUpdate
        chkSaveBefore.Checked = curScheme.SaveRecordBeforeUpdate
        chkSaveAfter.Checked = curScheme.SaveRecordAfterUpdate
        chkCurrentRecordOff.Checked = curScheme.CurrentRecordOff

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        curScheme.RefreshViewBeforeUpdate = chkRefreshBefore.Checked
        curScheme.RefreshViewAfterUpdate = chkRefreshAfter.Checked
        curScheme.SaveRecordAfterUpdate = chkSaveAfter.Checked
        curScheme.SaveRecordBeforeUpdate = chkSaveBefore.Checked
        curScheme.CurrentRecordOff = chkCurrentRecordOff.Checked

        ' Setting DialogResult closes a form shown with ShowDialog and reports the choice to the
        ' caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
