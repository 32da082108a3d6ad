' The launcher that every dialer test shares. A phone link that Process.Start opens runs, under
' Mono, the program of that name on PATH: a test sets up the dial-out stand-in (stubs/Dialer) under
' the link it expects, in this run's folder first on PATH, and the stand-in records the call in
' CallLog (any other link finds no program). 040's data file (Settings.ini) is kept in the same
' folder, through its own DataPath setting.
Imports Microsoft.Win32

<CollectionDefinition("Dialers")>
Public Class DialersCollection
    Implements ICollectionFixture(Of DialersHost)
End Class

Public Class DialersHost
    Inherits HostFixture

    Public Shared ReadOnly Dial As String = FindDialer()
    Public Shared ReadOnly Run As String = IO.Path.Combine(IO.Path.GetTempPath(), "dialers-" & Guid.NewGuid().ToString("N"))
    Public Shared ReadOnly CallLog As String = IO.Path.Combine(Run, "calls.txt")

    Shared Sub New()
        IO.Directory.CreateDirectory(Run)
        Environment.SetEnvironmentVariable("PATH", Run & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("DIALER_LOG", CallLog)
        Registry.CurrentUser.CreateSubKey("Software\Fenmelix\Universal Dialer Plugin for ACT!\Application").SetValue("DataPath", Run)
    End Sub

    Public Sub New()
        App.Show()
        App.ShowDetailView("Contact")
        Pump(300)
    End Sub

    Private Shared Function FindDialer() As String
        Dim d = New IO.DirectoryInfo(Folder)
        While Not IO.File.Exists(IO.Path.Combine(d.FullName, "stubs", "Dialer", "dial"))
            d = d.Parent
        End While
        Return IO.Path.Combine(d.FullName, "stubs", "Dialer", "dial")
    End Function

    ''' <summary>Sets up the dial-out stand-in as the program of a phone link.</summary>
    Public Shared Sub Expect(ByVal link As String)
        Using ln = Process.Start(New ProcessStartInfo("ln", String.Format("-sf '{0}' '{1}'", Dial, IO.Path.Combine(Run, link))) With {.UseShellExecute = False})
            ln.WaitForExit()
        End Using
    End Sub

    ''' <summary>The calls the stand-in recorded since the last look, waiting for the first a while.</summary>
    Public Shared Function Calls(Optional ByVal wait As Integer = 3000) As String()
        Dim until = Date.Now.AddMilliseconds(wait)
        While Not IO.File.Exists(CallLog) AndAlso Date.Now < until
            Pump(50)
        End While
        Pump(100)
        If Not IO.File.Exists(CallLog) Then Return {}
        Dim lines = IO.File.ReadAllLines(CallLog)
        IO.File.Delete(CallLog)
        Return lines
    End Function

    Public Shared Sub Pump(ByVal milliseconds As Integer)
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Date.Now < until
    End Sub

    ''' <summary>A plug-in's type by its full name.</summary>
    Public Shared Function PluginType(ByVal fullName As String) As Type
        Return AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType(fullName)).First(Function(t) t IsNot Nothing)
    End Function

    ''' <summary>Calls a plug-in's shared method, public or not, as its own code calls it.</summary>
    Public Shared Function CallShared(ByVal t As Type, ByVal name As String, ParamArray args() As Object) As Object
        Return t.GetMethod(name, Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Invoke(Nothing, args)
    End Function

    Public Shared Function SharedField(ByVal t As Type, ByVal name As String) As Object
        Return t.GetField(name, Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
    End Function

    ''' <summary>The contact layout's phone field box.</summary>
    Public Function PhoneBox() As Act.UI.PickList.LayoutPickListControl
        Return App.DetailViews("Contact").PanelDetail.Controls.OfType(Of Act.UI.PickList.LayoutPickListControl)().Single(Function(c) c.FieldDescriptor.FieldType = "Phone")
    End Function

    ''' <summary>The dial buttons on the contact layout.</summary>
    Public Function DialButtons() As List(Of Button)
        Return App.DetailViews("Contact").PanelDetail.Controls.OfType(Of Button)().Where(Function(b) b.Name = "QuickDialer").ToList()
    End Function

    ''' <summary>Sets the current contact's phone number as stored, and gives back the one it had.</summary>
    Public Function SetPhone(ByVal number As String) As String
        Dim contact = App.ApplicationState.CurrentContact
        Dim field = App.ActFramework.Contacts.GetContactFieldDescriptors().First(Function(f) f.FieldType = "Phone")
        Dim old = CStr(field.GetValue(contact))
        field.SetValue(contact, number)
        Return old
    End Function

    ''' <summary>Answers the trial window by trying the add-on, as a user in the trial does.</summary>
    Public Shared Function Trial() As Dictionary(Of String, Action(Of Form))
        Dim tryIt As Action(Of Form) = Sub(t) Dialogs.Find(Of Button)(t, "btnTry").PerformClick()
        Return New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", tryIt}, {"FormTrialSubscription", tryIt}}
    End Function
End Class
