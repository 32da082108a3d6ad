' The launcher every test of this project shares, with 006's template, document and temporary folders,
' and the helpers of its tests: the add-on's own members (its plug-in class is not public), templates,
' the main window, Excel's macro runs and return.
Imports ClosedXML.Excel
Imports Microsoft.Win32
Imports Fenmelix.AdvancedExcelTemplates

<CollectionDefinition("AdvancedExcelTemplates")>
Public Class AdvancedExcelTemplatesCollection
    Implements ICollectionFixture(Of AdvancedExcelTemplatesHost)
End Class

Public Class AdvancedExcelTemplatesHost
    Implements IDisposable

    Public Host As HostFixture
    Public Shared ReadOnly Work As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "aet-" & Guid.NewGuid().ToString("N"))).FullName
    Public Shared ReadOnly Templates As String = IO.Directory.CreateDirectory(IO.Path.Combine(Work, "Templates")).FullName
    Public Shared ReadOnly Documents As String = IO.Directory.CreateDirectory(IO.Path.Combine(Work, "Documents")).FullName
    Public Shared ReadOnly Temp As String = IO.Directory.CreateDirectory(IO.Path.Combine(Work, "Temp")).FullName
    Public Const ExcelKey As String = "Software\VB and VBA Program Settings\Advanced Excel Templates\Settings"
    Private Const Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static

    Public Sub New()
        Answering(Sub() Host = New HostFixture())
        Host.App.Show()
        Setting("TEMPLATE_FOLDER", Templates)
        Setting("DOCUMENT_FOLDER", Documents)
        Setting("TEMP_FOLDER_LOCATION", Temp)
        Setting("CLOSETIMER_DELAY", "0")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answering(Sub() Host.Dispose())
        IO.Directory.Delete(Work, True)
    End Sub

    Public Shared Function Member(ByVal type As String, ByVal name As String) As Object
        Dim t = GetType(FormMain).Assembly.GetType("Fenmelix.AdvancedExcelTemplates." & type)
        Return If(t.GetField(name, Flags)?.GetValue(Nothing), t.GetProperty(name, Flags)?.GetValue(Nothing))
    End Function

    Public Shared Sub Setting(ByVal name As String, ByVal value As Object)
        CObj(Member("Plugin", "ThisAddon")).ApplicationSettings.SetSetting(Member("AppSettings", name), value)
    End Sub

    ''' <summary>The add-in's path as Excel opens it.</summary>
    Public Shared ReadOnly Property AddIn As String
        Get
            Return IO.Path.GetFullPath(CObj(Member("Plugin", "ThisAddon")).DataFolder & "\Addin_AdvancedExcelTemplates.XLA")
        End Get
    End Property

    ''' <summary>A template (an .xlsx workbook under the table's extension) with these texts in column A
    ''' of its sheet, and those of hidden in column A of a hidden sheet.</summary>
    Public Shared Function Template(ByVal name As String, ByVal cells As String(), Optional ByVal hidden As String() = Nothing) As String
        Dim path = IO.Path.Combine(Templates, name)
        Using book As New XLWorkbook()
            Dim sheet = book.AddWorksheet("Letter")
            For i = 0 To cells.Length - 1
                sheet.Cell(i + 1, 1).Value = cells(i)
            Next
            If hidden IsNot Nothing Then
                Dim other = book.AddWorksheet("Hidden")
                other.Visibility = XLWorksheetVisibility.Hidden
                For i = 0 To hidden.Length - 1
                    other.Cell(i + 1, 1).Value = hidden(i)
                Next
            End If
            Using s As New IO.FileStream(path, IO.FileMode.Create)
                book.SaveAs(s)
            End Using
        End Using
        Return path
    End Function

    ''' <summary>Opens the main window (as the command does behind its checks), lets prepare act on it and
    ''' presses OK; the windows and message boxes it opened.</summary>
    Public Shared Function Merge(ByVal template As String, Optional ByVal prepare As Action(Of Form) = Nothing, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim f As New FormMain()
        f.Show()
        Find(Of TextBox)(f, "txtTemplate").Text = template
        Find(Of ComboBox)(f, "cboAutoNumber").SelectedIndex = -1
        Find(Of RadioButton)(f, "rbClose").Checked = True
        prepare?.Invoke(f)
        Return Messages(Sub() Find(Of System.Windows.Forms.Button)(f, "btnOK").PerformClick(), answers)
    End Function

    ''' <summary>Runs an action answering its windows; the texts of the message boxes, other windows by their type name.</summary>
    Public Shared Function Messages(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim texts As New Queue(Of String)
        answers = If(answers, New Dictionary(Of String, Action(Of Form)))
        answers("MessageBoxForm") = Sub(f) texts.Enqueue(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
        Return Answering(command, answers).Select(Function(n) If(n = "MessageBoxForm", texts.Dequeue(), n)).ToList()
    End Function

    ''' <summary>Lets the UI thread run (the add-on's timer, Excel's thread) until the condition holds, at most 15 s.</summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until = Date.Now.AddSeconds(15)
        While Not condition() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(condition())
    End Sub

    ''' <summary>The macro runs of Excel, once there are that many.</summary>
    Public Shared Function Runs(ByVal count As Integer) As List(Of String)
        WaitFor(Function() Excel.Application.Runs.Count >= count)
        SyncLock Excel.Application.Runs
            Return Excel.Application.Runs.ToList()
        End SyncLock
    End Function

    Public Shared Function ExcelSetting(ByVal name As String) As String
        Using k = Registry.CurrentUser.CreateSubKey(ExcelKey)
            Return CStr(k.GetValue(name))
        End Using
    End Function

    ''' <summary>What the add-in hands back when Excel is done (Return under ...\Settings\Temp); the key is
    ''' left open, as Mono's registry shows a value only to the keys open on it when it is set.</summary>
    Public Shared Sub ExcelReturns(ByVal value As String)
        Registry.CurrentUser.CreateSubKey(ExcelKey & "\Temp").SetValue("Return", value)
    End Sub

    ''' <summary>A control's controls at any depth.</summary>
    Public Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    Public Shared Function TempFile(ByVal name As String) As String
        Return IO.Path.Combine(Temp, name)
    End Function
End Class
