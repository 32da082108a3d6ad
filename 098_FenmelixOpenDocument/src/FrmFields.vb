' Dialog that lists the database fields of one layout type so the user can pick one. On load it
' makes sure ActFM is logged on. With no known database path it shows FormLogon. Otherwise it logs
' on with the path, user and password that Initialize_DBData stored. If that fails, it falls back
' to FormLogon and saves the entered password, encrypted, under the DBs registry key. After OK,
' the caller reads ReturnedField.
Imports System.Windows.Forms.DialogResult
Imports Act.Framework.Logging
Imports Act.Framework.ComponentModel
Imports Microsoft.Win32
Imports Fenmelix.OpenDocument.Crypto

Public Class FrmFields

    ''' <summary>
    ''' Opened on load to the app's Logon subkey; LogonFM closes it before reusing the field for the
    ''' DBs keys.
    ''' </summary>
    Dim Key As RegistryKey
    Public ReturnedField As DBFieldDescriptor
    ''' <summary>
    ''' Set when the user cancels the first logon during Load; the Activated handler then closes the
    ''' form.
    ''' </summary>
    Dim bClose As Boolean = False
    Private _LayoutType As CustomComponent.MyControlDesigner.LayoutType


    Public Sub New(ByVal LayoutType As CustomComponent.MyControlDesigner.LayoutType)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _LayoutType = LayoutType
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Fields As DBFieldDescriptor()

        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Logon")

        Dim i As Integer
        Dim logon As FormLogon
        If sDatabasePath = "" Then

            logon = New FormLogon("", "", "")
            If logon.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                bClose = True
                logon.Dispose()
                Exit Sub
            End If
            logon.Dispose()
        Else
            ' On failure the message is shown and Load exits, leaving the form open with an empty
            ' list.
            If Not LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassword) Then

                MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            End If

        End If

        Select Case _LayoutType
            Case CustomComponent.MyControlDesigner.LayoutType.Contact
                Fields = ActFM.Contacts.GetContactFieldDescriptors()
            Case CustomComponent.MyControlDesigner.LayoutType.Company
                Fields = ActFM.Companies.GetCompanyFieldDescriptors()
            Case CustomComponent.MyControlDesigner.LayoutType.Group
                Fields = ActFM.Groups.GetGroupFieldDescriptors()
        End Select

        For i = 0 To Fields.GetUpperBound(0)
            ' Only descriptors whose field type has the numeric value 1, 2, 3 or 4 are listed;
            ' every other type is left out.
            If Fields(i).ACTFieldType = CType(1, Act.Framework.Database.FieldDataType) OrElse Fields(i).ACTFieldType = CType(2, Act.Framework.Database.FieldDataType) OrElse Fields(i).ACTFieldType = CType(3, Act.Framework.Database.FieldDataType) OrElse Fields(i).ACTFieldType = CType(4, Act.Framework.Database.FieldDataType) Then
                ListBox1.Items.Add(Fields(i))
            End If
        Next

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With nothing selected, SelectedItem is Nothing, so ReturnedField is Nothing even though
        ' the result is OK.
        ReturnedField = CType(ListBox1.SelectedItem, DBFieldDescriptor)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean

        ' Captured before DBName is reassigned, so the Bug branch still records the path that was
        ' asked for originally.
        Dim OriginalName As String = DBName.Fullname

        Try
            ActFM.LogOn(DBPath, User, Password)

        Catch ex As Exception

            Dim logon As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)

            If logon.ShowDialog = Windows.Forms.DialogResult.OK Then

                ' DBName is passed ByVal, so this new instance is not seen by the caller and
                ' fACTdbFile keeps the old file.
                DBName = New FileInfoExt(logon.ReturnedDB) 'Creo il file

                If Key IsNot Nothing Then Key.Close()

                Dim index As Integer

                ' In the Bug case the original, missing path is registered and becomes
                ' sDatabasePath. Otherwise the path that was passed in is registered. An unknown
                ' path is appended at the current value count.
                If Bug Then
                    index = GetDatabaseIndex(OriginalName)
                    If index = -1 Then index = GetNextIndex()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                    Key.SetValue(CStr(index), OriginalName)
                    sDatabasePath = OriginalName

                Else
                    index = GetDatabaseIndex(DBPath)
                    If index = -1 Then index = GetNextIndex()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                    Key.SetValue(CStr(index), DBPath)
                End If


                Key.Close()
                ' Stores the encrypted password under the user's name and the chosen database as
                ' TruePath; Initialize_DBData reads both back on a later run.
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & index)
                Key.SetValue(User, EncryptString(logon.ReturnedPassword))
                Key.SetValue("TruePath", logon.ReturnedDB)
                Key.Close()


            End If
            logon.Dispose()


        End Try

        ' The result is read from ActFM.IsLoggedOn rather than from the Try block, so it reflects
        ' the logon state after the dialog, whichever way it went.
        Return ActFM.IsLoggedOn

    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub FrmFields_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If bClose Then Me.Close()
    End Sub
End Class
