' Lets the user pick one ACT group field and choose whether a label goes with it, returning both
' through ReturnedField and ShouldAddLabel. On load it logs on first. That is done through a blank
' logon dialog when no database path is known, or through the form's own LogonFM otherwise. It
' then lists the group field descriptors whose ACT type is not Unknown. A cancelled dialog sets
' bClose, and Activated then closes the form.
Imports Act.Framework.Groups
Imports Microsoft.Win32
Public Class FrmFields

  Public Sub New()
    MyBase.New()
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' Opened on the Logon key at load, replaced inside LogonFM, and closed when the form closes.
  ''' </summary>
  Private Key As RegistryKey
  Public ReturnedField As GroupFieldDescriptor
  Public ShouldAddLabel As Boolean

  Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Logon")
    Dim g As GroupFieldDescriptor
    ' With no stored path, Cancel ends the load and marks the form to close on activation. Any
    ' other result goes on to list the fields.
    If sDatabasePath = "" Then
      Using f As New FormLogon("", "", "")
        If f.ShowDialog = Windows.Forms.DialogResult.Cancel Then
          bClose = True
          Return
        End If
      End Using
    Else
      ' A failed logon leaves the list empty and the form open.
      If Not LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassword) Then
        Windows.Forms.MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return
      End If
    End If
    Dim s() As GroupFieldDescriptor
    s = ACTFM.Groups.GetGroupFieldDescriptors
    Dim i As Integer
    For i = 0 To s.GetUpperBound(0)
      If s(i).ACTFieldType <> Act.Framework.Database.FieldDataType.Unknown Then
        Me.ListBox1.Items.Add(s(i))
      End If
    Next i
  End Sub

  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    ' ReturnedField is Nothing when no item is selected, yet the caller still sees OK.
    ReturnedField = Me.ListBox1.SelectedItem
    ShouldAddLabel = Me.chkLabel.Checked
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  ''' <summary>
  ''' Calls in this form reach this copy, not Module1.LogonFM, and it writes the form's own Key
  ''' field. The two bodies match, but this copy also closes its keys and disposes the logon
  ''' dialog.
  ''' </summary>
  Private Function LogonFM(ByVal DBName As FileInfoExt, _
                            ByVal DBPath As String, _
                            ByVal User As String, _
                            ByVal Password As String) As Boolean

    ' Captured before DBName can be replaced, so the Bug branch stores the original file name.
    Dim sDBTMP As String = DBName.Fullname
    Try
      ACTFM.LogOn(DBPath, User, Password)
    Catch ex As System.Exception
      Using f As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
      If f.ShowDialog = Windows.Forms.DialogResult.OK Then
        DBName = New FileInfoExt(f.ReturnedDB)
        ' The form's Key, opened at load, is closed before it is reused.
        If Key IsNot Nothing Then Key.Close()
        Dim DBIndex As Integer
        ' The DBs key is opened after the look-ups: they close Module1's key, and under Mono that
        ' closes every key open on the same path.
        If Bug Then
          DBIndex = GetDatabaseIndex(sDBTMP)
          If DBIndex = -1 Then DBIndex = GetNextIndex()
          Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
          Key.SetValue(CStr(DBIndex), sDBTMP)
          sDatabasePath = sDBTMP
        Else
          DBIndex = GetDatabaseIndex(DBPath)
          If DBIndex = -1 Then DBIndex = GetNextIndex()
          Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
          Key.SetValue(CStr(DBIndex), DBPath)
        End If
        ' Closes the DBs key before the per-database DB<index> subkey replaces it in Key.
        Key.Close()
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & DBIndex)
        Key.SetValue(User, Crypto.EncryptString(f.ReturnedPassword))
        Key.SetValue("TruePath", f.ReturnedDB)
      End If
      End Using
    End Try
    Return ACTFM.IsLoggedOn
  End Function

  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
    Me.Close()
  End Sub

  Private Sub FrmFields_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    If Key IsNot Nothing Then Key.Close()
  End Sub

  ''' <summary>
  ''' Set when the load is cancelled, so the form closes on its next activation.
  ''' </summary>
  Private bClose As Boolean = False
  Private Sub FrmFields_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    If bClose Then
      Me.Close()
    End If
  End Sub
End Class
