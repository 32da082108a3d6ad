' The launcher (the host program's part): creates the main window, loads every part assembly from a
' folder, creates each IPlugin class (public or not) and calls OnLoad, logs on (which makes the
' contact detail view current and raises AfterLogon), places each control type marked CustomControl on the detail layout of its record type
' bound to the current record, with the properties the database's layouts store for it (the fields
' it shows: <LayoutControls> in the database file), and shows the contact detail view. Closing the window raises
' BeforeLogoff and calls OnUnLoad.
Imports System.Reflection
Imports Act.Shared.ComponentModel
Imports Act.UI

Public Class Launcher
    Public ReadOnly Property App As ActApplication
    Public ReadOnly Property Plugins As New List(Of IPlugin)
    Public ReadOnly Property LayoutControls As New List(Of Control)
    ''' <summary>What failed to load or start, one line each.</summary>
    Public ReadOnly Property Failures As New List(Of String)

    ''' <summary>Starts the host of a version ("17" or "17.0"), by default the database's (its SchemaVersion; 22 when it has none).</summary>
    Public Shared Function Start(ByVal folder As String, ByVal database As String, ByVal user As String, ByVal password As String, Optional ByVal version As String = Nothing) As Launcher
        ShareByPath(folder)
        ' This thread is the host's window thread: its context is the launcher's (WindowThreadContext),
        ' which Windows Forms' own would replace when a control is made.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowThreadContext())
        Dim host As New Launcher(HostOfVersion(If(version, If(CStr(XDocument.Load(database).Root.@SchemaVersion), "22.0"))))
        Dim types = LoadPartTypes(folder, host.Failures)
        For Each t In types.Where(Function(x) GetType(IPlugin).IsAssignableFrom(x) AndAlso x.IsClass AndAlso Not x.IsAbstract)
            host.StartPlugin(t)
        Next
        host.App.LogOn(database, user, password)
        Dim layouts = XDocument.Load(database).Root.<LayoutControls>.<Control>
        For Each t In types.Where(AddressOf IsLayoutControl)
            host.PlaceLayoutControl(t, layouts.FirstOrDefault(Function(c) c.@Type = t.FullName))
        Next
        host.App.ShowDetailView("Contact")
        Return host
    End Function

    ''' <summary>The host keeps its add-ons in the Plugins folder beside its program (for the parts, the
    ''' folder they are loaded from); add-ons load the monitoring library and the plug-ins their
    ''' buttons drive from there by path (Plugins\Fenmelix.ActMonitoring.DLL), so they are placed there, under
    ''' the names the add-ons give them (file names keep their case here).</summary>
    Private Shared Sub ShareByPath(ByVal folder As String)
        For Each name In {"Fenmelix.ActMonitoring.dll", "Fenmelix.AutoDataEntryTable.DLL", "Fenmelix.AutoNumbers.DLL", "Fenmelix.AutoFieldCalculations.DLL", "Fenmelix.AdvancedExcelTemplates.DLL", "Fenmelix.ExcelQuoteInvoiceMaker.DLL"}
            Dim source = IO.Path.Combine(folder, IO.Path.GetFileNameWithoutExtension(name) & ".dll")
            Dim target = IO.Path.Combine(folder, "Plugins", name)
            If Not IO.File.Exists(source) OrElse (IO.File.Exists(target) AndAlso IO.File.GetLastWriteTimeUtc(target) >= IO.File.GetLastWriteTimeUtc(source)) Then Continue For
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
            IO.File.Copy(source, target, True)
        Next
    End Sub

    ''' <summary>The main window of a host of that version: add-ons read the host's version from the assembly
    ''' of its main window's class (Act.UI), so for another version than the stand-in's own the class is
    ''' made again, by the same name, in an assembly of that version.</summary>
    Private Shared Function HostOfVersion(ByVal version As String) As ActApplication
        Dim v As New Version(If(version.Contains("."), version, version & ".0"))
        Dim own = GetType(ActApplication).Assembly.GetName().Version
        If v.Major = own.Major AndAlso v.Minor = own.Minor Then Return New ActApplication()
        Dim name As New AssemblyName("Act.UI.Host") With {.Version = v}
        Dim t = AppDomain.CurrentDomain.DefineDynamicAssembly(name, Emit.AssemblyBuilderAccess.Run).DefineDynamicModule(name.Name).DefineType(GetType(ActApplication).FullName, TypeAttributes.Public, GetType(ActApplication))
        t.DefineDefaultConstructor(MethodAttributes.Public)
        Return CType(Activator.CreateInstance(t.CreateType()), ActApplication)
    End Function

    Private Sub New(ByVal app As ActApplication)
        Me.App = app
        AddHandler app.FormClosed, Sub() Plugins.ForEach(Sub(p) p.OnUnLoad())
    End Sub

    ''' <summary>Every type of every assembly in the folder but the host's own (Act.*, ActHost); other
    ''' libraries hold no plug-in or layout control, so they add nothing. A type that can't load (its
    ''' fields name a class of another add-on's assembly that isn't there) is left out and listed; the
    ''' rest of its add-on and the other add-ons load.</summary>
    Public Shared Function LoadPartTypes(ByVal folder As String, ByVal failures As List(Of String)) As List(Of Type)
        Dim types As New List(Of Type)
        For Each file In IO.Directory.GetFiles(folder, "*.dll").OrderBy(Function(f) f)
            Dim name = IO.Path.GetFileNameWithoutExtension(file)
            If name.StartsWith("Act.", StringComparison.OrdinalIgnoreCase) OrElse name = "ActHost" Then Continue For
            Dim found As IEnumerable(Of Type)
            Try
                Dim asm = Assembly.LoadFrom(file)
                Try
                    found = asm.GetTypes()
                Catch ex As ReflectionTypeLoadException
                    found = ex.Types.Where(Function(t) t IsNot Nothing)
                    failures.Add(name & ": " & ex.LoaderExceptions.FirstOrDefault()?.Message)
                End Try
            Catch ex As Exception
                failures.Add(name & ": " & ex.Message)
                Continue For
            End Try
            For Each t In found
                Try
                    ' Mono loads a type's fields when it is first compared with another.
                    GetType(IPlugin).IsAssignableFrom(t)
                    types.Add(t)
                Catch ex As TypeLoadException
                    failures.Add(t.FullName & ": " & ex.Message)
                End Try
            Next
        Next
        Return types
    End Function

    Public Shared Function IsLayoutControl(ByVal t As Type) As Boolean
        If Not GetType(Control).IsAssignableFrom(t) OrElse t.IsAbstract OrElse t.ContainsGenericParameters Then Return False
        Dim a = CType(Attribute.GetCustomAttribute(t, GetType(CustomControlAttribute), False), CustomControlAttribute)
        Return a IsNot Nothing AndAlso a.IsCustomControl
    End Function

    ''' <summary>The layout a control type belongs on, from its name: Company, Group, Opportunity, else Contact.</summary>
    Public Shared Function RecordTypeOf(ByVal t As Type) As String
        For Each kind In {"Company", "Group", "Opportunity"}
            If t.FullName.IndexOf(kind, StringComparison.OrdinalIgnoreCase) >= 0 Then Return kind
        Next
        Return "Contact"
    End Function

    Private Sub StartPlugin(ByVal t As Type)
        Try
            Dim plugin = CType(Activator.CreateInstance(t, nonPublic:=True), IPlugin)
            plugin.OnLoad(App)
            Plugins.Add(plugin)
        Catch ex As Exception
            Failures.Add(t.FullName & ".OnLoad: " & ex.ToString())
        End Try
    End Sub

    Private Sub PlaceLayoutControl(ByVal t As Type, ByVal layout As XElement)
        Try
            Dim control = CType(Activator.CreateInstance(t, nonPublic:=True), Control)
            If layout IsNot Nothing Then
                For Each p In layout.<Property>
                    Dim prop = t.GetProperty(p.@Name)
                    ' A list property (the picture fields a viewer shows) is stored as its items.
                    If p.<Item>.Any() Then
                        For Each item In p.<Item>
                            CType(prop.GetValue(control, Nothing), IList).Add(item.Value)
                        Next
                        Continue For
                    End If
                    prop.SetValue(control, If(p.@Field Is Nothing, System.ComponentModel.TypeDescriptor.GetConverter(prop.PropertyType).ConvertFromInvariantString(p.@Value), FieldDescriptor(prop.PropertyType, p.@Field)), Nothing)
                Next
            End If
            App.DetailViews(RecordTypeOf(t)).PlaceLayoutControl(control)
            LayoutControls.Add(control)
        Catch ex As Exception
            Failures.Add(t.FullName & ".New: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>The descriptor of a field (TABLE.COLUMN) of the kind a property takes.</summary>
    Private Function FieldDescriptor(ByVal kind As Type, ByVal field As String) As Object
        Select Case kind.Name
            Case "CompanyFieldDescriptor" : Return App.ActFramework.Companies.GetCompanyFieldDescriptor(field, True)
            Case "GroupFieldDescriptor" : Return App.ActFramework.Groups.GetGroupFieldDescriptor(field, True)
            Case Else : Return App.ActFramework.Contacts.GetContactFieldDescriptor(field, True)
        End Select
    End Function
End Class
