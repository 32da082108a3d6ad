''' <summary>
''' The Contact InformationBar designer's field picker: the contact fields, and whether to add a caption
''' label beside the control. Logs on with the stored details first (also for the Contact
''' InfoBar UserRestricted's designer).
''' </summary>
Public Class FrmFields
    Public ReturnedField As Act.Framework.Contacts.ContactFieldDescriptor
    Public ShouldAddLabel As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FrmFields_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If sDatabasePath = "" Then Initialize_DBData()
        If sDatabasePath = "" OrElse Not LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassword) Then
            MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ListBox1.Items.AddRange(ACTFM.Contacts.GetContactFieldDescriptors())
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ReturnedField = ListBox1.SelectedItem
        ShouldAddLabel = chkLabel.Checked
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub
End Class
