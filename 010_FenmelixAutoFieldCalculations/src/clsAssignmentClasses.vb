' Routes field change and exit events from a field monitor to stored calculation assignments,
' keeps those assignments in two binary files (one for the current database, one for all
' databases), and writes a plain-text report of them. AssignmentManager's constructor wires the
' monitor's events to the module handlers and then loads both files. The handlers look up the
' field name in the current-database set before the all-database set, so a database-specific
' assignment wins. clsDBAssignments persists only its list and rebuilds its two field-name indexes
' after loading, and AssignmentsSerializationBinder limits which types the loader accepts.
' CalculationFile and CalculationSeries read and write the XML files that describe a calculation
' or series, and clsButton turns a button's display name into a file name to run.
Imports System.IO

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo

Module modManagementOfFieldChanges
    ''' <summary>
    ''' Shared by the module handlers and AssignmentManager; each new manager replaces it and moves
    ''' both event handlers to the new instance.
    ''' </summary>
    Public fm As FieldMonitor

    ''' <summary>
    ''' Looks up the changed control's name first in the current database's change index, then in
    ''' the one for all databases, and launches at most one assignment; a name found in neither is
    ''' only logged.
    ''' </summary>
    Friend Sub tm_ChangeEvent(ByVal ac As ActFieldControl)
        Log.Write("ChangeEvent PickedUp: " + ac.Name)

        Dim ass As clsAssignment
        If AssignmentMgr.AssignmentsForThisDB.ChangeAssignments.ContainsKey(ac.Name) Then
            ass = AssignmentMgr.AssignmentsForThisDB.ChangeAssignments(ac.Name)
            LaunchIt(ass)
        ElseIf AssignmentMgr.AssignmentsForAllDBs.ChangeAssignments.ContainsKey(ac.Name) Then
            ass = AssignmentMgr.AssignmentsForAllDBs.ChangeAssignments(ac.Name)
            LaunchIt(ass)
        End If
    End Sub

    Friend Sub tm_ExitEvent(ByVal ac As ActFieldControl)
        Log.Write("ExitEvent PickedUp: " + ac.Name)
        ' The exit assignment for this database takes precedence over one for all databases.
        Dim ass As clsAssignment = AssignmentMgr.GetExitAssignment(ac.Name)
        If ass IsNot Nothing Then LaunchIt(ass)
    End Sub

    ''' <summary>
    ''' Writes FieldAssignments.txt under DataPath with one section per assignment set. Each
    ''' assignment gets one ReportDescription line, or the section gets "No assignment" when its set
    ''' is empty. The file is then handed to the shell to open. File.CreateText overwrites any
    ''' earlier report.
    ''' </summary>
    Public Sub GenerateReport()
        Dim oWriter As StreamWriter
        Dim iCounter As Integer

        Dim AssignType As String = "calculation"
        Dim NoAssignment As String = "No assignment"
        Dim FileOutput As String = Path.Combine(DataPath, "FieldAssignments.txt")

        oWriter = File.CreateText(FileOutput)

        oWriter.WriteLine("Automatic Field Calculations v." & ThisAddon.Version)
        oWriter.WriteLine("===============")
        oWriter.WriteLine("ASSIGNMENTS FOR DATABASE " & ACTExpo.ACTFunctions.GetCoreDatabaseName(ACTAPPL))
        oWriter.WriteLine("---------------")
        If AssignmentMgr.AssignmentsForThisDB.List.Count > 0 Then
            For iCounter = 0 To AssignmentMgr.AssignmentsForThisDB.List.Count - 1
                Dim s As clsAssignment = AssignmentMgr.AssignmentsForThisDB.List(iCounter)
                oWriter.WriteLine(s.ReportDescription)
            Next
        Else
            oWriter.WriteLine(NoAssignment)
        End If
        oWriter.WriteLine("")
        oWriter.WriteLine("===============")
        oWriter.WriteLine("ASSIGNMENTS FOR ALL DATABASES")
        oWriter.WriteLine("---------------")
        If AssignmentMgr.AssignmentsForAllDBs.List.Count > 0 Then
            For iCounter = 0 To AssignmentMgr.AssignmentsForAllDBs.List.Count - 1
                Dim s As clsAssignment = AssignmentMgr.AssignmentsForAllDBs.List(iCounter)
                oWriter.WriteLine(s.ReportDescription)
            Next
        Else
            oWriter.WriteLine(NoAssignment)
        End If

        ' The writer is flushed and closed before the file is opened, so the viewer sees the
        ' complete report and this process no longer holds the file.
        oWriter.Flush()
        oWriter.Close()

        ' Process.Start opens the file with whatever program is associated with .txt; if none is,
        ' the exception is caught and the path is shown so the user can open it by hand.
        Try
            ' Start the Notepad with the report file
            System.Diagnostics.Process.Start(FileOutput)
        Catch ex As Exception
            MessageboxShow(ThisAddon.Name + " could not find a program on your machine to open as no application is associated to the .txt extension: " + vbCr + _
                FileOutput + vbCr + "You will have to open it manually using the program of your choice.", MessageBoxButtons.OK)
        End Try
    End Sub

End Module

''' <summary>
''' Owns the two assignment sets for one database name and their file paths, with the load, save,
''' lookup and removal operations on them; lookups always prefer the current-database set.
''' </summary>
Friend Class AssignmentManager

    Dim _DBName As String
    Dim _assignmentsForThisDB As clsDBAssignments
    Dim _assignmentsForAllDBs As clsDBAssignments
    Dim _assignmentFileForThisDB As String
    Dim _assignmentFileForAllDB As String

    ''' <summary>
    ''' Handlers are removed from any previous monitor before it is replaced, so only the new
    ''' monitor's events reach the module handlers. Example: for dbName "Sales" the files are
    ''' DataPath\Assignments_Sales.asg and DataPath\Assignments_All.asg.
    ''' </summary>
    Public Sub New(ByVal dbName As String)
        If fm IsNot Nothing Then RemoveHandler fm.ChangeEvent, AddressOf tm_ChangeEvent : RemoveHandler fm.ExitEvent, AddressOf tm_ExitEvent
        fm = New FieldMonitor("AutoFieldCalc")
        Log.Write("Connection FieldMonitor created")
        AddHandler fm.ChangeEvent, AddressOf tm_ChangeEvent
        AddHandler fm.ExitEvent, AddressOf tm_ExitEvent
        _DBName = dbName
        _assignmentFileForThisDB = plugin.DataPath & "\Assignments_" & _DBName & ".asg"
        _assignmentFileForAllDB = plugin.DataPath & "\Assignments_All.asg"
        ' Loading runs last, after both paths it depends on are set.
        LoadAllAssignments()
        Log.Write("New AssignmentManager completed")
    End Sub

    ''' <summary>
    ''' Replaces the current-database set with the one deserialized from its file. Any failure, such
    ''' as a missing file, unreadable data, a type the binder rejects or duplicate field names while
    ''' indexing, is logged and leaves an empty set. Either way the property is not Nothing after
    ''' this returns.
    ''' </summary>
    Private Sub LoadAssignmentsThisDB()
        Dim oStreamReader As System.IO.Stream = Nothing
        If Not _assignmentsForThisDB Is Nothing AndAlso Not _assignmentsForThisDB.List Is Nothing Then
            Try
                ' Clearing empties the old list object, so any code still holding that list sees
                ' it empty after the reload.
                _assignmentsForThisDB.List.Clear()
            Catch ex As Exception
            End Try
        End If
        Try
            'Read _assignmentsForThisDB objects.
            oStreamReader = File.Open(_assignmentFileForThisDB, FileMode.Open)

            Dim oDeserializer As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            oDeserializer.Binder = New AssignmentsSerializationBinder()
            _assignmentsForThisDB = CType(oDeserializer.Deserialize(oStreamReader), clsDBAssignments)
            ' The two indexes are NonSerialized and come back as Nothing, so they must be rebuilt
            ' from the list before any lookup.
            _assignmentsForThisDB.UpdateHashTables()

        Catch IOex As Exception
            Log.Write(IOex.Message)
            _assignmentsForThisDB = New clsDBAssignments
        Finally
            ' If File.Open failed, the stream is still Nothing, and the NullReferenceException
            ' from Close is swallowed here.
            Try
                'Ensure the stream file is closed
                oStreamReader.Close()
            Catch
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Works like the current-database loader, but for the all-database file. On the first call the
    ''' set is still Nothing, so Clear throws and the error is ignored. A failed load leaves an
    ''' empty set without logging.
    ''' </summary>
    Private Sub LoadAssignmentsAllDBs()
        Dim oStreamReader As System.IO.Stream = Nothing
        Try
            _assignmentsForAllDBs.List.Clear()
        Catch ex As Exception
        End Try
        Try
            'Read _assignmentsForAllDBs objects.
            oStreamReader = File.Open(_assignmentFileForAllDB, FileMode.Open)

            Dim oDeserializer As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            oDeserializer.Binder = New AssignmentsSerializationBinder()
            _assignmentsForAllDBs = CType(oDeserializer.Deserialize(oStreamReader), clsDBAssignments)
            _assignmentsForAllDBs.UpdateHashTables()

        Catch IOex As Exception
            _assignmentsForAllDBs = New clsDBAssignments
        Finally
            Try
                'Ensure the stream file is closed
                oStreamReader.Close()
            Catch
            End Try
        End Try

    End Sub

    Public Sub LoadAllAssignments()
        LoadAssignmentsThisDB()
        LoadAssignmentsAllDBs()
    End Sub

    ''' <summary>
    ''' Writes both files in turn; a failure in the first is reported and does not stop the second.
    ''' </summary>
    Public Sub SaveAllAssignments()
        SaveAssignmentsForThisDB()
        SaveAssignmentsForAllDBs()
    End Sub

    ''' <summary>
    ''' FileMode.Create creates or truncates the file. Only the list is written because the indexes
    ''' are NonSerialized; the loader rebuilds them. Errors are shown with their reason rather than
    ''' thrown.
    ''' </summary>
    Private Sub SaveAssignmentsForThisDB()
        Try
            Dim oStreamWriter As System.IO.Stream
            oStreamWriter = File.Open(_assignmentFileForThisDB, FileMode.Create)

            Dim oSerializer As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            oSerializer.Serialize(oStreamWriter, _assignmentsForThisDB)
            oStreamWriter.Close()
        Catch ex As Exception
            MessageboxShow(ThisAddon.Name + " was unable to save the assignments for this database." + vbCr + "Reason: " + ex.Message, MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the current-database save, but the message omits the exception text.
    ''' </summary>
    Private Sub SaveAssignmentsForAllDBs()
        Try
            Dim oStreamWriter As System.IO.Stream
            oStreamWriter = File.Open(_assignmentFileForAllDB, FileMode.Create)

            Dim oSerializer As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            oSerializer.Serialize(oStreamWriter, _assignmentsForAllDBs)
            oStreamWriter.Close()
        Catch ex As Exception
            MessageboxShow(ThisAddon.Name + " was unable to save the assignments for all databases.", MessageBoxButtons.OK)
        End Try
    End Sub

    Public ReadOnly Property DatabaseName() As String
        Get
            Return _DBName
        End Get
    End Property

    Public ReadOnly Property AssignmentsForThisDB() As clsDBAssignments
        Get
            Return _assignmentsForThisDB
        End Get
    End Property

    Public ReadOnly Property AssignmentsForAllDBs() As clsDBAssignments
        Get
            Return _assignmentsForAllDBs
        End Get
    End Property

    ''' <summary>
    ''' Hashtable.Contains checks keys, so this applies the same precedence as the change handler:
    ''' the current-database entry first, then the all-database one, else Nothing.
    ''' </summary>
    Public Function GetChangeAssignment(ByVal FieldName As String) As clsAssignment
        If _assignmentsForThisDB.ChangeAssignments.Contains(FieldName) Then
            Return _assignmentsForThisDB.ChangeAssignments(FieldName)
        ElseIf _assignmentsForAllDBs.ChangeAssignments.Contains(FieldName) Then
            Return _assignmentsForAllDBs.ChangeAssignments(FieldName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Used by the exit handler, with the same precedence rule applied to exit assignments.
    ''' </summary>
    Public Function GetExitAssignment(ByVal FieldName As String) As clsAssignment
        If _assignmentsForThisDB.ExitAssignments.Contains(FieldName) Then
            Return _assignmentsForThisDB.ExitAssignments(FieldName)
        ElseIf _assignmentsForAllDBs.ExitAssignments.Contains(FieldName) Then
            Return _assignmentsForAllDBs.ExitAssignments(FieldName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Removes the field's assignments from the current-database set unconditionally, then from the
    ''' all-database set, where the user may be asked first.
    ''' </summary>
    Public Sub Remove(ByVal FieldName As String, ByVal PromptForDeletionOfAllDBs As Boolean)
        RemoveFromThisDB(FieldName)
        RemoveFromAllDBS(FieldName, PromptForDeletionOfAllDBs)
    End Sub

    ''' <summary>
    ''' Acts only if the field is indexed as a change or exit assignment. The list is walked from
    ''' the end, so removing an item does not shift items not yet visited; both index entries for
    ''' the field are then dropped.
    ''' </summary>
    Public Sub RemoveFromThisDB(ByVal FieldName As String)
        If _assignmentsForThisDB.ChangeAssignments.ContainsKey(FieldName) OrElse _assignmentsForThisDB.ExitAssignments.ContainsKey(FieldName) Then
            Dim iCounter As Integer
            For iCounter = _assignmentsForThisDB.List.Count - 1 To 0 Step -1
                Dim a As clsAssignment = _assignmentsForThisDB.List(iCounter)
                If a.FieldName = FieldName Then
                    _assignmentsForThisDB.List.Remove(a)
                End If
            Next
            _assignmentsForThisDB.ChangeAssignments.Remove(FieldName)
            _assignmentsForThisDB.ExitAssignments.Remove(FieldName)
        End If
    End Sub

    ''' <summary>
    ''' Same removal for the all-database set. With the prompt enabled the dialog defaults to No,
    ''' and answering No leaves every all-database assignment for the field in place.
    ''' </summary>
    Public Sub RemoveFromAllDBS(ByVal FieldName As String, ByVal PromptForDeletionOfAllDBs As Boolean)
        If _assignmentsForAllDBs.ChangeAssignments.ContainsKey(FieldName) OrElse _assignmentsForAllDBs.ExitAssignments.ContainsKey(FieldName) Then

            If PromptForDeletionOfAllDBs Then
                If (plugin.MessageboxShow("You have a calculation or calculation series already assigned to this field but for all databases." + vbCr + _
                    "The new assignment will have precedence over it in this database because it is specific to the current database." + vbCr + _
                    "Do you want to remove the existing assignment valid for all databases?", _
                                    MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Question, _
                                    MessageBoxDefaultButton.Button2 _
                                    )) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            Dim iCounter As Integer
            For iCounter = _assignmentsForAllDBs.List.Count - 1 To 0 Step -1
                Dim a As clsAssignment = _assignmentsForAllDBs.List(iCounter)
                If a.FieldName = FieldName Then
                    _assignmentsForAllDBs.List.Remove(a)
                End If
            Next
            _assignmentsForAllDBs.ChangeAssignments.Remove(FieldName)
            _assignmentsForAllDBs.ExitAssignments.Remove(FieldName)
        End If
    End Sub

    ''' <summary>
    ''' Drops every assignment in both sets whose FileName equals the calculation file's name. An
    ''' index entry is removed only when it refers to that same object. Hashtable returns Nothing
    ''' for an absent key, so the Is test is simply false there, and an entry for the field that
    ''' points at a different calculation stays.
    ''' </summary>
    Public Sub Remove(ByVal CalcFile As AFCFile)
        Dim iCounter As Integer

        For iCounter = _assignmentsForThisDB.List.Count - 1 To 0 Step -1
            Dim a As clsAssignment = _assignmentsForThisDB.List(iCounter)
            If a.FileName = CalcFile.File.Name Then
                _assignmentsForThisDB.List.Remove(a)
                If _assignmentsForThisDB.ChangeAssignments(a.FieldName) Is a Then _assignmentsForThisDB.ChangeAssignments.Remove(a.FieldName)
                If _assignmentsForThisDB.ExitAssignments(a.FieldName) Is a Then _assignmentsForThisDB.ExitAssignments.Remove(a.FieldName)
            End If
        Next

        For iCounter = _assignmentsForAllDBs.List.Count - 1 To 0 Step -1
            Dim a As clsAssignment = _assignmentsForAllDBs.List(iCounter)
            If a.FileName = CalcFile.File.Name Then
                _assignmentsForAllDBs.List.Remove(a)
                If _assignmentsForAllDBs.ChangeAssignments(a.FieldName) Is a Then _assignmentsForAllDBs.ChangeAssignments.Remove(a.FieldName)
                If _assignmentsForAllDBs.ExitAssignments(a.FieldName) Is a Then _assignmentsForAllDBs.ExitAssignments.Remove(a.FieldName)
            End If
        Next
    End Sub

End Class

'Restricts the types read back from an assignment file to the ones it is expected to hold
Friend NotInheritable Class AssignmentsSerializationBinder
    Inherits System.Runtime.Serialization.SerializationBinder

    ''' <summary>
    ''' Types from this assembly are resolved by simple assembly name and full type name. The only
    ''' outside types admitted are ArrayList and Object(), which a serialized ArrayList refers to.
    ''' Anything else, including an unknown name in this assembly, raises SerializationException,
    ''' which the loaders catch and turn into an empty set.
    ''' </summary>
    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        Dim own As System.Reflection.Assembly = GetType(AssignmentsSerializationBinder).Assembly
        If New System.Reflection.AssemblyName(assemblyName).Name = own.GetName().Name Then
            Dim t As Type = own.GetType(typeName, False)
            If t IsNot Nothing Then Return t
        ElseIf typeName = GetType(ArrayList).FullName Then
            Return GetType(ArrayList)
        ElseIf typeName = GetType(Object()).FullName Then
            Return GetType(Object())
        End If
        Throw New System.Runtime.Serialization.SerializationException("Unexpected type in assignment file: " & typeName)
    End Function
End Class

''' <summary>
''' Holds one set of assignments. The list is the persisted record, and the two Hashtables index it
''' by field name for change and exit assignments. Code that edits List directly must also call
''' UpdateHashTables or edit the indexes, as AssignmentManager's removal methods do.
''' </summary>
<Serializable()> Friend Class clsDBAssignments

    Private _arrAssignments As ArrayList
    <NonSerialized()> Private _htChangeAssignments As Hashtable
    <NonSerialized()> Private _htExitAssignments As Hashtable

    Public Sub New()
        _arrAssignments = New ArrayList
        _htChangeAssignments = New Hashtable
        _htExitAssignments = New Hashtable
    End Sub

    Public Property List() As ArrayList
        Get
            Return _arrAssignments
        End Get
        Set(ByVal value As ArrayList)
            ' Assigning a new list rebuilds both indexes at once.
            _arrAssignments = value
            UpdateHashTables()
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds both indexes from the list; any type other than Change goes into the exit index.
    ''' Hashtable.Add throws on a second assignment of the same type for one field name, and the
    ''' exception leaves this method with the indexes only partly filled.
    ''' </summary>
    Sub UpdateHashTables()
        _htChangeAssignments = New Hashtable
        _htExitAssignments = New Hashtable
        Dim iCounter As Integer
        For iCounter = 0 To _arrAssignments.Count - 1
            Dim ass As clsAssignment = _arrAssignments(iCounter)
            If ass.Type = clsAssignment.AssignmentType.Change Then
                _htChangeAssignments.Add(ass.FieldName, ass)
            Else
                _htExitAssignments.Add(ass.FieldName, ass)
            End If
        Next
    End Sub

    Public ReadOnly Property ChangeAssignments() As Hashtable
        Get
            Return _htChangeAssignments
        End Get
    End Property

    Public ReadOnly Property ExitAssignments() As Hashtable
        Get
            Return _htExitAssignments
        End Get
    End Property

    ''' <summary>
    ''' The assignment is added to the list before the index. If the field already has a change
    ''' assignment, the index Add throws and the exception is swallowed, so the new item stays in
    ''' the list while lookups keep returning the earlier one.
    ''' </summary>
    Sub AddChangeAssignment(ByVal ass As clsAssignment)
        Try
            _arrAssignments.Add(ass)
            _htChangeAssignments.Add(ass.FieldName, ass)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as AddChangeAssignment but for the exit index, with the same behaviour on a duplicate
    ''' field name.
    ''' </summary>
    Sub AddExitAssignment(ByVal ass As clsAssignment)
        Try
            _arrAssignments.Add(ass)
            _htExitAssignments.Add(ass.FieldName, ass)
        Catch ex As Exception

        End Try
    End Sub

End Class

''' <summary>
''' One persisted link between a field and a calculation or series file, plus whether it fires on
''' change or on exit. The file name is stored bare and joined to DataPath when used.
''' </summary>
<Serializable()> Friend Class clsAssignment
#Region " New - Declarations "
    ''' <summary>
    ''' Leaves all fields unset; clsButton fills in only FileName before launching.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal AssignmentType As clsAssignment.AssignmentType, ByVal FileName As String, ByVal FieldName As String, ByVal Scope As CalculationFile.ScopeType)
        _Type = AssignmentType
        _FileName = FileName
        _FieldName = FieldName
        _Scope = Scope
    End Sub

    Private _FileName As String
    Private _FieldName As String
    Private _Scope As CalculationFile.ScopeType
    ''' <summary>
    ''' Not serialized, so it is False after every load.
    ''' </summary>
    <NonSerialized()> Private _NeedUpdate As Boolean
    Private _Type As AssignmentType
#End Region

#Region " Public Properties "
    Public Property Type() As AssignmentType
        Get
            Return _Type
        End Get
        Set(ByVal Value As AssignmentType)
            _Type = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new AFCFile from DataPath and the stored name on each read; CalcOrSeriesName and
    ''' ReportDescription read it more than once.
    ''' </summary>
    Public ReadOnly Property File() As AFCFile
        Get
            Return New AFCFile(DataPath & "\" & _FileName)
        End Get
    End Property

    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal Value As String)
            _FileName = Value
        End Set
    End Property

    Public ReadOnly Property CalcOrSeriesName() As String
        Get
            Return File.BareCalcOrSeriesName
        End Get
    End Property

    Public Property FieldName() As String
        Get
            Return _FieldName
        End Get
        Set(ByVal Value As String)
            _FieldName = Value
        End Set
    End Property

    Public Property Scope() As CalculationFile.ScopeType
        Get
            Return _Scope
        End Get
        Set(ByVal Value As CalculationFile.ScopeType)
            _Scope = Value
        End Set
    End Property

    ''' <summary>
    ''' Constructs a CalculationFile on each read, which opens and parses the XML file; the table
    ''' comes from the file name's prefix.
    ''' </summary>
    Public ReadOnly Property Table() As ACTFunctions.TableType
        Get
            Dim iCalcFile As New CalculationFile(File)
            Return iCalcFile.Table
        End Get
    End Property

    ''' <summary>
    ''' Looks up the field's descriptor in the framework by the stored name; ReportDescription uses
    ''' its display name.
    ''' </summary>
    Public ReadOnly Property Field() As DBFieldDescriptor
        Get
            Return ACTAPPL.ActFramework.GetFieldDescriptor(_FieldName, True)
        End Get
    End Property

    Public Property NeedUpdateLinkedContactFromCompany() As Boolean
        Get
            Return _NeedUpdate
        End Get
        Set(ByVal Value As Boolean)
            _NeedUpdate = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds one report line. sTable is indexed by the TableType value; SeriesOrCalc is indexed by
    ''' File.Type, where 0 gives "calculation" and 1 gives "calculation series". Example: a Change
    ''' assignment with Table 1, File.Type 1, a field displayed as Total and a file named Sum gives
    ''' "When value of contact field 'Total' changes, the 'Sum' calculation series is run."
    ''' </summary>
    Public ReadOnly Property ReportDescription() As String
        Get
            Dim sTable(4) As String
            sTable(0) = ""
            sTable(1) = "contact"
            sTable(2) = "company"
            sTable(3) = "group"
            sTable(4) = "opportunity"

            Dim SeriesOrCalc(1) As String
            SeriesOrCalc(0) = "calculation"
            SeriesOrCalc(1) = "calculation series"

            If _Type = AssignmentType.Change Then
                Try
                    Return "When value of " & sTable(Table) & " field '" & Field.DisplayName & "' changes, the '" & CalcOrSeriesName & "' " & _
                        SeriesOrCalc(File.Type) & " is run."
                Catch ex As Exception
                    ' Any failure while building the line, such as a missing field or file,
                    ' returns the exception message with CRLF replaced by " - ", so GenerateReport
                    ' still writes one line per assignment.
                    Return ex.Message.Replace(vbCrLf, " - ")
                End Try
            ElseIf _Type = AssignmentType.Exit Then
                Try
                    Return "When " & sTable(Table) & " field '" & Field.DisplayName & "' is exited, the '" & CalcOrSeriesName & "' " & _
                        SeriesOrCalc(File.Type) & " is run."
                Catch ex As Exception
                    Return ex.Message.Replace(vbCrLf, " - ")
                End Try
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' These numbers are stored in the serialized assignment files, so renumbering would change the
    ''' meaning of files already saved.
    ''' </summary>
    Public Enum AssignmentType As Integer
        Change = 0
        [Exit] = 1
    End Enum

#End Region
End Class

''' <summary>
''' Runs or edits a calculation chosen from a button by its display name; a display name starting
''' with "[" denotes a series.
''' </summary>
Friend Class clsButton
#Region "Declarations"
    Friend Shared WithEvents Butt As Button
    Friend Shared WithEvents ToolTip1 As New ToolTip
#End Region

#Region "Events"
    ''' <summary>
    ''' Builds the file name from the table's prefix and the display name without brackets. It adds
    ''' .trg when the name began with "[" and .cal otherwise; for example, "[Totals]" becomes the
    ''' prefix followed by Totals.trg. Any exception here, such as a Nothing name, returns without
    ''' launching.
    ''' </summary>
    Public Shared Sub Clicked(ByVal CalcDisplayName As String, ByVal Table As ACTFunctions.TableType)
        Dim iass As New clsAssignment

        Try
            iass.FileName = plugin.Prefixes(Table) & CalcDisplayName.Replace("[", "").Replace("]", "")
            If CalcDisplayName.IndexOf("[") = 0 Then
                iass.FileName &= ".trg"
            Else
                'This is a calculation
                iass.FileName &= ".cal"
            End If
        Catch
            Exit Sub
        End Try
        Log.Write("Calculation launched by button: " & iass.FileName)
        LaunchIt(iass)
    End Sub

    ''' <summary>
    ''' Restricted users get a message and nothing opens. Otherwise the same naming rule as Clicked
    ''' picks the trigger or the calculation wizard, which is shown modally; any exception ends the
    ''' method silently.
    ''' </summary>
    Public Sub Edit(ByVal CalcDisplayName As String, ByVal Table As ACTFunctions.TableType)
        'Restricts edition options to admin
        If bUserIsRestricted Then
            plugin.MessageboxShow("Sorry. You need to be an administrator of the database!", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim iass As New clsAssignment

        Try
            iass.FileName = plugin.Prefixes(Table) & CalcDisplayName.Replace("[", "").Replace("]", "")
            If CalcDisplayName.IndexOf("[") = 0 Then
                iass.FileName &= ".trg"
                'This is a trigger
                Dim fEdit As New frmWizardTrigger(Table, New AFCFile(iass.FileName))
                fEdit.ShowDialog()
            Else
                'This is a calculation
                iass.FileName &= ".cal"
                Dim fEdit As New frmWizardCalc(Table, New AFCFile(iass.FileName))
                fEdit.ShowDialog()
            End If
        Catch
            Exit Sub
        End Try
    End Sub

    Public Shared Sub PopulateListFromButtonControl(ByVal cbo As System.Windows.Forms.ComboBox, ByVal TableType As ACTFunctions.TableType)
        plugin.PopulateList(cbo, Nothing, TableType)
    End Sub

#End Region

End Class

''' <summary>
''' Wraps one calculation or series XML file. The constructor derives its kind from the extension,
''' its table from the name prefix and its database from the DB/Path key. Setters write changes
''' straight back to the file.
''' </summary>
Friend Class CalculationFile
#Region "Declarations"
    Private _fi As AFCFile
    Private fiDatabase As ACTExpo.FileInfoExt
    Private tp As ACTFunctions.TableType
    Private tpf As Plugin.TypeOfFile
#End Region

#Region "New"
    Public Sub New(ByVal fi As AFCFile)
        _fi = fi
        If fi.Extension = ".trg" Then
            tpf = Plugin.TypeOfFile.Series
        ElseIf fi.Extension = ".cal" Then
            tpf = Plugin.TypeOfFile.Calc
        Else
            tpf = Plugin.TypeOfFile.Neither
        End If

        ' Files that are neither .trg nor .cal stop here, so Table stays 0 and DatabaseFile stays
        ' Nothing, which Scope reports as ForAllDBs.
        If tpf = Plugin.TypeOfFile.Neither Then Exit Sub

        'Gets calculation source table based on core file name prefixes
        If fi.CoreFileName.IndexOf(plugin.Prefixes(1)) = 0 Then
            ' Prefixes are tested from 1 to 4 and the first that starts the core name sets the
            ' table; if none matches, tp stays 0, the empty entry in ReportDescription.
            tp = 1
        ElseIf fi.CoreFileName.IndexOf(plugin.Prefixes(2)) = 0 Then
            tp = 2
        ElseIf fi.CoreFileName.IndexOf(plugin.Prefixes(3)) = 0 Then
            tp = 3
        ElseIf fi.CoreFileName.IndexOf(plugin.Prefixes(4)) = 0 Then
            tp = 4
        End If

        ' An empty or absent DB/Path means the file is not tied to a database. The file is closed
        ' with False after reading; if opening it failed, xmlF is Nothing and the Close error is
        ' swallowed.
        Dim xmlF As ACTExpo.Files.xmlFile = Nothing
        Dim sDB As String
        Try
            xmlF = New ACTExpo.Files.xmlFile(fi.Fullname, False)
            sDB = xmlF.GetKeyValue("DB", "Path", "")
            If Not sDB = String.Empty Then fiDatabase = New ACTExpo.FileInfoExt(sDB)
        Catch
        Finally
            Try
                xmlF.Close(False)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Public Properties"
    Public ReadOnly Property Table() As ACTFunctions.TableType
        Get
            Return tp
        End Get
    End Property

    Public ReadOnly Property TypeOfFile() As Plugin.TypeOfFile
        Get
            Return tpf
        End Get
    End Property

    ''' <summary>
    ''' In VB, comparing Nothing with String.Empty gives True, so a missing database name also
    ''' counts as ForAllDBs. Otherwise the core name is compared with the open database's core name.
    ''' </summary>
    Public Property Scope() As ScopeType
        Get
            If Me.DatabaseName = String.Empty Then
                Return ScopeType.ForAllDBs
            ElseIf DatabaseName = ACTExpo.ACTFunctions.GetCoreDatabaseName(ACTAPPL) Then
                Return ScopeType.ForThisDB
            Else
                Return ScopeType.ForAnotherDB
            End If
        End Get
        Set(ByVal value As CalculationFile.ScopeType)
            ' Only ForAllDBs and ForThisDB rewrite the DB/Path key and the cached file;
            ' ForAnotherDB leaves both unchanged.
            Select Case value
                Case CalculationFile.ScopeType.ForAllDBs
                    ChangeValue("DB", "Path", String.Empty)
                    fiDatabase = Nothing
                Case CalculationFile.ScopeType.ForThisDB
                    ChangeValue("DB", "Path", ACTAPPL.PADFileToOpen)
                    fiDatabase = New ACTExpo.FileInfoExt(ACTAPPL.PADFileToOpen)
            End Select
        End Set
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Each call opens the XML file for writing, applies one edit and closes it with True, so every
    ''' setter that uses these methods reopens the file once per key written.
    ''' </summary>
    Public Sub DeleteSection(ByVal section As String)
        Dim xmlF As New ACTExpo.Files.xmlFile(_fi.Fullname, True)
        xmlF.DeleteSection(section, False)
        xmlF.Close(True)
    End Sub

    Public Sub ChangeValue(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim xmlF As New ACTExpo.Files.xmlFile(_fi.Fullname, True)
        xmlF.SetKeyValue(Section, Key, Value, False)
        xmlF.Close(True)
    End Sub

#End Region

#Region "Public Properties"
    Public ReadOnly Property File() As AFCFile
        Get
            Return _fi
        End Get
    End Property

    'DB
    Public Property DatabaseFile() As ACTExpo.FileInfoExt
        Get
            Return fiDatabase
        End Get
        Set(ByVal value As ACTExpo.FileInfoExt)
            ' Keeps the cached file and the DB/Path key in step; Nothing writes an empty path,
            ' which Scope then reads as ForAllDBs.
            fiDatabase = value
            If Not fiDatabase Is Nothing Then
                ChangeValue("DB", "Path", fiDatabase.Fullname)
            Else
                ChangeValue("DB", "Path", "")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing rather than throwing when no database is set or its name cannot be read.
    ''' </summary>
    Public ReadOnly Property DatabaseName() As String
        Get
            Try
                If fiDatabase Is Nothing Then
                    Return Nothing
                Else
                    Return fiDatabase.CoreFileName
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' clsAssignment serializes a value of this type, so renumbering would change the meaning of
    ''' saved assignment files.
    ''' </summary>
    Public Enum ScopeType As Integer
        ForThisDB = 0
        ForAnotherDB = 1
        ForAllDBs = 2
    End Enum
#End Region

End Class

''' <summary>
''' Adds the list of calculations a series runs and two options to CalculationFile, read from the
''' Calculations, Assignment and Options sections.
''' </summary>
Friend Class CalculationSeries
    Inherits CalculationFile

#Region "Declarations"
    Private calcs() As AFCFile
    Private _fi As AFCFile
    Private dbName As String
    Private _bIgnoreFieldAssign As Boolean
    Private _bPromptConfirmation As Boolean
#End Region

#Region "New"
    ''' <summary>
    ''' The base constructor reads kind, table and database first. Each key in Calculations holds a
    ''' bare calculation name, rebuilt as DataPath, this file's prefix, the name and .cal; for
    ''' example, a value Total becomes DataPath\ plus the prefix plus Total.cal. If the section
    ''' cannot be read, calcs stays Nothing.
    ''' </summary>
    Public Sub New(ByVal fi As AFCFile)
        MyBase.New(fi)
        _fi = fi

        Dim xmlF As ACTExpo.Files.xmlFile = Nothing
        Try
            xmlF = New ACTExpo.Files.xmlFile(_fi.Fullname, False)
            Dim i As Integer
            Dim s() As String = xmlF.GetKeys("Calculations")
            ReDim Me.calcs(s.GetUpperBound(0))
            For i = 0 To s.GetUpperBound(0)
                Me.calcs(i) = New AFCFile(plugin.DataPath & "\" & _fi.GetPrefix & xmlF.GetKeyValue("Calculations", s(i), "") & ".cal")
            Next
        Catch
        Finally
            Try
                xmlF.Close(False)
            Catch
            End Try
        End Try

        ' Ignore defaults to "False" and PromptConfirmation to "0"; VB's string-to-Boolean
        ' conversion accepts both "True"/"False" and numeric text such as "1" or "0".
        _bIgnoreFieldAssign = CType(xmlF.GetKeyValue("Assignment", "Ignore", CType(False, String)), Boolean)
        _bPromptConfirmation = CType(xmlF.GetKeyValue("Options", "PromptConfirmation", "0"), Boolean)

    End Sub
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' The setter deletes the section, then writes one key per non-Nothing entry, named Calc plus
    ''' its index, so skipped entries leave gaps such as Calc0 and Calc2. It stores bare names, the
    ''' form the constructor expects.
    ''' </summary>
    Public Property CalculationFiles() As AFCFile()
        Get
            Return calcs
        End Get
        Set(ByVal value As AFCFile())
            Me.DeleteSection("Calculations")
            If Not value Is Nothing Then
                Dim i As Integer
                For i = 0 To value.GetUpperBound(0)
                    If Not value(i) Is Nothing Then _
                        ChangeValue("Calculations", "Calc" & CType(i, String), value(i).BareCalcOrSeriesName)
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as the text of the Boolean, "True" or "False".
    ''' </summary>
    Public Property IgnoreFieldAssignments() As Boolean
        Get
            Return _bIgnoreFieldAssign
        End Get
        Set(ByVal value As Boolean)
            _bIgnoreFieldAssign = value
            ChangeValue("Assignment", "Ignore", CType(value, String))
        End Set
    End Property

    ''' <summary>
    ''' Stored as "1" or "0", unlike IgnoreFieldAssignments.
    ''' </summary>
    Public Property PromptConfirmation() As Boolean
        Get
            Return _bPromptConfirmation
        End Get
        Set(ByVal value As Boolean)
            _bPromptConfirmation = value
            If value Then
                ChangeValue("Options", "PromptConfirmation", "1")
            Else
                ChangeValue("Options", "PromptConfirmation", "0")
            End If
        End Set
    End Property

#End Region

End Class
