''' <summary>
''' Dialog that edits how a given ExpoPDF stores its attachment. On load it shows the PDF name and
''' checks the radio button matching the saved Attachment value, falling back to history as file for
''' any value not listed. OK writes the checked choice into the settings object held by the caller's
''' ExpoPDF, calls SaveToFile and returns OK, closing the dialog when it is shown modally. Cancel
''' only returns Cancel, so nothing is changed or saved. Because the form holds a reference to the
''' caller's ExpoPDF, the caller sees the new value at once.
''' </summary>
Public Class frmAttachmentSettings

    Private _currentExpoPDF As ExpoPDF

    Public Sub New(expoPDF As ExpoPDF)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _currentExpoPDF = expoPDF
    End Sub

    Private Sub frmAutoAttachSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbPDFName.Text = _currentExpoPDF.Name

        Select Case _currentExpoPDF.Settings.SavedSettings.Attachment
            Case ExpoPDFSettings.AttachmentEnum.DocumentsAsFile
                rbDocumentFile.Checked = True
            Case ExpoPDFSettings.AttachmentEnum.DocumentsAsShortcut
                rbDocumentShortcut.Checked = True
            Case ExpoPDFSettings.AttachmentEnum.HistoryAsShortcut
                rbHistoryShortcut.Checked = True
            Case Else
                rbHistoryFile.Checked = True
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rbDocumentFile.Checked Then
            _currentExpoPDF.Settings.SavedSettings.Attachment = ExpoPDFSettings.AttachmentEnum.DocumentsAsFile
        ElseIf rbDocumentShortcut.Checked Then
            _currentExpoPDF.Settings.SavedSettings.Attachment = ExpoPDFSettings.AttachmentEnum.DocumentsAsShortcut
        ElseIf rbHistoryFile.Checked Then
            _currentExpoPDF.Settings.SavedSettings.Attachment = ExpoPDFSettings.AttachmentEnum.HistoryAsFile
        ElseIf rbHistoryShortcut.Checked Then
            _currentExpoPDF.Settings.SavedSettings.Attachment = ExpoPDFSettings.AttachmentEnum.HistoryAsShortcut
        End If

        _currentExpoPDF.Settings.SaveToFile()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
