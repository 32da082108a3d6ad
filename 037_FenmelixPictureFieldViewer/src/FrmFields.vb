' Lets the user pick one database field for a given layout type (contact, company or group) and
' hands it back through ReturnedField. On load, a logon comes first. With no stored database path
' it shows FormLogon. Otherwise it calls LogonFM with the stored path, user and password. It then
' fills ListBox1 with the descriptors of one field type. LogonFM falls back to FormLogon when
' LogOn throws, and records the chosen database and password under the current user's registry.
' bClose is set in Load and acted on in Activated, so a cancelled logon closes the form once it
' shows.
Option Strict On
Option Explicit On 

Imports Act.Shared
Imports Act.Framework.ComponentModel
Imports Act.Framework.Miscellaneous

Public Class FrmFields

    Private Key As Microsoft.Win32.RegistryKey
    Public ReturnedField As DBFieldDescriptor
    ''' <summary>
    ''' Set when the logon dialog is cancelled during Load; FrmFields_Activated reads it and closes
    ''' the form.
    ''' </summary>
    Dim bClose As Boolean = False
    Dim _LayoutType As CustomComponent.MyControlDesigner.LayoutType

    Public Sub New(ByVal LayoutType As Fenmelix.PictureFieldViewer.CustomComponent.MyControlDesigner.LayoutType)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _LayoutType = LayoutType
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim Fields() As DBFieldDescriptor

        'open the registry
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Logon")
        Key.Close()

        If sDatabasePath = "" Then
            Dim LogonForm As New FormLogon("", "", "")
            If LogonForm.ShowDialog() = DialogResult.Cancel Then
                bClose = True
                Exit Sub
            End If
        Else
            If Not LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassword) Then
                MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If


        Select Case _LayoutType
            Case CustomComponent.MyControlDesigner.LayoutType.Contact
                Fields = ACTFM.Contacts.GetContactFieldDescriptors()
            Case CustomComponent.MyControlDesigner.LayoutType.Company
                Fields = ACTFM.Companies.GetCompanyFieldDescriptors()
            Case CustomComponent.MyControlDesigner.LayoutType.Group
                Fields = ACTFM.Groups.GetGroupFieldDescriptors()
        End Select

        ' Only descriptors whose ACTFieldType equals 5 are listed, and the descriptor objects
        ' themselves are added, so SelectedItem in btnOK_Click casts straight back to
        ' DBFieldDescriptor.
        For i = 0 To Fields.GetUpperBound(0)
            If Fields(i).ACTFieldType = CType(5, Act.Framework.Database.FieldDataType) Then Me.ListBox1.Items.Add(Fields(i))
        Next

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' With nothing selected, SelectedItem is Nothing and so is ReturnedField; setting
        ' DialogResult ends a modal ShowDialog with OK.
        ReturnedField = CType(ListBox1.SelectedItem, DBFieldDescriptor)
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Tries LogOn with the given credentials. On any exception it shows FormLogon and, if that
    ''' returns OK, stores the database path as a numbered value in the DBs key; the number is the
    ''' index from GetDatabaseIndex, or GetNextIndex when that gives -1. The password from
    ''' Crypto.EncryptString and TruePath go under DB&lt;index&gt;. The result is ACTFM.IsLoggedOn
    ''' rather than whether LogOn threw.
    ''' </summary>
    Private Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean

        Dim DefaultPath As String = DBName.Fullname

        Try
            ACTFM.LogOn(DBPath, User, Password)
        Catch ex As Exception
            Dim LogonForm As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
            If LogonForm.ShowDialog() = DialogResult.OK Then
                DBName = New FileInfoExt(LogonForm.ReturnedDB)

                'Open the DBs registry key
                Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                Dim InternalIndex As Integer

                ' When Bug is set, DefaultPath (the full name of the passed file) is stored and
                ' also becomes sDatabasePath; otherwise DBPath is stored and sDatabasePath is left
                ' as it was.
                If Bug Then
                    InternalIndex = CType(GetDatabaseIndex(DefaultPath), Integer)
                    If InternalIndex = -1 Then InternalIndex = GetNextIndex()
                    Key.SetValue(CStr(InternalIndex), DefaultPath)
                    sDatabasePath = DefaultPath
                Else
                    InternalIndex = CType(GetDatabaseIndex(DBPath), Integer)
                    If InternalIndex = -1 Then InternalIndex = GetNextIndex()
                    Key.SetValue(CStr(InternalIndex), DBPath)
                End If

                Key.Close()

                Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(InternalIndex))
                Key.SetValue(User, Crypto.EncryptString(LogonForm.ReturnedPassword))

                'Write the current Path
                Key.SetValue("TruePath", LogonForm.ReturnedDB)
                Key.Close()
            End If
        End Try

        LogonFM = ACTFM.IsLoggedOn

    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub FrmFields_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If bClose Then Me.Close()
    End Sub

End Class
