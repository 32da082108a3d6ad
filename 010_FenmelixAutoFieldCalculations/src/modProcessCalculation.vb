' Evaluates one calculation for one record and writes the result into its target field.
' ProcessCalculationForOneRecord first reads the target's current value into
' Plugin.CurrentTargetFieldValue. It then swaps each bracketed field in the syntax for that
' record's value, evaluates the text, and sends the result to a per-field writer. Record Manager,
' Access Level, opportunity stage, process and status get their own handlers. Every other field
' goes through WriteData, which applies the overwrite mode. After a write, a number file named in
' sFileToIncrement is bumped. Module-level state (sFileToIncrement, calculationName, incrementBy
' and the bAborted and bFunctionWithoutResult flags) is shared with other code, so each call
' resets what it needs before using it.
Option Explicit On
Option Strict Off

Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Act.Framework.Opportunities
Imports Act.Framework.Users
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.Syntax
Imports Fenmelix.ACTExpo.Windows
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms


Module modProcessCalculation

    ''' <summary>
    ''' Path of a file whose first line holds a counter. It is cleared at the start of every call,
    ''' so a path left from an earlier record is never reused, and it is read only after the result
    ''' has been written.
    ''' </summary>
    Public sFileToIncrement As String
    Public calculationName As String
    ''' <summary>
    ''' Step added to the counter by Increment. With the default of 1, "0099" becomes "0100".
    ''' </summary>
    Public incrementBy As Int32 = 1

    ''' <summary>
    ''' Record is late-bound (Option Strict Off), so members such as Fullname, Update and
    ''' SetRecordManager are resolved at run time. bCurrentRecord picks between reading and writing
    ''' through CurrentRecordManager (the record on screen) and working on the record object
    ''' directly.
    ''' </summary>
    Sub ProcessCalculationForOneRecord(ByVal Record As Object, ByVal calc As Calculation, ByVal iniCalc As xmlFile, ByVal bCurrentRecord As Boolean, ByVal Update As Boolean, ByVal DoNotRaiseEvent As Boolean)
        Dim Calculation As String = ""
        Dim NewValue As String = ""
        'initialize this variable
        sFileToIncrement = String.Empty
        'make the Name of the calculation available everywhere in this module
        calculationName = calc.Name
        'initialize the value of the CurrentTargetFieldValue global variable
        If calc.TargetField IsNot Nothing Then
            'set current target record so ACT is not required for retrieving its value is we need it later in a function
            Plugin.CurrentlyTreatedRecord = Record

            Plugin.Log.Write("TargetField: " & calc.TargetField.DisplayName)
            Plugin.Log.Write("TargetField Type: " & calc.TargetField.ACTFieldType.ToString)
            ' Record Manager, Access Level and picture targets are not read here. For them
            ' CurrentTargetFieldValue is left as it was before this call.
            If calc.TargetField.DisplayName <> "Record Manager" AndAlso calc.TargetField.DisplayName <> "Access Level" AndAlso calc.TargetField.ACTFieldType <> FieldDataType.Picture Then
                Try
                    ' The current record is read through CurrentRecordManager. Any other record is
                    ' read from the record object through the field descriptor.
                    If bCurrentRecord Then
                        Plugin.CurrentTargetFieldValue = CurrentRecordManager.Values.GetFieldValue(calc.TargetField, Plugin.Log)
                    Else
                        Plugin.CurrentTargetFieldValue = calc.TargetField.GetValue(Record)
                    End If
                Catch ex As Exception
                    ' A failed read only shows a message. Processing goes on with an empty
                    ' CurrentTargetFieldValue.
                    Plugin.CurrentTargetFieldValue = String.Empty
                    Plugin.MessageboxShow("Unable to retrieve current value of field " & calc.TargetField.DisplayName & " for " & Record.Fullname & ".", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End Try
            End If
        Else
            ' A calculation without a target field stops here, before the refresh and save steps
            ' at the end.
            Plugin.MessageboxShow("The calculation '" & calc.Name & "' does not have a target field!", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Skips everything when the target already holds a value and the mode is Never. Example: a
        ' target of "ABC" with Never is left alone, while an empty target goes on. WriteData
        ' checks the same rule again for its Never case.
        If Not (Plugin.CurrentTargetFieldValue <> "" And calc.Overwrite = Plugin.OverwriteType.Never) Then

            'I have to save here or somewhere else before doing the whole calculation because the calculation won't be able to change a blank field if you SAVE onto BLANK values.
            If calc.SaveRecordBeforeUpdate Then SaveCurrentRecord(Plugin.ACTAPPL)
            ' Refresh errors are swallowed so that a view that cannot refresh does not stop the
            ' calculation.
            If calc.RefreshViewBeforeUpdate Then
                Try
                    Plugin.ACTAPPL.CurrentView.RefreshView()
                Catch ex As Exception

                End Try
            End If

            ' The syntax with field IDs has its comments removed and is trimmed. Bracketed field
            ' names in this text are what gets replaced below.
            Calculation = Trim(RemoveComments(calc.CalcSyntax.SyntaxWithFieldIDs))
            Plugin.Log.Write(iniCalc.GetLocation)
            Plugin.Log.Write("Calculation after remove comments parentheses: " & Calculation)

            'if the field is a lookup to another field
            '    a. expand it
            '    b. replace it's value with its value taken from the current record
            Dim fields As List(Of DBFieldDescriptor) = SyntaxManager.Extract_RealNamesInBetweenBrackets(Plugin.ACTAPPL, Calculation, GetMainEntityTypeFromView(Plugin.ACTAPPL))
            If fields IsNot Nothing Then
                For Each fieldname As DBFieldDescriptor In fields
                    Dim FunctionThatAppliesToMultipleRecords As String = Nothing
                    ' When the field is the argument of a function that works over many records,
                    ' that function's name comes back through
                    ' FunctionThatAppliesToMultipleRecords. The whole call "Name([field])" is then
                    ' replaced by one quoted value.
                    If Not IsFieldInMultipleRecordsFunction(Calculation, fieldname.Name, FunctionThatAppliesToMultipleRecords) Then
                        If bCurrentRecord Then
                            Plugin.Log.Write("bCurrentRecord=True")
                            Dim Val As String = CurrentRecordManager.Values.GetFieldValue(fieldname, Plugin.Log)
                            ' Parentheses and semicolons inside a field value are masked as
                            ' ChrW(30), ChrW(31) and ChrW(29) so they do not mix with the
                            ' calculation's own brackets and separators. Example: a value "A(1);B"
                            ' is inserted as "A", ChrW(30), "1", ChrW(31), ChrW(29), "B" inside
                            ' quotes.
                            If Val <> String.Empty Then Val = Val.Replace("(", ChrW(30)).Replace(")", ChrW(31)).Replace(";", ChrW(29))
                            Calculation = Calculation.Replace("[" & fieldname.Name & "]", """" & Val & """")
                        Else
                            Plugin.Log.Write("bCurrentRecord=False")
                            ' GetValue turns opportunity status into a text label. A Nothing value
                            ' is concatenated as empty text, giving "".
                            Dim Val = GetValue(fieldname, Record)
                            If Val IsNot Nothing AndAlso Val.ToString <> String.Empty Then Val = Val.ToString.Replace("(", ChrW(30)).Replace(")", ChrW(31)).Replace(";", ChrW(29))
                            Calculation = Calculation.Replace("[" & fieldname.Name & "]", """" & Val & """")
                        End If
                    Else
                        ' Every occurrence of the function call with this field is replaced, not
                        ' only the first.
                        Dim value = GetMultipleRecordValue(FunctionThatAppliesToMultipleRecords, Record, fieldname)
                        Calculation = Calculation.Replace(FunctionThatAppliesToMultipleRecords & "([" & fieldname.Name & "])", """" & value & """")
                    End If
                Next
            End If

            Plugin.Log.Write("Calculation before parentheses: " & Calculation)
            ' Runs after all substitutions, so it sees the final text with its masked characters.
            Calculation = TreatParenthesis(Calculation)
            Plugin.Log.Write("Calculation after parentheses: " & Calculation)

            ' An empty calculation skips Eval and leaves NewValue empty. Later checks then decide
            ' whether empty text is written.
            If Calculation <> String.Empty Then
                NewValue = Eval(Calculation, True)
                ' Turns ChrW(30), ChrW(31) and ChrW(29) back into the parentheses and semicolons
                ' masked during field substitution, and turns "¸" into a double quote.
                If NewValue <> String.Empty Then NewValue = NewValue.Replace("¸", """").Replace(ChrW(30), "(").Replace(ChrW(31), ")").Replace(ChrW(29), ";")
            End If

            Plugin.Log.Write("Result: " & NewValue)

            'do not do anything if the function has no result
            If bFunctionWithoutResult Then bFunctionWithoutResult = False : Exit Sub

            'do not write data if the calculation is rejected for any reason
            If bAborted Then Plugin.MessageboxShow("No data was written to the target field." & vbCr & vbCr & "Cause: " & sMsgBox & vbCr & "in calculation '" & calc.File.DisplayName & "'", MessageBoxButtons.OK, MessageBoxIcon.Warning) : bAborted = False : Exit Sub

            ' A result equal to the exact marker " {^^}!" is never written. The no-result and
            ' aborted exits just above also return before the refresh and save steps at the end.
            If NewValue IsNot Nothing AndAlso NewValue <> " {^^}!" Then

                ' The result is first looked up as a user through GetUser, with any error ignored.
                ' If that fails, it is compared exactly against each user's DisplayName.
                If calc.TargetField.DisplayName = "Record Manager" Then
                    Dim U As User = Nothing
                    Try
                        U = Plugin.ACTAPPL.ActFramework.Users.GetUser(NewValue)
                    Catch ex As Exception
                    End Try
                    If U Is Nothing Then
                        For Each usr As User In Plugin.ACTAPPL.ActFramework.Users.Users
                            If usr.DisplayName = NewValue Then
                                U = usr
                                Exit For
                            End If
                        Next
                    End If
                    ' If no user matches, nothing is written and no message is shown.
                    If U IsNot Nothing Then
                        Record.SetRecordManager(U)
                        Record.Update()
                        If bCurrentRecord Then
                            Try
                                Plugin.ACTAPPL.CurrentView.RefreshView()
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                ElseIf calc.TargetField.DisplayName = "Access Level" Then
                    If NewValue <> String.Empty Then

                        ' "public" and "private" match in any letter case. Contacts become public
                        ' through AccessType and Update, while companies, groups and opportunities
                        ' are opened to all users through SetAccessorAllUsers.
                        If NewValue.ToLower = "public" Then
                            Select Case GetMainEntityTypeFromView(Plugin.ACTAPPL)
                                Case TableType.Contacts
                                    Record.AccessType = Act.Framework.MutableEntities.AccessType.Public
                                    Record.update()
                                Case TableType.Companies
                                    Plugin.ACTAPPL.ActFramework.Companies.SetAccessorAllUsers(Record)
                                Case TableType.Groups
                                    Plugin.ACTAPPL.ActFramework.Groups.SetAccessorAllUsers(Record)
                                Case TableType.Opportunities
                                    Plugin.ACTAPPL.ActFramework.Opportunities.SetAccessorAllUsers(Record)
                            End Select
                        ElseIf NewValue.ToLower = "private" Then
                            ' Private is set through AccessType, whatever the entity type of the
                            ' view.
                            Record.AccessType = Act.Framework.MutableEntities.AccessType.Private
                            Record.update()
                        Else
                            ' Any other text is a comma-separated list of accessor names. Example:
                            ' "Sales,Support" becomes "|Sales|Support|", and each accessor is
                            ' matched case-insensitively as "|name|", so one name cannot match
                            ' inside another.
                            Dim sSplittedValues As String = "|" + NewValue.Replace(",", "|").Replace("""", "") + "|"
                            ' The accessor list comes from Contacts for every entity type and is
                            ' then applied to the record's own type below.
                            Dim allContactAccessors As Act.Framework.MutableEntities.Accessor() = Plugin.ACTAPPL.ActFramework.Contacts.GetAccessors
                            Dim accessors As New List(Of Act.Framework.MutableEntities.Accessor)
                            For Each a As Act.Framework.MutableEntities.Accessor In allContactAccessors
                                If sSplittedValues.ToLower.Contains("|" & a.Name.ToLower & "|") Then
                                    accessors.Add(a)
                                End If
                            Next
                            ' When no name matches, the record's accessors are left as they are.
                            If accessors.Count > 0 Then
                                Select Case GetMainEntityTypeFromView(Plugin.ACTAPPL)
                                    Case TableType.Contacts
                                        Plugin.ACTAPPL.ActFramework.Contacts.SetAccessors(Record, accessors.ToArray)
                                    Case TableType.Companies
                                        Plugin.ACTAPPL.ActFramework.Companies.SetAccessors(Record, accessors.ToArray)
                                    Case TableType.Groups
                                        Plugin.ACTAPPL.ActFramework.Groups.SetAccessors(Record, accessors.ToArray)
                                    Case TableType.Opportunities
                                        Plugin.ACTAPPL.ActFramework.Opportunities.SetAccessors(Record, accessors.ToArray)
                                End Select
                            End If
                        End If
                    End If
                ElseIf calc.TargetField.Name.ToUpper = "VWT_OPPORTUNITY_STAGE_PROCESS.STAGE" Then
                    ' The stage is looked up by name, in any letter case, among the stages of the
                    ' opportunity's current process. A match also copies that stage's probability
                    ' onto the opportunity.
                    Dim OP As Opportunity = TryCast(Record, Opportunity)
                    If OP IsNot Nothing Then
                        If NewValue <> String.Empty Then
                            Dim P As Act.Framework.Opportunities.Process = OP.Stage.Process
                            Dim S As Act.Framework.Opportunities.Stage = Nothing
                            For Each _Stage As Act.Framework.Opportunities.Stage In P.Stages
                                If _Stage.Name.ToLower = NewValue.ToLower Then
                                    S = _Stage
                                    Exit For
                                End If
                            Next
                            If S IsNot Nothing Then
                                OP.Stage = S
                                OP.Probability = S.Probability
                                OP.Update()
                            Else
                                ' An unknown stage name is only logged, and the opportunity is
                                ' left unchanged.
                                Plugin.Log.Write("Could not find stage named: " & NewValue & " for process: " & OP.Stage.Process.Name)
                            End If
                        End If
                    End If

                ElseIf calc.TargetField.Name.ToUpper = "VWT_OPPORTUNITY_STAGE_PROCESS.PROCESS" Then
                    Dim OP As Opportunity = TryCast(Record, Opportunity)
                    If OP IsNot Nothing Then
                        If NewValue <> String.Empty Then
                            ' Changing the process moves the opportunity to that process's first
                            ' stage. An unknown process, or one with no stages, changes nothing.
                            Dim P1 As Act.Framework.Opportunities.Process = ACTExpo.Processes.Processes.GetProcess(NewValue, Plugin.ACTAPPL)
                            If P1 IsNot Nothing Then
                                If P1.Stages.GetLength(0) > 0 Then
                                    OP.Stage = P1.Stages(0)
                                    OP.Update()
                                End If
                            End If
                        End If
                    End If
                ElseIf calc.TargetField.Name.ToUpper = "TBL_OPPORTUNITY.STATUSNUM" Then
                    Dim OP As Opportunity = TryCast(Record, Opportunity)
                    If OP IsNot Nothing Then
                        ' Both the short and the long labels are accepted. The long ones match
                        ' what GetValue returns, so a status read into a calculation can be
                        ' written back. Any other text is ignored, and NewValue is known to be
                        ' non-Nothing here.
                        Select Case NewValue.ToLower
                            Case "closed - won", "won"
                                OP.Status = OpportunityStatus.Won
                                OP.Update()
                            Case "closed - lost", "lost"
                                OP.Status = OpportunityStatus.Lost
                                OP.Update()
                            Case "open"
                                OP.Status = OpportunityStatus.Open
                                OP.Update()
                            Case "inactive"
                                OP.Status = OpportunityStatus.Inactive
                                OP.Update()
                        End Select
                    End If
                Else

                    Try
                        ' WriteData returns the value it wrote, the old value, or Nothing when it
                        ' wrote nothing. That return is what gets logged.
                        NewValue = WriteData(Record, bCurrentRecord, calc.CurrentRecordOff, calc.TargetField, calc.Overwrite, NewValue, Plugin.CurrentTargetFieldValue, calc.AppendString, calc.FlashAfterUpdate, DoNotRaiseEvent)
                    Catch ex As Exception
                        ' Rethrown as a plain Exception that carries only the message text.
                        Throw New Exception(ex.Message)
                    End Try

                    Plugin.Log.Write("NewValue " & calc.TargetField.DisplayName & ": " & NewValue)
                    'increment feature
                    If Not sFileToIncrement = String.Empty Then
                        Plugin.Log.Write("File to increment: " & sFileToIncrement)
                        Dim sr As StreamReader = Nothing
                        Dim sw As StreamWriter = Nothing
                        Dim sNextNumber As String = ""
                        Try
                            sr = File.OpenText(sFileToIncrement)
                            ' Only the first line of the file is read. If the read fails,
                            ' sNextNumber stays empty, fails IsNumeric and is logged as not
                            ' numeric.
                            sNextNumber = sr.ReadLine
                        Catch
                            Plugin.Log.Write("Unable to open/read the next number at: " & sFileToIncrement)
                        Finally
                            If sr IsNot Nothing Then sr.Close()
                        End Try

                        If IsNumeric(sNextNumber) Then
                            Plugin.Log.Write("Number to increment is numeric: " & sNextNumber)
                            sNextNumber = Increment(sNextNumber)
                            Plugin.Log.Write("Number has been incremented: " & sNextNumber)
                            Try
                                ' CreateText replaces the whole file, so afterwards it holds only
                                ' the new number. Write failures are logged, not raised.
                                sw = File.CreateText(sFileToIncrement)
                                sw.WriteLine(sNextNumber)
                                sw.Flush()
                                Plugin.Log.Write("Next number '" & sNextNumber & " written to: " & sFileToIncrement)
                            Catch
                                Plugin.Log.Write("Unable to write next number to : " & sFileToIncrement)
                            Finally
                                If sw IsNot Nothing Then sw.Close()
                            End Try
                        Else
                            Plugin.Log.Write("Number to increment is not numeric: " & sNextNumber)
                        End If
                    End If
                End If
            End If
        End If


        ' Runs after a write, and also when the Never check at the top skipped the calculation.
        If calc.RefreshViewAfterUpdate Then
            Try
                Plugin.ACTAPPL.CurrentView.RefreshView()
            Catch ex As Exception

            End Try
        End If
        If calc.SaveRecordAfterUpdate Then
            ' The application window is taken off topmost before saving.
            ACTExpo.Windows.Windows.SetACTWindowNotTopMost(Plugin.ACTAPPL.Handle)
            Plugin.Log.Write("NotTopMost")
            SaveCurrentRecord(Plugin.ACTAPPL)
        End If
    End Sub

    'increment feature
    Private Function Increment(ByVal Number As String) As String

        'number of digits in original numbers should be the same
        Dim iLength As Int32 = Number.Length
        '1. covert number to decimal
        Dim iNumber As String = CDec(Number) + incrementBy
        '2. if number of digits of newnumber is < number of digits of original number then add a 0 in front and so on
        Dim iFinalLength As Int32
        ' Zeros are added in front until the original length is reached. Example: "0099" plus 1
        ' gives 100 as "100", which is length 3 against 4, so one zero is added, giving "0100". A
        ' result longer than the input, such as "999" to "1000", gets no padding.
        iFinalLength = iLength - iNumber.Length
        For i As Int32 = 1 To iFinalLength
            iNumber = "0" & iNumber
        Next

        Return iNumber
    End Function

    ''' <summary>
    ''' The image is copied into a new Bitmap and the loaded source is disposed. Image.FromFile
    ''' keeps the file locked until disposal, so the copy leaves the file free.
    ''' </summary>
    Private Function LoadImageCopy(ByVal FileName As String) As Image
        Using source As Image = Image.FromFile(FileName)
            Return New Bitmap(source)
        End Using
    End Function

    ''' <summary>
    ''' Writes NewValue according to the overwrite mode and returns what ended up in the field. On
    ''' the current record, when CurrentRecordOff is false and the target is not a picture, writing
    ''' goes through CurrentRecordManager, which also handles flashing and event raising. Otherwise
    ''' the record object is written directly. For other records, SetValue is not followed by Update
    ''' here.
    ''' </summary>
    Private Function WriteData(ByVal Record As Object, ByVal CurrentRecord As Boolean, ByVal CurrentRecordOff As Boolean, ByVal Field As DBFieldDescriptor, ByVal Overwrite As Plugin.OverwriteType, ByVal NewValue As Object, ByVal oldValue As Object, ByVal AppendChar As String, ByVal FlashControlAfterUpdate As Boolean, ByVal DoNotRaiseEvent As Boolean) As String

        ' Formatting happens once, before the mode is chosen, so every branch writes the formatted
        ' value.
        NewValue = RecordFieldManager.FormatDataForFieldWriting(Field, NewValue)

        Select Case Overwrite

            ' Always replaces the target. For a picture field, NewValue is a file path. If that
            ' file does not exist, no branch returns, and the function ends with Nothing.
            Case Plugin.OverwriteType.Always
                Try
                    'we do not use Overwrite (default value) because the code is faster and
                    'because if there is a one, we have better control over the result ourselves

                    If CurrentRecord Then
                        ' A picture target, or a calculation with CurrentRecordOff, is written to
                        ' the record object directly, then Update and a view refresh follow.
                        If CurrentRecordOff Or Field.ACTFieldType = FieldDataType.Picture Then
                            If Field.ACTFieldType = FieldDataType.Picture Then
                                Dim Path As FileInfo = New FileInfo(NewValue)
                                If Path.Exists Then
                                    Dim I As Image = LoadImageCopy(Path.FullName)
                                    If I Is Nothing = False Then
                                        Field.SetValue(Record, I)
                                        Record.Update()
                                        Plugin.ACTAPPL.CurrentView.RefreshView()
                                        Return NewValue
                                    End If
                                End If
                            Else
                                Field.SetValue(Record, NewValue)
                                Record.Update()
                                Plugin.ACTAPPL.CurrentView.RefreshView()
                                Return NewValue
                            End If
                        Else
                            Return CurrentRecordManager.Values.SetFieldValue(Field, NewValue, oldValue, FlashControlAfterUpdate, DoNotRaiseEvent, Plugin.Log)
                        End If
                    Else
                        If Field.ACTFieldType = FieldDataType.Picture Then
                            Dim Path As FileInfo = New FileInfo(NewValue)
                            If Path.Exists Then
                                Dim I As Image = LoadImageCopy(Path.FullName)
                                If I Is Nothing = False Then
                                    Field.SetValue(Record, I)
                                End If
                            End If
                        Else
                            Field.SetValue(Record, NewValue)
                        End If
                        Return NewValue

                    End If
                Catch ex As Exception
                    Throw New Exception(GetErrorMessage(Field, NewValue, ex.Message))
                End Try

            ' OnlyIfNotEmpty leaves the field untouched when the result is empty, and returns the
            ' old value. Here the picture path gets no existence check, so a missing file raises
            ' an error that is reported through GetErrorMessage.
            Case Plugin.OverwriteType.OnlyIfNotEmpty
                If CStr(NewValue) <> String.Empty Then
                    'If the result of the calculation is not empty then write the result to the target field
                    Try
                        If CurrentRecord Then
                            If CurrentRecordOff Or Field.ACTFieldType = FieldDataType.Picture Then
                                If Field.ACTFieldType = FieldDataType.Picture Then
                                    Field.SetValue(Record, LoadImageCopy(CStr(NewValue)))
                                Else
                                    Field.SetValue(Record, NewValue)
                                End If
                                Record.Update()
                                Plugin.ACTAPPL.CurrentView.RefreshView()
                                Return NewValue
                            Else
                                Plugin.Log.Write("Before ACTMonitoring")
                                Return CurrentRecordManager.Values.SetFieldValue(Field, NewValue, oldValue, FlashControlAfterUpdate, DoNotRaiseEvent, Plugin.Log)
                            End If
                        Else
                            Field.SetValue(Record, If(Field.ACTFieldType = FieldDataType.Picture, LoadImageCopy(CStr(NewValue)), NewValue))
                            Return NewValue
                        End If
                    Catch ex As Exception
                        Throw New Exception(GetErrorMessage(Field, NewValue, ex.Message))
                    End Try
                Else
                    Return oldValue
                End If

            ' Append joins old and new values with AppendChar. Example: old "A", AppendChar "; "
            ' and new "B" give "A; B". With an empty old value, the new value is written alone.
            Case Plugin.OverwriteType.Append
                If CStr(oldValue) <> String.Empty Then
                    'If the target field is not empty then append the result to its existing value.
                    Try
                        If CurrentRecord Then
                            If CurrentRecordOff Then

                                ' The Append paths have no picture case. The joined text is
                                ' written as-is.
                                Field.SetValue(Record, CStr(oldValue) & AppendChar & CStr(NewValue))
                                Record.Update()
                                Plugin.ACTAPPL.CurrentView.RefreshView()
                                Return CStr(oldValue) & AppendChar & CStr(NewValue)

                            Else
                                Return CurrentRecordManager.Values.SetFieldValue(Field, oldValue & AppendChar & NewValue, oldValue, FlashControlAfterUpdate, DoNotRaiseEvent, Plugin.Log)

                            End If
                        Else

                            Field.SetValue(Record, CStr(oldValue) & AppendChar & CStr(NewValue))
                            Return CStr(oldValue) & AppendChar & CStr(NewValue)

                        End If
                    Catch ex As Exception
                        Throw New Exception(GetErrorMessage(Field, CStr(oldValue) & AppendChar & CStr(NewValue), ex.Message))
                    End Try

                Else
                    Try
                        If CurrentRecord Then
                            If CurrentRecordOff Then

                                Field.SetValue(Record, CStr(NewValue))
                                Record.Update()
                                Plugin.ACTAPPL.CurrentView.RefreshView()
                                Return NewValue

                            Else
                                Return CurrentRecordManager.Values.SetFieldValue(Field, NewValue, oldValue, FlashControlAfterUpdate, DoNotRaiseEvent, Plugin.Log)
                            End If
                        Else

                            Field.SetValue(Record, NewValue)
                            Return NewValue

                        End If
                    Catch ex As Exception
                        Throw New Exception(GetErrorMessage(Field, NewValue, ex.Message))
                    End Try
                End If

            ' Never writes only into an empty field. When the field is filled, control falls
            ' through to Return Nothing.
            Case Plugin.OverwriteType.Never
                If CStr(oldValue) = String.Empty Then
                    Try
                        If CurrentRecord Then
                            If CurrentRecordOff Then

                                Field.SetValue(Record, NewValue)
                                Record.Update()
                                Plugin.ACTAPPL.CurrentView.RefreshView()
                                Return NewValue

                            Else
                                Return CurrentRecordManager.Values.SetFieldValue(Field, NewValue, oldValue, FlashControlAfterUpdate, DoNotRaiseEvent, Plugin.Log)
                            End If
                        Else
                            Field.SetValue(Record, NewValue)
                            Return NewValue
                        End If
                    Catch ex As Exception
                        Throw New Exception(GetErrorMessage(Field, NewValue, ex.Message))
                    End Try
                End If

        End Select

        ' Reached with Never on a filled field, with Always on a picture path that does not exist,
        ' or with an overwrite type not listed above.
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the message for a failed write. A read-only field is reported first, then an empty
    ''' result, and otherwise the original error with the target field and attempted value added.
    ''' </summary>
    Private Function GetErrorMessage(ByVal Field As DBFieldDescriptor, ByVal newValue As String, ByVal ErrorMessage As String) As String
        If Field.IsReadOnly Then
            Return "Cannot write to '" & Field.Name & "' because it is read-only. See your field definition (Tools>Define Fields)."
        Else
            If newValue = String.Empty Then
                Return "The result of your calculation is an empty string and field '" & Field.Name & "' cannot be blank." & Chr(13) & "See your field definition (Tools>Define Fields) or modify your calculation syntax so that the result cannot be an empty string." & vbNewLine & vbNewLine & ErrorMessage

            Else
                Return ErrorMessage & vbNewLine & vbNewLine & "Target field: " & Field.DisplayName & vbNewLine & "Value AFC tried to write: " & newValue
            End If
        End If
    End Function

    ''' <summary>
    ''' Opportunity status is turned from its enum into the labels that the status writer accepts. A
    ''' record that is not an Opportunity, or an unlisted status, returns Nothing. All other fields
    ''' are read through the descriptor.
    ''' </summary>
    Private Function GetValue(ByVal f As DBFieldDescriptor, ByVal Record As Object) As Object
        If f.Name.ToUpper = "TBL_OPPORTUNITY.STATUSNUM" Then
            If TypeOf Record Is Opportunity Then
                Select Case DirectCast(Record, Opportunity).Status
                    Case OpportunityStatus.Open
                        Return "Open"
                    Case OpportunityStatus.Lost
                        Return "Closed - Lost"
                    Case OpportunityStatus.Won
                        Return "Closed - Won"
                    Case OpportunityStatus.Inactive
                        Return "Inactive"
                End Select
            End If
        Else
            Return f.GetValue(Record)
        End If
        Return Nothing
    End Function

End Module
