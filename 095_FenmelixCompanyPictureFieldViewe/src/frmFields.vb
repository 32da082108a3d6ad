' Lets the user choose which image-type company fields to use, once a database session is open. On
' load it logs on, either through a logon dialog when no database path is known or through LogonFM
' with the stored path. It then splits all image fields between the selector's target list (those
' passed to the constructor) and its source list. OK copies the target list into ReturnedFields
' for the caller to read. LogonFM falls back to the logon dialog on failure and records the chosen
' database and the encrypted password in the current user's registry.
Imports Fenmelix.Act.Controls
Imports Microsoft.Win32
Public Class FrmFields
    Dim Key As RegistryKey
    Public ReturnedFields() As Act.Framework.Companies.CompanyFieldDescriptor
    Public ShouldAddLabel As Boolean
    ''' <summary>
    ''' Set when the user cancels the first logon dialog; Load then exits early, and the Activated
    ''' handler closes the form.
    ''' </summary>
    Dim bClose As Boolean = False
    ''' <summary>
    ''' Fields preselected by the caller; stays Nothing with the parameterless constructor, so then
    ''' nothing starts in the target list.
    ''' </summary>
    Dim m_OrigFields() As Act.Framework.Companies.CompanyFieldDescriptor

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Public Sub New(ByVal Fields() As Act.Framework.Companies.CompanyFieldDescriptor)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        m_OrigFields = Fields
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If sDatabasePath = "" Then
            Dim FormLogon As New FormLogon("", "", "")
            If FormLogon.ShowDialog = DialogResult.Cancel Then
                bClose = True
                Exit Sub
            End If
        Else
            If LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassword) = False Then
                MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        ' Each name is wrapped in its own pipes, so Logo and Photo give "|Logo||Photo|" and the
        ' InStr test below matches only whole names: "|Logo|" is found but "|Log|" is not.
        Dim SelectFields As String    ' On preselectionne ces valeurs
        Dim i As Integer
        Dim fields() As Act.Framework.Companies.CompanyFieldDescriptor

        If Not m_OrigFields Is Nothing Then
            For i = 0 To m_OrigFields.GetUpperBound(0)
                If Not m_OrigFields(i) Is Nothing Then
                    SelectFields = SelectFields & "|" & m_OrigFields(i).Name & "|"
                End If
            Next
        End If
        fields = ACTFM.Companies.GetCompanyFieldDescriptors
        For i = 0 To fields.GetUpperBound(0)
            If fields(i).ACTFieldType = Act.Framework.Database.FieldDataType.Image Then
                If InStr(SelectFields, "|" & fields(i).Name & "|") > 0 Then
                    sltFields.AddToTarget(fields(i))
                Else
                    sltFields.AddToSource(fields(i))
                End If
            End If
        Next
    End Sub
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer
        ' An empty target list gives ReDim (-1), a zero-length array; the order matches the target
        ' list.
        ReDim ReturnedFields(sltFields.lstTarget.Items.Count - 1)
        For i = 0 To sltFields.lstTarget.Items.Count - 1
            ReturnedFields(i) = sltFields.lstTarget.Items(i)
        Next
        DialogResult = DialogResult.OK
        Close()
    End Sub
    Private Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean
        Dim sDBName As String = DBName.Fullname
        ' A logon exception is not passed on; the logon dialog is shown instead.
        Try
            ACTFM.LogOn(DBPath, User, Password)
        Catch Ex As Exception
            Dim FormLogon As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
            If FormLogon.ShowDialog() = DialogResult.OK Then
                DBName = New FileInfoExt(FormLogon.ReturnedDB)
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                Dim i As Integer
                If Bug Then
                    i = GetDatabaseIndex(sDBName)
                    ' -1 means the path is not yet registered, so a new index is taken.
                    If i = -1 Then
                        i = GetNextIndex()
                    End If
                    Key.SetValue(i, sDBName)
                    sDatabasePath = sDBName
                Else
                    i = GetDatabaseIndex(DBPath)
                    If i = -1 Then
                        i = GetNextIndex()
                    End If
                    Key.SetValue(i, DBPath)
                End If
                Key.Close()
                ' The per-database subkey DB<i> stores the encrypted password under the user name,
                ' plus the path the dialog returned.
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & i)
                Key.SetValue(User, Crypto.EncryptString(FormLogon.ReturnedPassword))
                Key.SetValue("TruePath", FormLogon.ReturnedDB)
                Key.Close()
            End If
        End Try
        ' The result comes from the session state, not from whether an exception was caught, so
        ' after a failure the dialog's outcome decides it.
        LogonFM = ACTFM.IsLoggedOn
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub FrmFields_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If bClose = True Then Close()
    End Sub


End Class
