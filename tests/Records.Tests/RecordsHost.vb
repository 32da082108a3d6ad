' The launcher that every test of this project shares (one host per process, as the parts' own
' registrations keep the first host they see), and the helpers that answer the windows a job opens.
Imports Microsoft.Win32
Imports Fenmelix.AdvancedLayoutControls

<CollectionDefinition("Records")>
Public Class RecordsCollection
    Implements ICollectionFixture(Of RecordsHost)
End Class

Public Class RecordsHost
    Inherits HostFixture

    ''' <summary>The windows that came up modal while the launcher started (answered at once).</summary>
    Public Shared ReadOnly StartWindows As New List(Of String)
    Private Shared Closer As Timer

    Shared Sub New()
        Closer = New Timer With {.Interval = 100}
        AddHandler Closer.Tick, Sub()
                                    For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).ToList()
                                        StartWindows.Add(f.GetType().Name & "|" & f.Text)
                                        ' A pack add-on's trial window: Try (the trial goes on).
                                        Dim tryButton = f.Controls.Find("btnTry", True).OfType(Of Button)().FirstOrDefault()
                                        If tryButton IsNot Nothing Then tryButton.PerformClick() Else f.Close()
                                    Next
                                End Sub
        Closer.Start()
    End Sub

    Public Sub New()
        Closer.Stop()
        App.Show()
        Pump(200)
    End Sub

    Public Shared Sub Pump(ByVal ms As Integer)
        Dim until = Now.AddMilliseconds(ms)
        While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Answers the modal windows an action opens (from a WinForms timer started before it);
    ''' returns each window's type name and title.</summary>
    Public Shared Function Answer(ByVal action As Action, ByVal respond As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).ToList()
                                           If handled.Add(f) Then
                                               seen.Add(f.GetType().Name & "|" & f.Text)
                                               ' A window the answer doesn't fit is closed, so no test waits on it.
                                               f.BeginInvoke(Sub()
                                                                 Try
                                                                     respond(f)
                                                                 Catch ex As Exception
                                                                     Console.Error.WriteLine(f.GetType().Name & "|" & f.Text & ": " & ex.Message)
                                                                     f.Close()
                                                                 End Try
                                                             End Sub)
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    Public Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Stands a General Pack product's trial as first run that many days ago (clsLock's keys).</summary>
    Public Shared Sub SetTrialDays(ByVal code As String, ByVal used As Integer)
        Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion").SetValue(Crypto.EncryptString("FirstRun" & code), Crypto.EncryptString(Now.AddDays(-used).ToString()))
        Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\").SetValue(Crypto.EncryptString("LastRun" & code), Crypto.EncryptString(Now.ToString()))
    End Sub
End Class
