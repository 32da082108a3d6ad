' The launcher that every calculation test shares (010's registration keeps the first host it sees),
' with 010's calculation files and its Friend parts reached by name.
Imports Fenmelix.ACTExpo.Files
Imports AFC = Fenmelix.AutoFieldCalculations

<CollectionDefinition("Calculations")>
Public Class CalculationsCollection
    Implements ICollectionFixture(Of CalculationsHost)
End Class

Public Class CalculationsHost
    Inherits AutoDataHost

    Public Const Code As Integer = 402
    Private Shared ReadOnly Part As Reflection.Assembly = GetType(AFC.Plugin).Assembly

    ''' <summary>The add-on's data folder (its DataFile setting) is the user's own, set before the launcher
    ''' starts: the default one is the machine's, which other runs share.</summary>
    Shared Sub New()
        Dim folder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Automatic Field Calculations")
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Fenmelix\Automatic Field Calculations\Application", "DataFile", folder)
    End Sub

    ''' <summary>Writes a contact calculation file as the wizard saves it; returns its path.</summary>
    Public Shared Function WriteCalc(ByVal name As String, ByVal target As String, ByVal formula As String, Optional ByVal overwrite As Integer = 1, Optional ByVal append As String = "-") As String
        Dim path = IO.Path.Combine(AFC.Plugin.DataPath, "CONT_" & name & ".cal")
        IO.File.Delete(path)
        Dim x As New xmlFile(path, True)
        x.SetKeyValue("Calculation", "TargetField", "TBL_CONTACT." & target, False)
        x.SetKeyValue("Calculation", "Overwrite", overwrite.ToString(), False)
        x.SetKeyValue("Calculation", "Append", append, False)
        x.SetKeyValue("Calculation", "Calc", formula, False)
        x.Close(True)
        Return path
    End Function

    ''' <summary>Runs an action, continuing the trial, answering windows by the action given for their
    ''' type name, closing the message boxes it opens (their text is returned) and activating its other
    ''' windows (the run's progress window then closes itself).</summary>
    Public Shared Function Run(ByVal action As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso x.Tag IsNot "seen").ToList()
                                           f.Tag = "seen"
                                           Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)
                                           Dim shown = f
                                           If answers IsNot Nothing AndAlso answers.ContainsKey(f.GetType().Name) Then
                                               f.BeginInvoke(New MethodInvoker(Sub() answers(shown.GetType().Name)(shown)))
                                           ElseIf f.GetType().Name = "FormTrial" Then
                                               f.BeginInvoke(New MethodInvoker(Sub() ModalWindows.Find(Of Button)(shown, "btnTry").PerformClick()))
                                           ElseIf text Is Nothing Then
                                               f.BeginInvoke(New MethodInvoker(Sub() Activate(shown)))
                                           Else
                                               texts.Add(CStr(text))
                                               f.BeginInvoke(New MethodInvoker(AddressOf shown.Close))
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>Activates a window as one would: there is no window manager here.</summary>
    Public Shared Sub Activate(ByVal f As Form)
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
    End Sub

    ''' <summary>A formula as 010's clsCalcSyntax holds it, made from the arguments of one of its constructors.</summary>
    Public Shared Function Syntax(ByVal ParamArray args As Object()) As Object
        Return Activator.CreateInstance(Part.GetType("Fenmelix.AutoFieldCalculations.clsCalcSyntax", True), args)
    End Function

    ''' <summary>Calls a shared member of one of 010's types by name.</summary>
    Public Shared Function Invoke(ByVal typeName As String, ByVal member As String, ByVal ParamArray args As Object()) As Object
        Dim t = Part.GetType("Fenmelix.AutoFieldCalculations." & typeName, True)
        Return t.InvokeMember(member, Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.InvokeMethod, Nothing, Nothing, args)
    End Function

    ''' <summary>A formula's result as a run evaluates it, and the cause when the run is aborted.</summary>
    Public Shared Function Eval(ByVal formula As String, Optional ByRef cause As String = Nothing) As String
        Dim t = Part.GetType("Fenmelix.AutoFieldCalculations.modEval")
        t.GetField("bAborted").SetValue(Nothing, False)
        Dim r = CStr(Invoke("modEval", "Eval", Invoke("modParenthesis", "TreatParenthesis", formula), True))
        cause = If(CBool(t.GetField("bAborted").GetValue(Nothing)), CStr(t.GetField("sMsgBox").GetValue(Nothing)), Nothing)
        t.GetField("bAborted").SetValue(Nothing, False)
        Return r
    End Function

    ''' <summary>The assignment manager of the database (Plugin.AssignmentMgr).</summary>
    Public Shared ReadOnly Property Assignments As Object
        Get
            Return GetType(AFC.Plugin).GetField("AssignmentMgr", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        End Get
    End Property

    ''' <summary>Assigns a calculation file to a contact field's change (0) or exit (1), for this database
    ''' (beside the field's other assignment when kept).</summary>
    Public Shared Sub Assign(ByVal field As String, ByVal file As String, Optional ByVal type As Integer = 0, Optional ByVal keep As Boolean = False)
        If Not keep Then Unassign(field)
        Dim t = Part.GetType("Fenmelix.AutoFieldCalculations.clsAssignment")
        Dim a = Activator.CreateInstance(t, True)
        t.GetProperty("Type").SetValue(a, [Enum].ToObject(t.GetProperty("Type").PropertyType, type))
        t.GetProperty("FileName").SetValue(a, IO.Path.GetFileName(file))
        t.GetProperty("FieldName").SetValue(a, "TBL_CONTACT." & field)
        Dim db = Assignments.GetType().GetProperty("AssignmentsForThisDB").GetValue(Assignments)
        db.GetType().GetMethod(If(type = 0, "AddChangeAssignment", "AddExitAssignment"), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Invoke(db, {a})
    End Sub
    ''' <summary>Removes a contact field's assignments.</summary>
    Public Shared Sub Unassign(ByVal field As String)
        Assignments.GetType().GetMethod("Remove", {GetType(String), GetType(Boolean)}).Invoke(Assignments, {"TBL_CONTACT." & field, False})
    End Sub
End Class
