' Lets the user move fields whose ACTFieldType is 14 between the source and target lists of
' sltFields, and returns the target list as ReturnedFields. The second constructor takes earlier
' fields, whose names are joined into a bar-delimited string so that matching descriptors start in
' the target list. Load first ensures a logon, and sets bClose so Activated closes the form when
' the logon is cancelled or fails. The Closed handler logs off whenever a session is open, so a
' session opened here does not outlive the form.
Option Explicit On 

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Miscellaneous

Public Class FrmPictureFields
    Private Key As Microsoft.Win32.RegistryKey
    Public ReturnedFields() As DBFieldDescriptor
    Public ShouldAddLabel As Boolean
    Dim bClose As Boolean = False
    ''' <summary>
    ''' Set only by the second constructor and read only in Load, to decide which descriptors start
    ''' in the target list.
    ''' </summary>
    Dim m_OrigFields() As DBFieldDescriptor
    Dim _LayoutType As CustomComponent.MyControlDesigner.LayoutType

    Public Sub New(ByVal LayoutType As CustomComponent.MyControlDesigner.LayoutType)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _LayoutType = LayoutType
    End Sub

    Public Sub New(ByVal LayoutType As CustomComponent.MyControlDesigner.LayoutType, ByVal Fields() As DBFieldDescriptor)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _LayoutType = LayoutType
        m_OrigFields = Fields
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Fields() As DBFieldDescriptor
        Dim i As Integer
        Dim FieldsPicture As String

        If sDatabasePath = "" Then
            Dim LogonForm As New FormLogon("", "", "")
            If LogonForm.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                bClose = True
                Exit Sub
            End If
        Else
            If Not LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassword) Then
                MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Unlike FrmFields, a failed logon here also sets bClose, so the form closes
                ' instead of opening with empty lists.
                bClose = True
                Exit Sub
            End If
        End If

        ' Example: names A and B give "|A||B|". Wrapping each name in bars makes the InStr test
        ' below match whole names only, so a field "Ph" is not found inside "|Phone|". Nothing
        ' entries are skipped; with no original fields the string stays Nothing, InStr returns 0,
        ' and every field goes to the source list.
        If Not m_OrigFields Is Nothing Then
            For i = 0 To m_OrigFields.GetUpperBound(0)
                If Not m_OrigFields(i) Is Nothing Then
                    FieldsPicture = FieldsPicture & "|" & m_OrigFields(i).Name & "|"
                End If
            Next
        End If

        Select Case _LayoutType
            Case CustomComponent.MyControlDesigner.LayoutType.Contact
                Fields = ACTFM.Contacts.GetContactFieldDescriptors()
            Case CustomComponent.MyControlDesigner.LayoutType.Company
                Fields = ACTFM.Companies.GetCompanyFieldDescriptors()
            Case CustomComponent.MyControlDesigner.LayoutType.Group
                Fields = ACTFM.Groups.GetGroupFieldDescriptors()
        End Select


        For i = 0 To Fields.GetUpperBound(0)
            ' Descriptors of any other ACTFieldType appear in neither list.
            If Fields(i).ACTFieldType = CType(14, Act.Framework.Database.FieldDataType) Then
                If InStr(FieldsPicture, "|" & Fields(i).Name & "|") > 0 Then
                    sltFields.AddToTarget(Fields(i))
                Else
                    sltFields.AddToSource(Fields(i))
                End If
            End If
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer

        ' The array is sized to the target count; an empty target list makes ReDim with -1, which
        ' yields a zero-length array rather than Nothing.
        ReDim ReturnedFields(sltFields.lstTarget.Items.Count - 1)
        For i = 0 To sltFields.lstTarget.Items.Count - 1
            ReturnedFields(i) = CType(sltFields.lstTarget.Items.Item(i), DBFieldDescriptor)
        Next

        ' The caller reads ReturnedFields after OK; closing also raises FrmPictureFields_Closed,
        ' which logs off.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Same logon flow as FrmFields.
    ''' </summary>
    Private Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean

        Dim DefaultPath As String = DBName.Fullname

        Try
            ACTFM.LogOn(DBPath, User, Password)
        Catch ex As Exception
            Dim LogonForm As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
            If LogonForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                DBName = New FileInfoExt(LogonForm.ReturnedDB)

                'Open the DBs registry key
                Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                Dim InternalIndex As Integer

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

                ' Same numbered scheme as the DBs value above: DB<index> holds the encrypted
                ' password under the user name and, under TruePath, the database chosen in
                ' FormLogon.
                Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(InternalIndex))
                Key.SetValue(User, Crypto.EncryptString(LogonForm.ReturnedPassword))

                'Write the current Path
                Key.SetValue("TruePath", LogonForm.ReturnedDB)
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

    ''' <summary>
    ''' Runs however the form closes (OK, the Close button, or bClose after a failed logon), ending
    ''' the session Load opened.
    ''' </summary>
    Private Sub FrmPictureFields_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If ACTFM.IsLoggedOn Then ACTFM.LogOff()
    End Sub
End Class
