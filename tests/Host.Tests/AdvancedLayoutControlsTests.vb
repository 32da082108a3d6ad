' 080 AdvancedLayoutControls: the logged-on user's details in the registry between logon and logoff.
Imports Microsoft.Win32

<Collection("Host")>
Public Class AdvancedLayoutControlsTests
    ''' <summary>
    ''' Key under HKEY_CURRENT_USER that is read after the fixture has logged a user on and is
    ''' expected to be gone after LogOff.
    ''' </summary>
    Private Const CurrentKey As String = "Software\Fenmelix\Advanced Layout Tools\Current"

    <Fact>
    Public Sub AfterLogonCurrentKeyHoldsUserAndDatabaseAndBeforeLogoffItIsRemoved()
        ' Creating the fixture logs the user on, since the key is read straight after it; the
        ' fixture is disposed only after the removal has been checked.
        Using fixture As New HostFixture()
            Using key = Registry.CurrentUser.OpenSubKey(CurrentKey)
                Assert.Equal("Chris Huffman", key.GetValue("User"))
                Assert.Equal("Chris Huffman", key.GetValue("UserDisplayName"))
                ' "UserN" must differ from the plain user name and "UserR" must be non-empty;
                ' their content is not checked further.
                Assert.NotEqual("Chris Huffman", key.GetValue("UserN"))
                Assert.False(String.IsNullOrEmpty(CStr(key.GetValue("UserR"))))
                Assert.Equal(IO.Path.Combine(HostFixture.Folder, "ActDemo.pad"), key.GetValue("DBPath"))
                Assert.True(IO.Directory.Exists(CStr(key.GetValue("TemplatesPath"))))
                Assert.Equal("10012-34567-89ABC-DEF01", key.GetValue("Serial"))
            End Using
            fixture.App.LogOff()
            ' OpenSubKey returns Nothing for a missing key, so the key itself must be deleted, not
            ' just emptied.
            Assert.Null(Registry.CurrentUser.OpenSubKey(CurrentKey))
        End Using
    End Sub
End Class

<Collection("Host")>
Public Class AdvancedLayoutControlsErrorTests
    Implements IClassFixture(Of HostFixture)

    ''' <summary>
    ''' The constructor takes the fixture so xUnit builds the host first; it keeps no reference to
    ''' it.
    ''' </summary>
    Public Sub New(ByVal fixture As HostFixture)
    End Sub

    ''' <summary>Raises a UI-thread exception and returns the texts of the error dialogs it opened.</summary>
    Private Shared Function DialogsFor(ByVal ex As Exception) As List(Of String)
        Dim seen As New List(Of String)
        ' The timer ticks on the UI thread while the error dialog is modal, so each tick records
        ' and dismisses the open error dialogs. ToList copies OpenForms because closing a form
        ' changes that collection.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "FormError").ToList()
                                           seen.Add(f.Text & "|" & f.Controls("txtErrorMessage").Text)
                                           CType(f.Controls("btnContinue"), Button).PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            ' Goes through the application's thread-exception handling, as an unhandled UI
            ' exception would.
            Application.OnThreadException(ex)
        End Using
        Return seen
    End Function

    <Fact>
    Public Sub ExceptionMentioningFenmelixShowsErrorDialogOthersDoNot()
        Dim shown = DialogsFor(New InvalidOperationException("Fenmelix.Line failed"))
        Assert.NotEmpty(shown)
        Assert.StartsWith("Advanced Layout Tools Error Report|Advanced Layout Tools 5.5.1 Error Description:", shown(0))
        Assert.Contains("Fenmelix.Line failed", shown(0))
        ' A message without the name opens no error dialog, so the list stays empty.
        Assert.Empty(DialogsFor(New InvalidOperationException("host failure")))
    End Sub
End Class
