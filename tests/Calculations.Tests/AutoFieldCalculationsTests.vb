' 010 AutoFieldCalculations: a field's change runs the calculation (or series) assigned to it on
' the current record, writing the formula's result to the target as its overwrite rule says;
' assignments are saved per database; the formula evaluator's operators, types, rounding, functions
' and errors; nothing once the trial is over.
Imports AFC = Fenmelix.AutoFieldCalculations
Imports H = Calculations.Tests.CalculationsHost

''' <summary>
''' The shared "Calculations" collection gives these tests the same CalculationsHost fixture as the
''' button tests, and xUnit never runs tests of one collection in parallel, so they don't race over
''' the one data folder and contact record.
''' </summary>
<Collection("Calculations")>
Public Class AutoFieldCalculationsTests
    Implements IDisposable

    ''' <summary>
    ''' One fixture serves the whole collection, so anything a test changes on it persists into the
    ''' next test unless Dispose undoes it.
    ''' </summary>
    Private ReadOnly F As CalculationsHost
    ''' <summary>
    ''' These hold the current contact's title and document as they were before the test, so Dispose
    ''' can type them back.
    ''' </summary>
    Private ReadOnly Title, Document As String

    ''' <summary>
    ''' xUnit builds a new instance for each fact, so this setup runs before every test: it shows
    ''' the contact view, resets the trial count kept under Code (NothingRunsOnceTheTrialIsOver
    ''' raises it to 60), and drops any JOBTITLE assignment left behind before capturing the two
    ''' values.
    ''' </summary>
    Public Sub New(ByVal fixture As CalculationsHost)
        F = fixture
        F.App.ShowDetailView("Contact")
        H.TrialUsed(H.Code, Nothing)
        H.Unassign("JOBTITLE")
        Title = F.Value("JOBTITLE") : Document = F.Value("CUST_DOCUMENT")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The assignment is removed before the title is typed back, because typing the saved title
        ' with the assignment still in place would run the calculation again and overwrite the
        ' Document value restored next.
        H.Unassign("JOBTITLE")
        F.Type("JOBTITLE", Title) : F.Type("CUST_DOCUMENT", Document)
        H.TrialUsed(H.Code, Nothing)
    End Sub

    ''' <summary>Types a title, answering the windows the run opens; returns them.</summary>
    Private Function TypeTitle(ByVal text As String) As List(Of String)
        Return H.Run(Sub() F.Type("JOBTITLE", text))
    End Function

    <Fact>
    Public Sub AFieldChangeRunsTheAssignedCalculationOnTheCurrentRecord()
        ' The doubled quotes are string escapes, so the formula reads
        ' Lcase([TBL_CONTACT.JOBTITLE]) & ".doc". With the title "Sales Manager" it yields "sales
        ' manager.doc".
        H.Assign("JOBTITLE", H.WriteCalc("Doc", "CUST_DOCUMENT", "Lcase([TBL_CONTACT.JOBTITLE]) & "".doc"""))
        Dim window As Form = Nothing
        ' The frmProgressBar answer keeps the window and activates it. Run's own comment says the
        ' progress window then closes itself, and its DialogResult must end as OK.
        H.Run(Sub() F.Type("JOBTITLE", "Sales Manager"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmProgressBar", Sub(p)
                                   window = p
                                   H.Activate(p)
                               End Sub}})
        Assert.Equal("sales manager.doc", F.Value("CUST_DOCUMENT"))
        Assert.Equal(DialogResult.OK, window.DialogResult)
    End Sub

    <Fact>
    Public Sub LeavingAFieldRunsTheCalculationAssignedToItsExit()
        ' type:=1 makes Assign call AddExitAssignment instead of AddChangeAssignment.
        H.Assign("JOBTITLE", H.WriteCalc("Doc", "CUST_DOCUMENT", """left "" & [TBL_CONTACT.JOBTITLE]"), type:=1)
        TypeTitle("Clerk")
        Assert.Equal("left Clerk", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub APromptAsksForTheValueAndAMessageWritesNothing()
        ' PromptBox shows frmPrompt with the built question in Label1, and whatever is typed into
        ' txtReturnedValue becomes the formula's result.
        H.Assign("JOBTITLE", H.WriteCalc("Doc", "CUST_DOCUMENT", "PromptBox(""Document of "" & [TBL_CONTACT.JOBTITLE] & ""?"")"))
        Dim asked As String = Nothing
        H.Run(Sub() F.Type("JOBTITLE", "Agent"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmPrompt", Sub(p)
                              asked = ModalWindows.Find(Of Label)(p, "Label1").Text
                              ModalWindows.Find(Of TextBox)(p, "txtReturnedValue").Text = "agent.doc"
                              ModalWindows.Find(Of Button)(p, "btnOK").PerformClick()
                          End Sub}})
        Assert.Equal("Document of Agent?", asked)
        Assert.Equal("agent.doc", F.Value("CUST_DOCUMENT"))
        ' WriteCalc deletes and rewrites CONT_Doc.cal under the same name, so the assignment made
        ' above now runs the MessageBox formula without being assigned again.
        H.WriteCalc("Doc", "CUST_DOCUMENT", "MessageBox(""Hello "" & [TBL_CONTACT.JOBTITLE])")
        Dim said As String = Nothing
        H.Run(Sub() F.Type("JOBTITLE", "Agent 2"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmMessage", Sub(m)
                               said = ModalWindows.Find(Of Label)(m, "Label1").Text
                               m.Close()
                           End Sub}})
        Assert.Equal("Hello Agent 2", said)
        ' Document still holds the prompt step's "agent.doc", which shows that a MessageBox result
        ' is shown but not written.
        Assert.Equal("agent.doc", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub SumDivisionAddsAFieldOverTheCompanysDivisions()
        Dim companies = F.App.ActFramework.Companies
        Dim revenue = companies.GetCompanyFieldDescriptor("TBL_COMPANY.REVENUE")
        Dim circle = companies.GetCompanies(Nothing).Cast(Of Act.Framework.Companies.Company)().First(Function(c) c.Name = "Circle Services")
        ' Single() requires exactly one division. With it at 1500, the formula below must give
        ' 1500 * 2 = 3000.
        Dim westside = companies.GetSubCompanies(circle, Nothing).Cast(Of Act.Framework.Companies.Company)().Single()
        revenue.SetValue(westside, 1500) : westside.Update()
        ' WriteCalc only writes contact files (CONT_), so the company calculation is written by
        ' hand with the COMP_ prefix and no Append key.
        Dim path = IO.Path.Combine(AFC.Plugin.DataPath, "COMP_Divisions.cal")
        Dim x As New Fenmelix.ACTExpo.Files.xmlFile(path, True)
        x.SetKeyValue("Calculation", "TargetField", "TBL_COMPANY.CUST_PICTURES", False)
        x.SetKeyValue("Calculation", "Overwrite", "1", False)
        x.SetKeyValue("Calculation", "Calc", "SumDivision([TBL_COMPANY.REVENUE]) * 2", False)
        x.Close(True)
        F.App.ShowDetailView("Company")
        F.App.ApplicationState.CurrentCompany = circle
        ' The button's Clicked handler is called by name with "Divisions" and the company table
        ' type. It is expected to pick COMP_Divisions.cal and run it on the company made current
        ' just above.
        H.Run(Sub() H.Invoke("clsButton", "Clicked", "Divisions", Fenmelix.ACTExpo.ACTFunctions.TableType.Company))
        ' The value is read through the record manager while the company view is still shown, and
        ' the contact view is put back before the assert.
        Dim written = Fenmelix.ActMonitoring.CurrentRecordManager.Values.GetFieldValue(companies.GetCompanyFieldDescriptor("TBL_COMPANY.CUST_PICTURES"), Nothing)
        F.App.ShowDetailView("Contact")
        Assert.Equal("3000", written)
    End Sub

    <Fact>
    Public Sub AResultIsWrittenAsTheTargetFieldsTypeADateForADateField()
        ' Dispose restores only title and document, so the birth date is saved here and typed back
        ' in the Finally block.
        Dim birth = F.Value("BIRTH_DATE")
        Try
            ' Arguments are separated by semicolons. "d" adds one day to 2024-02-29, giving
            ' 2024-03-01, and the value read back from the contact's fields must convert to that
            ' date.
            H.Assign("JOBTITLE", H.WriteCalc("Born", "BIRTH_DATE", "DateAdd(""d"";1;""2024-02-29"")"))
            TypeTitle("Dated")
            Assert.Equal(New Date(2024, 3, 1), CDate(F.App.ApplicationState.CurrentContact.Fields("TBL_CONTACT.BIRTH_DATE", True)))
        Finally
            H.Unassign("JOBTITLE")
            F.Type("BIRTH_DATE", birth)
        End Try
    End Sub

    <Fact>
    Public Sub ASemicolonInAFieldValueIsWrittenAsASemicolon()
        ' Semicolons separate function arguments in formulas, so a semicolon inside the field's
        ' value must pass through as text and not split anything.
        H.Assign("JOBTITLE", H.WriteCalc("Doc", "CUST_DOCUMENT", "[TBL_CONTACT.JOBTITLE]"))
        TypeTitle("Sales; Europe")
        Assert.Equal("Sales; Europe", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub AnAutoNumberOfEightDigitsIsWrittenAndItsCounterMovesOnByOne()
        Dim counter = IO.Path.Combine(AFC.Plugin.DataPath, "Counter.txt")
        ' The counter file's first line holds the number to hand out. The run must write 12345678
        ' as is and leave 12345679 behind.
        IO.File.WriteAllText(counter, "12345678" & vbCrLf)
        Try
            ' The counter's path is spliced into the formula as a quoted string argument.
            H.Assign("JOBTITLE", H.WriteCalc("Doc", "CUST_DOCUMENT", "AutoNumber(""" & counter & """)"))
            TypeTitle("Numbered")
            Assert.Equal("12345678", F.Value("CUST_DOCUMENT"))
            Assert.Equal("12345679", IO.File.ReadAllLines(counter)(0))
        Finally
            IO.File.Delete(counter)
        End Try
    End Sub

    <Fact>
    Public Sub TheAssignmentReportListsEachAssignmentOfThisAndAllDatabases()
        H.Assign("JOBTITLE", H.WriteCalc("Doc", "CUST_DOCUMENT", """x"""))
        ' GenerateReport writes FieldAssignments.txt to the data folder. Each assignment appears
        ' as a sentence that uses the field's display name ('Title') and the calculation's name
        ' ('Doc'), and the report's last line must be "No assignment".
        H.Run(Sub() H.Invoke("modManagementOfFieldChanges", "GenerateReport"))
        Dim report = IO.File.ReadAllLines(IO.Path.Combine(AFC.Plugin.DataPath, "FieldAssignments.txt"))
        Assert.Contains("ASSIGNMENTS FOR DATABASE ActDemo", report)
        Assert.Contains("When value of contact field 'Title' changes, the 'Doc' calculation is run.", report)
        Assert.Equal("No assignment", report.Last())
    End Sub

    <Fact>
    Public Sub TheOverwriteRuleKeepsAppendsOrReplacesAFilledTarget()
        ' The target is filled with "old" first, because the overwrite rule only matters for a
        ' target that already has a value.
        F.Type("CUST_DOCUMENT", "old")
        H.Assign("JOBTITLE", H.WriteCalc("Doc", "CUST_DOCUMENT", "[TBL_CONTACT.JOBTITLE]", overwrite:=0))
        TypeTitle("Never")
        Assert.Equal("old", F.Value("CUST_DOCUMENT"))
        ' Only the file is rewritten between steps; the assignment names the file, so it picks up
        ' each new rule: 0 keeps "old", 2 appends with "/" to give "old/Appended", and 1 replaces.
        H.WriteCalc("Doc", "CUST_DOCUMENT", "[TBL_CONTACT.JOBTITLE]", overwrite:=2, append:="/")
        TypeTitle("Appended")
        Assert.Equal("old/Appended", F.Value("CUST_DOCUMENT"))
        H.WriteCalc("Doc", "CUST_DOCUMENT", "[TBL_CONTACT.JOBTITLE]", overwrite:=1)
        TypeTitle("Replaced")
        Assert.Equal("Replaced", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub ASeriesRunsItsCalculationsInOrder()
        H.WriteCalc("First", "CUST_DOCUMENT", """a""")
        ' Second reads Document and appends "b", so "ab" results only if First runs before it and
        ' Second sees First's written "a".
        H.WriteCalc("Second", "CUST_DOCUMENT", "[TBL_CONTACT.CUST_DOCUMENT] & ""b""")
        Dim series = IO.Path.Combine(AFC.Plugin.DataPath, "CONT_Both.trg")
        Dim x As New Fenmelix.ACTExpo.Files.xmlFile(series, True)
        ' A series file lists calculations by bare name under Calc0, Calc1, and so on; "First"
        ' refers to CONT_First.cal.
        x.SetKeyValue("Calculations", "Calc0", "First", False) : x.SetKeyValue("Calculations", "Calc1", "Second", False)
        x.Close(True)
        ' Assign stores only the file name, so a .trg series is assigned the same way as a .cal
        ' calculation.
        H.Assign("JOBTITLE", series)
        TypeTitle("Series")
        Assert.Equal("ab", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub AFormulaThatFailsWritesNothingAndSaysWhy()
        F.Type("CUST_DOCUMENT", "kept")
        H.Assign("JOBTITLE", H.WriteCalc("Doc", "CUST_DOCUMENT", "1/0"))
        Dim shown = TypeTitle("Broken")
        Assert.Equal("kept", F.Value("CUST_DOCUMENT"))
        ' The text of the message box that Run closes must give both the outcome ("No data was
        ' written") and the evaluator's cause.
        Assert.Contains(shown, Function(s) s.Contains("No data was written") AndAlso s.Contains("Division by zero"))
    End Sub

    <Fact>
    Public Sub AssignmentsAreSavedForTheDatabaseAndReadAtTheNextStart()
        H.Assign("JOBTITLE", H.WriteCalc("Doc", "CUST_DOCUMENT", """x"""))
        ' SaveAllAssignments and the manager's constructor are reached by reflection. A fresh
        ' manager built for the database name must find the JOBTITLE change assignment in the
        ' saved Assignments_ActDemo.asg.
        H.Assignments.GetType().GetMethod("SaveAllAssignments").Invoke(H.Assignments, Nothing)
        Dim again = Activator.CreateInstance(H.Assignments.GetType(), {"ActDemo"})
        Dim found = again.GetType().GetMethod("GetChangeAssignment").Invoke(again, {"TBL_CONTACT.JOBTITLE"})
        Assert.Equal("CONT_Doc.cal", found.GetType().GetProperty("FileName").GetValue(found))
        Assert.True(IO.File.Exists(IO.Path.Combine(AFC.Plugin.DataPath, "Assignments_ActDemo.asg")))
    End Sub

    <Fact>
    Public Sub CheckingThatACalculationFileCanBeWrittenToKeepsItsContent()
        Dim path = H.WriteCalc("Kept", "CUST_DOCUMENT", """x""")
        Try
            Dim before = IO.File.ReadAllText(path)
            ' clsAFCFile is loaded by its full name from the add-on's assembly. Asking
            ' CanBeWrittenTo must leave the file's bytes unchanged, and the file is deleted in
            ' Finally.
            Dim file = Activator.CreateInstance(GetType(AFC.Plugin).Assembly.GetType("Fenmelix.AutoFieldCalculations.clsAFCFile", True), {path})
            Assert.True(CBool(file.GetType().GetProperty("CanBeWrittenTo").GetValue(file)))
            Assert.Equal(before, IO.File.ReadAllText(path))
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub NothingRunsOnceTheTrialIsOver()
        F.Type("CUST_DOCUMENT", "kept")
        H.Assign("JOBTITLE", H.WriteCalc("Doc", "CUST_DOCUMENT", """new"""))
        ' With the trial count at 60, Run still answers FormTrial by clicking btnTry, yet Document
        ' must stay "kept". Both the constructor and Dispose reset the count.
        H.TrialUsed(H.Code, 60)
        TypeTitle("Late")
        Assert.Equal("kept", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub AFieldThatCantBeLookedUpKeepsItsNameInTheFormulaShown()
        Dim app = AFC.Plugin.ACTAPPL
        Dim syntax As Object
        ' Clearing ACTAPPL leaves nothing to look field names up in. It is restored in Finally,
        ' before any assert, so a failure can't leave it cleared for later tests.
        AFC.Plugin.ACTAPPL = Nothing
        Try
            syntax = H.Syntax("Lcase([TBL_CONTACT.JOBTITLE])")
        Finally
            AFC.Plugin.ACTAPPL = app
        End Try
        Assert.Equal("Lcase([TBL_CONTACT.JOBTITLE])", syntax.GetType().GetProperty("SyntaxWithFieldFriendlyNames").GetValue(syntax))
    End Sub

    <Fact>
    Public Sub AFieldWhoseDisplayNameHoldsAReplacedDashIsFoundByThatName()
        ' The display name is saved with this three-character sequence in it, while the formula
        ' names the field with a plain hyphen. SyntaxWithFieldIDs must still resolve that name to
        ' the field's ID.
        Dim dash = Chr(226) & Chr(128) & Chr(147)
        F.App.ActFramework.Fields.Save(New Act.Framework.Database.FieldDescriptor("Sales " & dash & " Region", "CUST_SALES_REGION", New Act.Framework.Database.Table("TBL_CONTACT"), Act.Framework.Database.FieldDataType.Character))
        Dim syntax = H.Syntax("Ucase([Sales - Region])", Fenmelix.ACTExpo.ACTFunctions.TableType.Contact)
        Assert.Equal("Ucase([TBL_CONTACT.CUST_SALES_REGION])", syntax.GetType().GetProperty("SyntaxWithFieldIDs").GetValue(syntax))
    End Sub

    <Fact>
    Public Sub OperatorsFollowVisualBasicsOrderAndTextThatReadsAsANumberIsANumber()
        ' Eval runs the formula through TreatParenthesis and then modEval.Eval, and returns the
        ' result as text.
        Assert.Equal("14", H.Eval("2 + 3 * 4"))
        Assert.Equal("20", H.Eval("(2 + 3) * 4"))
        Assert.Equal("-8", H.Eval("-2 ^ 3"))
        ' Text that reads as a number is added as a number ("5" + "7" gives 12), other text is
        ' joined by +, and & always joins.
        Assert.Equal("12", H.Eval("""5"" + ""7"""))
        Assert.Equal("ab", H.Eval("""a"" + ""b"""))
        Assert.Equal("57", H.Eval("""5"" & ""7"""))
        Assert.Equal("1", H.Eval("7 Mod 3"))
    End Sub

    <Fact>
    Public Sub ComparisonsAreNumericForNumbersByDateForDatesElseTextIgnoringCase()
        ' As text, "10" sorts before "9", so True here shows a numeric comparison. The date
        ' strings compare as dates, and "abc" = "ABC" ignores case.
        Assert.Equal("True", H.Eval("""10"" > ""9"""))
        Assert.Equal("True", H.Eval("""2024-02-01"" > ""2024-01-15"""))
        Assert.Equal("True", H.Eval("""abc"" = ""ABC"""))
        Assert.Equal("True", H.Eval("NOT 1 > 2 AND (1 = 1 OR 1 = 2)"))
    End Sub

    <Fact>
    Public Sub RoundingIsAwayFromZeroToTheGivenDecimals()
        ' The expected value goes through ToString, so the decimal separator follows the current
        ' culture. Round(2.5) giving 3 and Round(-2.5;0) giving -3 is rounding away from zero,
        ' where banker's rounding would give 2 and -2.
        Assert.Equal(2.35.ToString(), H.Eval("Round(2.345;2)"))
        Assert.Equal("3", H.Eval("Round(2.5)"))
        Assert.Equal("-3", H.Eval("Round(-2.5;0)"))
        Assert.Equal("2", H.Eval("Int(2.9)"))
    End Sub

    <Fact>
    Public Sub FunctionsTakeTheirArgumentsBySemicolonsAtAnyDepth()
        ' The inner If yields 7, Max(1;7;3) is 7, and 7 > 5 selects "big", which shows that
        ' semicolons split arguments correctly at each nesting level.
        Assert.Equal("big", H.Eval("If(Max(1;If(1 < 2;7;0);3) > 5;""big"";""small"")"))
        ' Avg skips the non-numeric "x", giving (2 + 6) / 2 = 4.
        Assert.Equal("4", H.Eval("Avg(2;""x"";6)"))
        Assert.Equal("Smi", H.Eval("Left(Trim("" Smith "");3)"))
        ' Each Case argument pairs a value and a result with a colon, and "else" catches any value
        ' that no pair matches.
        Assert.Equal("two", H.Eval("Case(2;""1:one"";""2:two"";""else:many"")"))
        Assert.Equal("many", H.Eval("Case(9;""1:one"";""else:many"")"))
        Assert.Equal("True", H.Eval("Between(5;1;10)"))
        Assert.Equal(New Date(2024, 3, 1).ToShortDateString(), H.Eval("DateAdd(""d"";1;""2024-02-29"")"))
        Assert.Equal("JD", H.Eval("Initials(""john doe"")"))
    End Sub

    <Fact>
    Public Sub AnErrorAbortsTheRunWithItsCause()
        Dim cause As String = Nothing
        ' An aborted run returns an empty string. Eval reads the cause from sMsgBox and resets
        ' bAborted, so each later call here starts clean.
        Assert.Equal("", H.Eval("Foo(1)", cause))
        Assert.Contains("Unknown function 'Foo'", cause)
        H.Eval("1 + ""abc"" * 2", cause)
        ' The multiplication binds first, so the failure names 'abc' before any addition is tried.
        Assert.Contains("'abc' is not a number", cause)
        H.Eval("Left(""abc"")", cause)
        Assert.Contains("Left needs 2 argument(s)", cause)
        H.Eval("(1 + 2", cause)
        Assert.Contains("Missing closing parenthesis", cause)
    End Sub
End Class
