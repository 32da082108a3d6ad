''' <summary>
''' Warns that the current record (currentName, filled into the label's format text) is not the
''' intended one (intendedName), and returns Ignore to continue, Retry to switch to the intended
''' record, or Cancel.
''' </summary>
Public Class frmNotIntendedRecord
  Public Sub New(ByVal intendedName As String, ByVal currentName As String)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Label1.Text = String.Format(Label1.Text, intendedName, currentName)
  End Sub
  Private Sub frmNotIntendedRecord_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
    Me.Text = Plugin.ThisAddon.Name
  End Sub

  Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
    Me.DialogResult = Windows.Forms.DialogResult.Ignore
  End Sub

  Private Sub btnSwitchIntended_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSwitchIntended.Click
    Me.DialogResult = Windows.Forms.DialogResult.Retry
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub
End Class
