' The launcher that every test of the project shares (the add-ons' registrations keep the first host
' they see), shown, with helpers: the add-ons' trials, a contact field read and written as typed.
Imports Microsoft.Win32
Imports Fenmelix.ACTExpo

<CollectionDefinition("AutoData")>
Public Class AutoDataCollection
    Implements ICollectionFixture(Of AutoDataHost)
End Class

Public Class AutoDataHost
    Inherits HostFixture

    Public Sub New()
        App.Show()
        Pump()
    End Sub

    ''' <summary>Lets the window's timers and events run for a while.</summary>
    Public Shared Sub Pump(Optional ByVal ms As Integer = 200)
        Dim until = Now.AddMilliseconds(ms)
        Do While Now < until
            Application.DoEvents() : Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>A contact field's descriptor by its column.</summary>
    Public Function Field(ByVal column As String) As Act.Framework.ComponentModel.DBFieldDescriptor
        Return App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT." & column)
    End Function

    ''' <summary>The current contact's value of a field.</summary>
    Public Function Value(ByVal column As String) As String
        Return CStr(If(App.ApplicationState.CurrentContact.Fields("TBL_CONTACT." & column, True), ""))
    End Function

    ''' <summary>Writes a field of the current contact through its box on the layout, as typed.</summary>
    Public Sub Type(ByVal column As String, ByVal text As String)
        Fenmelix.ActMonitoring.CurrentRecordManager.Values.SetFieldValue(Field(column), text, False, False)
        Pump(50)
    End Sub

    ''' <summary>An add-on's trial (by its product code) as begun that many days ago; Nothing starts it anew.</summary>
    Public Shared Sub TrialUsed(ByVal code As Integer, ByVal days As Integer?)
        Using first = Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"),
              last = Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\")
            If days Is Nothing Then
                first.DeleteValue(Crypto.EncryptString("FirstRun" & code), False)
                last.DeleteValue(Crypto.EncryptString("LastRun" & code), False)
            Else
                first.SetValue(Crypto.EncryptString("FirstRun" & code), Crypto.EncryptString(Now.AddDays(-days.Value).ToString()))
                last.SetValue(Crypto.EncryptString("LastRun" & code), Crypto.EncryptString(Now.ToString()))
            End If
        End Using
    End Sub

    ''' <summary>Answers Mono's file dialog with a path: its file name box, then Open.</summary>
    Public Shared Sub ChooseFile(ByVal f As Form, ByVal path As String)
        Dim all As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(all(x)))
        all(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso Not TypeOf c.Parent Is ToolBar).Text = path
        all(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
    End Sub
End Class
