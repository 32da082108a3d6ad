Imports Act.Framework.ComponentModel

''' <summary>
''' The Notifier Pack designers' field picker: the fields of the layout's record type (contact,
''' company or group; contact when none is named), on the form of 046's group field picker. Logs on with the pack's stored logon
''' details first.
''' </summary>
Public Class FrmFields
    Public ReturnedField As DBFieldDescriptor
    Public ShouldAddLabel As Boolean
    Private ReadOnly Kind As CustomComponent.MyControlDesigner.LayoutType

    Public Sub New(Optional ByVal LayoutType As CustomComponent.MyControlDesigner.LayoutType = CustomComponent.MyControlDesigner.LayoutType.Contact)
        InitializeComponent()
        Kind = LayoutType
    End Sub

    Private Sub FrmFields_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The Notifier's designer logs its session off and drops it after each pick.
        If ACTFM Is Nothing Then ACTFM = New Act.Framework.ActFramework
        If sDatabasePath = "" Then Initialize_DBData()
        If sDatabasePath = "" OrElse Not LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassword) Then
            MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Select Case Kind
            Case CustomComponent.MyControlDesigner.LayoutType.Contact : ListBox1.Items.AddRange(ACTFM.Contacts.GetContactFieldDescriptors())
            Case CustomComponent.MyControlDesigner.LayoutType.Company : ListBox1.Items.AddRange(ACTFM.Companies.GetCompanyFieldDescriptors())
            Case CustomComponent.MyControlDesigner.LayoutType.Group : ListBox1.Items.AddRange(ACTFM.Groups.GetGroupFieldDescriptors())
        End Select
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
