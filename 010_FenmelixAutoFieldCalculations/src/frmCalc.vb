Option Explicit On 

Imports System.Threading
Imports System
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Runs one calculation or a series against the current record, the current lookup or all contacts.
''' The work starts from Activated, not Load.
''' </summary>
Friend Class frmCalc

    ''' <summary>
    ''' Numeric values matter: the ini "Modify/Target" key stores them, and LaunchCalcContactThread
    ''' casts to ThreadCalc.Target by value.
    ''' </summary>
    Enum Target
        NA = -1
        CurrentRecord = 0
        CurrentLookup = 1
        All = 2
        PromptMe = 3
    End Enum

    Private _iTarget As Target
    Private _fCalculations() As clsAFCFile
    Private _File As clsAFCFile
    Public sCurrentTargetFieldValue As String
    Private iRealTarget As Target

    Private bLoading As Boolean
    Private CurrentID As String
    Private TickCount As Integer

    Private bDone As Boolean
    Public Total As Integer

    ''' <summary>
    ''' A single calculation is wrapped as a one-element array, so the loops treat it like a series.
    ''' It is also its own trigger file.
    ''' </summary>
    Sub New(ByVal calc As clsCalculation, ByVal Target As Target)
        InitializeComponent()
        ReDim _fCalculations(0)
        _fCalculations(0) = calc.File
        _iTarget = Target
        _File = calc.File
    End Sub

    Sub New(ByVal ser As clsSeries, ByVal Target As Target)
        InitializeComponent()
        _fCalculations = ser.CalculationFiles
        _iTarget = Target
        _File = ser.File
    End Sub

    Delegate Sub UpdateCancelButtonDel(ByVal txt As String)
    Public Sub UpdateCancelButton(ByVal txt As String)

        ' These Update methods are called from the worker thread. Invoke runs them on the UI
        ' thread and blocks until they finish.
        If btnClose.InvokeRequired Then
            Dim d As New UpdateCancelButtonDel(AddressOf UpdateCancelButton)
            btnClose.Invoke(d, New Object() {txt})
        Else
            btnClose.Text = txt
        End If

    End Sub

    Delegate Sub UpdateLabelDel(ByVal txt As String)
    Public Sub UpdateLabel(ByVal txt As String)

        If lblMessage.InvokeRequired Then
            Dim d As New UpdateLabelDel(AddressOf UpdateLabel)
            lblMessage.Invoke(d, New Object() {txt})
        Else
            lblMessage.Text = txt
        End If

    End Sub

    Delegate Sub UpdateProgressBarDel(ByVal value As Integer)
    Public Sub UpdateProgressBar(ByVal value As Integer)

        If ProgressBar1.InvokeRequired Then
            Dim d As New UpdateProgressBarDel(AddressOf UpdateProgressBar)
            ProgressBar1.Invoke(d, New Object() {value})
        Else
            ' Value must lie within the bar's Minimum..Maximum, 0..100 by default, or setting it
            ' throws.
            ProgressBar1.Value = value
        End If

    End Sub

    Delegate Sub ResetMouseIconDel()
    Public Sub ResetMouseIcon()

        If Me.InvokeRequired Then
            Dim d As New ResetMouseIconDel(AddressOf ResetMouseIcon)
            Me.Invoke(d)
        Else
            Me.Cursor = Cursors.Default
            Me.TopMost = True
        End If

    End Sub

    Private Sub frmCalc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Activated fires every time the form regains focus; this flag limits processing to the
        ' first activation.
        bLoading = True

        Me.Cursor = Cursors.WaitCursor
        ' Clears any cancel left over from an earlier run before this run starts.
        Plugin.OperationCancelled = False
        btnClose.Text = "Cancel"

        Plugin.Log.Write("frmCalc loaded" & _File.Fullname)

    End Sub

    Private Sub frmCalc_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' This code ensures that some calculations that are setting up tab records to an ACT view
        ' will be completed BEFORE displaying the message that processing is complete.
        If bLoading Then
            bLoading = False

            ' Only list targets show progress. Process_Calcs may still show the form after
            ' resolving NA or PromptMe.
            If (_iTarget = Target.CurrentLookup) Or (_iTarget = Target.All) Then
                Me.Visible = True
            Else
                Me.Visible = False
            End If

            Select Case Common.CurrentView.GetCurrentView
                Case Common.CurrentView.ViewType.ContactDetail
                    Plugin.cCurrentContact = Plugin.ACTAPPL.ApplicationState.CurrentContact ' Get current record
                    Process_Calcs(Plugin.cCurrentContact, _iTarget, _File, True)   ' Process calculations
                    CloseOrShowDone()

                Case Common.CurrentView.ViewType.GroupDetail
                    Plugin.cCurrentGroup = Plugin.ACTAPPL.ApplicationState.CurrentGroup   ' Get current record
                    Process_Calcs(Plugin.cCurrentGroup, _iTarget, _File, True)     ' Process calculations
                    CloseOrShowDone()

                Case Common.CurrentView.ViewType.CompanyDetail
                    Plugin.cCurrentCompany = Plugin.ACTAPPL.ApplicationState.CurrentCompany
                    Process_Calcs(Plugin.cCurrentCompany, _iTarget, _File, True)
                    CloseOrShowDone()

            End Select
        End If

    End Sub

    ''' <summary>
    ''' The current record alone closes the window; a list leaves it open with the count done.
    ''' Reads _iTarget rather than the constructor value, because Process_Calcs may have
    ''' replaced NA or PromptMe.
    ''' </summary>
    Private Sub CloseOrShowDone()
        If _iTarget = Target.CurrentRecord Then
            Me.Close()
        Else
            Me.ProgressBar1.Value = 100
            Me.lblMessage.Text = Me.Total & " contacts processed out of " & Me.Total
            Me.btnClose.Text = "Close"
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' The cancel flag is set whether the button reads Cancel or Close.
        Plugin.OperationCancelled = True
        Me.Close()

    End Sub

    Private Sub Process_Calcs(ByVal Record As Object, ByVal Target As Target, ByVal TriggerFile As clsAFCFile, ByVal bCurrentRecord As Boolean)
        Dim i As Integer
        Dim iniReader As xmlIniReader

        Plugin.Log.Write("Target: " & Target.ToString)

        ' Read the xmlIni file to get the target value only if the invoker targets "NA" in the request to operate on records
        If Target = Target.NA Then
            iniReader = New xmlIniReader(TriggerFile.Fullname, False)
            Target = CType(iniReader.GetKeyValue("Target", "Modify", 0), Target)
            _iTarget = Target
            If Target <> Target.CurrentRecord Then
                Me.Visible = True
            End If
        End If

        ' The target cannot change to a newly selected list in the new ACT! list management.
        ' Therefore, we will apply the calculation to the now current list. Even though the user clicked
        ' on the lookup and did not change the list, it still works for him as either the current and lookup
        ' list will be the same. However, if he changes views, it will apply to the now current and not
        ' the original lookup list.
        ' THE CODE BELOW SIMULATES WHAT ACT! DOES WHEN TARGETTING A LOOKUP LIST UNDER THE OLD MODEL.
        If Target = Target.PromptMe Then
            Dim frm As New FormLookup(Me.Icon, "Target records", "Select the target records:")

            ' If the prompt is dismissed, Target stays PromptMe and no case below matches, so
            ' nothing is processed.
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Target = CType(frm.ReturnedValue, Target)
                _iTarget = Target
                If Target <> Target.CurrentRecord Then
                    Me.Visible = True
                End If
            End If
        End If

        ' Must run before CurrentContactList is read so the list holds every contact.
        If Target = Target.All Then
            Plugin.ACTAPPL.UIContactManager.ShowAllContacts()
        End If
        Select Case Target

            Case Target.CurrentRecord
                ' Just update the current records. No need to process Recurring calculations.
                For i = 0 To _fCalculations.GetUpperBound(0)
                    ProcessCalculationForOneRecord(Record, New Calculation(_fCalculations(i)), New ACTExpo.Files.xmlFile(_fCalculations(i).Fullname, False), bCurrentRecord, i = _fCalculations.GetUpperBound(0), False)
                Next

            Case Target.CurrentLookup, Target.All
                ' Modify the files in the lookup list:
                For i = 0 To _fCalculations.GetUpperBound(0)
                    Call ProcessCalculationForOneRecord(Record, New Calculation(_fCalculations(i)), New ACTExpo.Files.xmlFile(_fCalculations(i).Fullname, False), bCurrentRecord, i = _fCalculations.GetUpperBound(0), False)
                Next

                Dim cl As Act.Framework.Contacts.ContactList

                ' On failure no thread starts, but the current record's calculations have already
                ' been applied.
                Try
                    cl = Plugin.ACTAPPL.ApplicationState.CurrentContactList
                Catch ex As Exception
                    ACTExpo.Windows.Windows.SetACTWindowNotTopMost(Plugin.ACTAPPL.Handle)
                    MessageBox.Show("Unable to retrieve current list of contacts.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Exit Sub
                End Try

                ' Record.ID must not be Nothing; the thread defers its updates for this record
                ' until the end. Only a contact record can match a contact in the list.
                LaunchCalcContactThread(cl, If(TypeOf Record Is Act.Framework.Contacts.Contact, Record.ID.ToString, String.Empty))
        End Select

    End Sub

    Private Sub LaunchCalcContactThread(ByVal List As Act.Framework.Contacts.ContactList, ByVal CurrentContactID As String)
        ' Create an identical list for each process running in a separate thread.
        Dim th As New ThreadCalc
        th.frm = Me

        ' Assign the calcs to the thread.
        th.curViewType = ACTExpo.ACTFunctions.ViewType.ContactView
        th.RecordList = List
        th.afcFiles = _fCalculations
        ' Casts by numeric value, so both enums must keep matching values.
        th.tTarget = CType(_iTarget, ThreadCalc.Target)
        ' Pass the ID of the contact ID that will stay current. When processing that thread
        ' updating this record, all updates must be performed at the end in order to avoid
        ' race conditions because ACT may be triggered in the main thread to current record.
        th.curRecordID = CurrentContactID
        th.Go()
    End Sub

    ''' <summary>
    ''' The thread's last step once its list is done: the current record, which it leaves out, is
    ''' the one Process_Calcs ran before the thread started, so nothing is left to run here.
    ''' </summary>
    Public Sub ProcessCalculations(ByVal TargetType As frmProgressBar.TargetType)
    End Sub

End Class
