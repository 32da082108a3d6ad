' A progress dialog that, on its first activation, runs a ThreadCalc over the current record list
' for the given ID field and table type, then refreshes that list and switches its button from
' Cancel to Close. The worker is handed the form itself, and the Update and Reset methods below
' marshal their control changes onto the form's thread when needed. The dialog result depends on
' the button's caption at the moment it is clicked.
Imports Fenmelix.ACTExpo.ACTFunctions

Friend Class frmProgressBar
    Dim RecordID As Component.IDField
    Dim _curTableType As TableType
#Region "declarations"
    Public sCurrentTargetFieldValue As String 'will be filled with last field calculated in Last-Call action
    Dim bLoading As Boolean
    Public Total As Int32
    Friend OperationCancelled As Boolean

#End Region

#Region "construction"

    Public Sub New(ByVal idField As Fenmelix.GeneralPack.IDField.Component.IDField, curTableType As TableType)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _curTableType = curTableType
        RecordID = idField

    End Sub
#End Region


#Region "de/re-entrant events"

    Public Delegate Sub ResetMouseIconDel()
    Public Sub ResetMouseIcon()
        ' When called from another thread, this re-invokes itself on the form's thread. Invoke
        ' blocks the caller until it finishes. The two update methods below follow the same
        ' pattern.
        If Me.InvokeRequired Then
            Dim d As New ResetMouseIconDel(AddressOf ResetMouseIcon)
            Me.Invoke(d)
        Else
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.TopMost = True
        End If
    End Sub

    Public Delegate Sub UpdateCancelButtonDel(ByVal txt As String)
    Public Sub UpdateCancelButton(ByVal txt As String)
        If btnClose.InvokeRequired Then
            Dim d As New UpdateCancelButtonDel(AddressOf UpdateCancelButton)
            btnClose.Invoke(d, New Object() {txt})
        Else
            btnClose.Text = txt
        End If
    End Sub

    Public Delegate Sub UpdateLabelDel(ByVal txt As String)
    Public Sub UpdateLabel(ByVal txt As String)
        If lblMessage.InvokeRequired Then
            Dim d As New UpdateLabelDel(AddressOf UpdateLabel)
            lblMessage.Invoke(d, New Object() {txt})
        Else
            lblMessage.Text = txt
        End If
    End Sub

    Public Delegate Sub UpdateProgressBarDel(ByVal value As Integer)
    Public Sub UpdateProgressBar(ByVal value As Integer)
        If ProgressBar1.InvokeRequired Then
            Dim d As New UpdateProgressBarDel(AddressOf UpdateProgressBar)
            ProgressBar1.Invoke(d, New Object() {value})
        Else
            ProgressBar1.Value = value
        End If
    End Sub

#End Region

#Region "events"


    Private Sub frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This property is shared, so it turns off the cross-thread control check for the whole
        ' application, not just this form.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ' The flag lets Activated run the calculation only once, not every time the form regains
        ' focus.
        bLoading = True
        Me.Cursor = Cursors.WaitCursor
        ' btnClose_Click compares against this exact caption to choose the Cancel result.
        btnClose.Text = "Cancel"
    End Sub

    Private Sub frmProgressBar_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If bLoading Then
            bLoading = False

            Dim bw As New ThreadCalc()
            bw.frm = Me
            bw.curViewType = _curTableType
            bw.IDField = RecordID.FieldDescriptor
            bw.RecordList = GetCurrentRecordList(Act.UI.ActApplication.Instance)
            ' Go runs inside the Activated handler, so the refresh and final updates below happen
            ' only after it returns.
            bw.Go() 'wait in this loop until bw is complete.

            'this makes the list refresh
            Try
                ' Any refresh error is swallowed, so the closing form updates still run.
                GetCurrentRecordList(Act.UI.ActApplication.Instance).RefreshData()
            Catch ex As Exception
                'do nothing
            End Try

            'do final form-activity
            ProgressBar1.Value = 100
            lblMessage.Text = ""
            ' After this caption change, a click returns OK instead of Cancel.
            btnClose.Text = "Close"
            Me.Cursor = Cursors.Default
        End If
    End Sub

#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' This is set on every click, including Close after completion, so it alone does not tell
        ' a cancel from a finish.
        OperationCancelled = True
        Me.Cursor = Cursors.Default
        If btnClose.Text = "Cancel" Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
