' Connects the host application to a separately deployed monitoring plug-in using reflection
' alone, so there is no compile-time reference to it. FieldMonitor and DesignerMonitor each load
' the plug-in from the Plugins folder beside the application and construct one monitor object with
' its parameterless constructor. They then look up the monitor's events by name and attach
' caller-supplied handler methods as delegates. RemoveLink and RecreateLink detach and reattach
' those delegates. CurrentRecordManager forwards field reads and writes to static methods in the
' plug-in through the Invoke helper, which repeats the load-and-resolve steps on every call.
Imports System.Reflection
Imports Act.Framework.ComponentModel
Namespace ACTMonitoringConnection
    ''' <summary>
    ''' Holds one plug-in field monitor and the delegate attached to its change event. The instance,
    ''' event and delegate fields are filled during construction and then read by the link methods.
    ''' </summary>
    Public Class FieldMonitor

        Private _AddonName As String
        ''' <summary>
        ''' Passed to Delegate.CreateDelegate with no target object, so it has to be a Shared method
        ''' whose signature fits the event's handler type.
        ''' </summary>
        Private _AddonFieldMonitorChangeEventHandler As MethodInfo

        Private FieldMonitor As Object = Nothing
        Private TriggerMonitorChangeEvent As EventInfo
        ''' <summary>
        ''' The delegate CreateLink attached, which RemoveLink hands back to RemoveEventHandler.
        ''' </summary>
        Private FieldMonitorDelegate As [Delegate]

        Public Sub New(ByVal AddonName As String, ByVal AddonFieldMonitorChangeEventHandler As MethodInfo)
            _AddonName = AddonName
            _AddonFieldMonitorChangeEventHandler = AddonFieldMonitorChangeEventHandler
            ' InitiateLink writes the monitor and its event into these fields through its ByRef
            ' parameters. If the plug-in, type or instance cannot be obtained it throws
            ' ArgumentException, so construction fails and CreateLink never runs.
            InitiateLink(_AddonName, FieldMonitor, TriggerMonitorChangeEvent)
            CreateLink()
        End Sub

        ''' <summary>
        ''' Reuses the existing monitor object; only the delegate is detached and created again.
        ''' </summary>
        Public Sub RecreateLink()
            RemoveLink()
            CreateLink()
        End Sub

        ''' <summary>
        ''' Each guard skips binding silently when something is missing: the instance, an event
        ''' named ChangeEvent on the plug-in type, or a handler method. In that case nothing is
        ''' attached and FieldMonitorDelegate keeps its earlier value.
        ''' </summary>
        Private Sub CreateLink()
            If FieldMonitor Is Nothing = False Then
                If TriggerMonitorChangeEvent Is Nothing = False Then
                    If (Not _AddonFieldMonitorChangeEventHandler Is Nothing) Then
                        ' This CreateDelegate overload binds to a static method and throws if the
                        ' method's signature does not fit EventHandlerType.
                        FieldMonitorDelegate = [Delegate].CreateDelegate(TriggerMonitorChangeEvent.EventHandlerType, _AddonFieldMonitorChangeEventHandler)
                        TriggerMonitorChangeEvent.AddEventHandler(FieldMonitor, FieldMonitorDelegate)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Detaches only when a delegate was created earlier. The field stays set afterwards, so a
        ''' second RemoveLink passes the same delegate again.
        ''' </summary>
        Public Sub RemoveLink()
            If FieldMonitor Is Nothing = False Then
                If TriggerMonitorChangeEvent Is Nothing = False Then
                    If (FieldMonitorDelegate IsNot Nothing) Then
                        TriggerMonitorChangeEvent.RemoveEventHandler(FieldMonitor, FieldMonitorDelegate)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Shared, and returns the instance and event through ByRef parameters. The plug-in is
        ''' expected at Plugins\Fenmelix.ActMonitoring.DLL under the application folder.
        ''' </summary>
        Public Shared Sub InitiateLink(ByVal AddonName As String, ByRef FieldMonitor As Object, ByRef eventInfo As EventInfo)
            Dim cInfo As ConstructorInfo

            Dim DLLName As String = "Fenmelix.ActMonitoring.DLL"
            Dim MonitoringTypeName As String = "Fenmelix.ActMonitoring.FieldMonitor"

            ' DirectoryPath has no trailing separator, so one is added. For example, with
            ' DirectoryPath C:\App the file looked for is C:\App\Plugins\ followed by the DLL
            ' name.
            Dim pluginsFoldersPath As String = My.Application.Info.DirectoryPath & "\Plugins\"
            Dim DLLPath As String = pluginsFoldersPath + DLLName

            Dim assembly As System.Reflection.Assembly = Nothing

            Try
                ' Any load failure is rethrown as ArgumentException carrying the path, with the
                ' original exception kept as the inner exception.
                assembly = System.Reflection.Assembly.LoadFrom(DLLPath)
            Catch ex As Exception
                Throw New ArgumentException("Can't load assembly " & DLLPath, ex)
            End Try

            ' throwOnError False with ignoreCase True means a missing type yields Nothing instead
            ' of an exception, and the name matches regardless of case.
            Dim type As Type = assembly.GetType(MonitoringTypeName, False, True)
            If (type Is Nothing) Then
                Throw New ArgumentException("Can't load type " & MonitoringTypeName)
            End If

            ' types(-1) declares an empty Type array, so GetConstructor finds the public
            ' parameterless constructor, and Invoke(Nothing) calls it with no arguments.
            Dim types(-1) As Type
            cInfo = type.GetConstructor(types)
            FieldMonitor = cInfo.Invoke(Nothing)
            If (FieldMonitor Is Nothing) Then
                Throw New ArgumentException("Can't instantiate type " & MonitoringTypeName)
            End If

            ' FieldMonitor is typed Object, so this assignment is late-bound and resolved at run
            ' time against an AppName property on the plug-in type.
            FieldMonitor.AppName = AddonName
            ' GetEvent returns Nothing when the type has no public event of this name; CreateLink
            ' and RemoveLink then do nothing.
            eventInfo = type.GetEvent("ChangeEvent")
        End Sub

    End Class

    ''' <summary>
    ''' Same reflection pattern as FieldMonitor, but tracks two events of a layout designer monitor,
    ''' each with its own handler and delegate.
    ''' </summary>
    Public Class DesignerMonitor

        Private _AddonDesignerMonitorOpenEventHandler As MethodInfo
        Private _AddonDesignerMonitorCloseEventHandler As MethodInfo

        Private DesignerMonitor As Object = Nothing
        Private DesignerMonitorOpenEvent As EventInfo
        Private DesignerMonitorCloseEvent As EventInfo

        Private DesignerMonitorOpenDelegate As [Delegate]
        Private DesignerMonitorCloseDelegate As [Delegate]


        Public Sub New(ByVal AddonFieldMonitorOpenEventHandler As MethodInfo, ByVal AddonFieldMonitorCloseEventHandler As MethodInfo)
            _AddonDesignerMonitorOpenEventHandler = AddonFieldMonitorOpenEventHandler
            _AddonDesignerMonitorCloseEventHandler = AddonFieldMonitorCloseEventHandler
            ' No add-on name is passed here, and nothing is assigned on the created instance
            ' before its events are looked up.
            InitiateLink(DesignerMonitor, DesignerMonitorOpenEvent, DesignerMonitorCloseEvent)
            CreateLink()
        End Sub

        Public Sub RecreateLink()
            RemoveLink()
            CreateLink()
        End Sub

        ''' <summary>
        ''' The open and close bindings are independent. A missing open event or handler still lets
        ''' the close handler be attached, and the reverse also holds.
        ''' </summary>
        Private Sub CreateLink()
            If DesignerMonitor Is Nothing = False Then
                If DesignerMonitorOpenEvent Is Nothing = False Then
                    If (Not _AddonDesignerMonitorOpenEventHandler Is Nothing) Then
                        DesignerMonitorOpenDelegate = [Delegate].CreateDelegate(DesignerMonitorOpenEvent.EventHandlerType, _AddonDesignerMonitorOpenEventHandler)
                        DesignerMonitorOpenEvent.AddEventHandler(DesignerMonitor, DesignerMonitorOpenDelegate)
                    End If
                End If
                If DesignerMonitorCloseEvent Is Nothing = False Then
                    If (Not _AddonDesignerMonitorCloseEventHandler Is Nothing) Then
                        DesignerMonitorCloseDelegate = [Delegate].CreateDelegate(DesignerMonitorCloseEvent.EventHandlerType, _AddonDesignerMonitorCloseEventHandler)
                        DesignerMonitorCloseEvent.AddEventHandler(DesignerMonitor, DesignerMonitorCloseDelegate)
                    End If
                End If
            End If
        End Sub

        Public Sub RemoveLink()
            If DesignerMonitor Is Nothing = False Then
                If DesignerMonitorOpenEvent Is Nothing = False Then
                    If (DesignerMonitorOpenDelegate IsNot Nothing) Then
                        DesignerMonitorOpenEvent.RemoveEventHandler(DesignerMonitor, DesignerMonitorOpenDelegate)
                    End If
                End If
                If DesignerMonitorCloseEvent Is Nothing = False Then
                    If (DesignerMonitorCloseDelegate IsNot Nothing) Then
                        DesignerMonitorCloseEvent.RemoveEventHandler(DesignerMonitor, DesignerMonitorCloseDelegate)
                    End If
                End If
            End If
        End Sub

        Public Shared Sub InitiateLink(ByRef DesignerMonitor As Object, ByRef eventInfoOpen As EventInfo, ByRef eventInfoClose As EventInfo)
            Dim cInfo As ConstructorInfo

            Dim DLLName As String = "Fenmelix.ActMonitoring.DLL"
            Dim MonitoringTypeName As String = "Fenmelix.ActMonitoring.LayoutDesignerMonitor"

            Dim pluginsFoldersPath As String = My.Application.Info.DirectoryPath & "\Plugins\"
            Dim DLLPath As String = pluginsFoldersPath + DLLName

            Dim assembly As System.Reflection.Assembly = Nothing

            Try
                assembly = System.Reflection.Assembly.LoadFrom(DLLPath)
            Catch ex As Exception
                Throw New ArgumentException("Can't load assembly " & DLLPath, ex)
            End Try

            Dim type As Type = assembly.GetType(MonitoringTypeName, False, True)
            If (type Is Nothing) Then
                Throw New ArgumentException("Can't load type " & MonitoringTypeName)
            End If

            Dim types(-1) As Type
            cInfo = type.GetConstructor(types)
            DesignerMonitor = cInfo.Invoke(Nothing)
            If (DesignerMonitor Is Nothing) Then
                Throw New ArgumentException("Can't instantiate type " & MonitoringTypeName)
            End If
            ' Either event comes back as Nothing if the type lacks it; the constructor's
            ' CreateLink then binds only the one that exists.
            eventInfoOpen = type.GetEvent("LayoutDesignerOpen")
            eventInfoClose = type.GetEvent("LayoutDesignerClose")
        End Sub

    End Class

    ''' <summary>
    ''' Static wrappers that call a Values class in the plug-in. Every call goes through Invoke and
    ''' so loads and resolves the type again.
    ''' </summary>
    Public Class CurrentRecordManager

        Public Shared Function GetFieldValue(ByVal Field As DBFieldDescriptor, ByRef curRecord As Object) As String
            ' Types is Nothing, so the method is found by name alone. The argument array holds
            ' three values with Nothing in the middle slot. CStr turns the Nothing returned for a
            ' missing method into Nothing.
            Return CStr(Invoke.InvokeFunction("Fenmelix.ActMonitoring.CurrentRecordManager.Values", "GetFieldValue", Nothing, {Field, Nothing, curRecord}))
        End Function

        Public Shared Sub SetFieldValue(ByVal Field As DBFieldDescriptor, ByVal NewValue As Object, ByVal FlashField As Boolean, ByVal DoNotRaiseEvents As Boolean)
            ' The parameter types are given explicitly so GetMethod picks the overload taking a
            ' descriptor, an object and two Booleans. If no such overload exists, the call does
            ' nothing.
            Invoke.InvokeMethod("Fenmelix.ActMonitoring.CurrentRecordManager.Values", "SetFieldValue", {GetType(DBFieldDescriptor), GetType(Object), GetType(Boolean), GetType(Boolean)}, {Field, NewValue, FlashField, DoNotRaiseEvents})
        End Sub

    End Class

    ''' <summary>
    ''' Invokes static methods only, since the target passed to MethodInfo.Invoke is always Nothing.
    ''' </summary>
    Friend Class Invoke

        ''' <summary>
        ''' Param is handed to MethodInfo.Invoke as the argument array, so callers pass an Object
        ''' array whose length and order match the method's parameters.
        ''' </summary>
        Public Shared Function InvokeFunction(ByVal ClassName As String, ByVal FunctionName As String, ByVal Types() As Type, ByVal Param As Object) As Object
            Dim DLLName As String = "Fenmelix.ActMonitoring.DLL"
            Dim pluginsFoldersPath As String = My.Application.Info.DirectoryPath & "\Plugins\"
            Dim DLLPath As String = pluginsFoldersPath + DLLName

            Dim assembly As System.Reflection.Assembly = Nothing

            Try
                assembly = System.Reflection.Assembly.LoadFrom(DLLPath)
            Catch ex As Exception
                Throw New ArgumentException("Can't load assembly " & DLLPath, ex)
            End Try

            Dim type As Type = assembly.GetType(ClassName, False, True)
            If (type Is Nothing) Then
                Throw New ArgumentException("Can't load type " & ClassName)
            End If

            Dim meth As MethodInfo

            If (Types Is Nothing) Then
                ' Looking a method up by name alone throws AmbiguousMatchException when the type
                ' has more than one public method of that name; supplying Types avoids this.
                meth = type.GetMethod(FunctionName)
            Else
                meth = type.GetMethod(FunctionName, Types)
            End If

            If Not meth Is Nothing Then
                ' Exceptions thrown inside the invoked method arrive wrapped in
                ' TargetInvocationException.
                Return meth.Invoke(Nothing, Param)
            Else
                ' A missing method is not an error here: the caller gets Nothing, which looks the
                ' same as a method that returned Nothing.
                Return Nothing
            End If
        End Function

        Public Shared Sub InvokeMethod(ByVal ClassName As String, ByVal FunctionName As String, ByVal Types() As Type, ByVal Param As Object)
            Dim DLLName As String = "Fenmelix.ActMonitoring.DLL"
            Dim pluginsFoldersPath As String = My.Application.Info.DirectoryPath & "\Plugins\"
            Dim DLLPath As String = pluginsFoldersPath + DLLName

            Dim assembly As System.Reflection.Assembly = Nothing

            Try
                assembly = System.Reflection.Assembly.LoadFrom(DLLPath)
            Catch ex As Exception
                Throw New ArgumentException("Can't load assembly " & DLLPath, ex)
            End Try

            Dim type As Type = assembly.GetType(ClassName, False, True)
            If (type Is Nothing) Then
                Throw New ArgumentException("Can't load type " & ClassName)
            End If

            Dim meth As MethodInfo

            If (Types Is Nothing) Then
                meth = type.GetMethod(FunctionName)
            Else
                meth = type.GetMethod(FunctionName, Types)
            End If

            ' Unlike a missing type, a missing method is ignored without any exception.
            If Not meth Is Nothing Then
                meth.Invoke(Nothing, Param)
            End If

        End Sub

    End Class

End Namespace
