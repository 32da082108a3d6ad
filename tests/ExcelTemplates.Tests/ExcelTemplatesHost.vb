' The launcher every test of this project shares, with 026's folder beside the host program (the
' add-in, master template and Templates folder it ships), a template folder and a document folder; and the helpers that
' write templates and open the main window from the add-on's command.
Imports ClosedXML.Excel
Imports Microsoft.Win32

<CollectionDefinition("ExcelTemplates")>
Public Class ExcelTemplatesCollection
    Implements ICollectionFixture(Of ExcelTemplatesHost)
End Class

Public Class ExcelTemplatesHost
    Implements IDisposable

    Public ReadOnly Host As New HostFixture()
    Public Shared ReadOnly AppFolder As String = Application.StartupPath & "\Plugins\Fenmelix\Excel Templates"
    Public Shared ReadOnly Work As String = IO.Path.Combine(IO.Path.GetTempPath(), "excel-templates-tests")
    Public Shared ReadOnly Templates As String = IO.Path.Combine(Work, "Templates")
    Public Shared ReadOnly Documents As String = IO.Path.Combine(Work, "Documents")
    Public Const AppKey As String = "Software\Fenmelix\Excel Templates"

    Public Sub New()
        If IO.Directory.Exists(Work) Then IO.Directory.Delete(Work, True)
        IO.Directory.CreateDirectory(Templates) : IO.Directory.CreateDirectory(Documents)
        ' The add-on's folder as it ships, whatever an earlier run left there.
        If IO.Directory.Exists(AppFolder.Replace("\", "/")) Then IO.Directory.Delete(AppFolder.Replace("\", "/"), True)
        IO.Directory.CreateDirectory(AppFolder.Replace("\", "/"))
        Dim shipped = IO.Path.Combine(HostFixture.Folder, "Plugins", "Fenmelix", "Excel Templates")
        For Each f In IO.Directory.GetFiles(shipped, "*", IO.SearchOption.AllDirectories)
            Dim target = IO.Path.Combine(AppFolder.Replace("\", "/"), f.Substring(shipped.Length + 1))
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
            IO.File.Copy(f, target, True)
        Next
        Host.App.Show()
    End Sub

    Public ReadOnly Property App As Act.UI.ActApplication
        Get
            Return Host.App
        End Get
    End Property

    ''' <summary>The preferences as its window saves them: template and document folders, naming convention.</summary>
    Public Shared Sub Preferences(Optional ByVal convention As String = "[TemplateName]")
        Using k = Registry.CurrentUser.CreateSubKey(AppKey & "\Preferences")
            k.SetValue("DefaultTemplateLocation", Templates) : k.SetValue("DefaultDocumentLocation", Documents)
            k.SetValue("NamingConvention", convention)
        End Using
        Using k = Registry.CurrentUser.CreateSubKey("Software\VB and VBA Program Settings\ExcelTemplates\Settings")
            k.SetValue("DefaultDocumentLocation", Documents) : k.SetValue("DefaultTemplateLocation", Templates)
        End Using
    End Sub

    ''' <summary>A template (an .xlsx workbook under the .XBT extension) with these texts in column A of its sheet.</summary>
    Public Shared Function Template(ByVal name As String, ParamArray cells As String()) As String
        Dim path = IO.Path.Combine(Templates, name & ".XBT")
        Using book As New XLWorkbook()
            Dim sheet = book.AddWorksheet("Quote")
            For i = 0 To cells.Length - 1
                sheet.Cell(i + 1, 1).Value = cells(i)
            Next
            Using s As New IO.FileStream(path, IO.FileMode.Create)
                book.SaveAs(s)
            End Using
        End Using
        Return path
    End Function

    ''' <summary>Runs the add-on's command: its trial window (Try, the edition chosen) and then its main
    ''' window, on which act runs.</summary>
    Public Sub Main(ByVal act As Action(Of Form), Optional ByVal qim As Boolean = False)
        Dim urn = Dialogs.CommandUrn(App, "Excel Templates")
        Assert.NotNull(urn)
        Dialogs.Run("FormMain", act, Sub() Dialogs.Run("FormTrial", Sub(t)
                                                                         Dialogs.Find(Of RadioButton)(t, If(qim, "rbQIM", "rbET")).Checked = True
                                                                         Dialogs.Find(Of Button)(t, "btnTry").PerformClick()
                                                                     End Sub, Sub() App.RunCommand(urn)))
    End Sub

    ''' <summary>Clicks a menu item of a window (its WithEvents field).</summary>
    Public Shared Sub Menu(ByVal f As Form, ByVal item As String)
        CType(f.GetType().GetProperty(item, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), MenuItem).PerformClick()
    End Sub

    ''' <summary>The text of a message box (Mono's MessageBoxForm).</summary>
    Public Shared Function Message(ByVal f As Form) As String
        Return CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
    End Function

    ''' <summary>Lets the UI thread run (the add-on's timers) until the condition holds, at most 15 s.</summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until = Date.Now.AddSeconds(15)
        While Not condition() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(condition())
    End Sub

    ''' <summary>A value the add-on's Excel add-in reads under HKCU\Software\VB and VBA Program Settings\ExcelTemplates\Settings.</summary>
    Public Shared Function ExcelSetting(ByVal name As String) As String
        Using k = Registry.CurrentUser.CreateSubKey("Software\VB and VBA Program Settings\ExcelTemplates\Settings")
            Return CStr(k.GetValue(name))
        End Using
    End Function

    ''' <summary>Leaves a signal for the add-on as its Excel add-in does (Return1 under ...\Temp\Temp).</summary>
    Public Shared Sub Signal(ByVal value As String)
        Using k = Registry.CurrentUser.CreateSubKey("Software\VB and VBA Program Settings\Temp\Temp")
            k.SetValue("Return1", value)
        End Using
    End Sub

    ''' <summary>The add-on's trial (code EXC) as if it began that many days ago; Nothing starts it anew.</summary>
    Public Shared Sub TrialUsed(ByVal days As Integer?)
        Using first = Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"),
              last = Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\")
            If days Is Nothing Then
                first.DeleteValue(Fenmelix.ContactLinks.Crypto.EncryptString("FirstRunEXC"), False)
                last.DeleteValue(Fenmelix.ContactLinks.Crypto.EncryptString("LastRunEXC"), False)
            Else
                first.SetValue(Fenmelix.ContactLinks.Crypto.EncryptString("FirstRunEXC"), Fenmelix.ContactLinks.Crypto.EncryptString(Now.AddDays(-days.Value).ToString()))
                last.SetValue(Fenmelix.ContactLinks.Crypto.EncryptString("LastRunEXC"), Fenmelix.ContactLinks.Crypto.EncryptString(Now.ToString()))
            End If
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
    End Sub
End Class
