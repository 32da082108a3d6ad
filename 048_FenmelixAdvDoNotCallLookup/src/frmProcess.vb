''' <summary>
''' Modal progress dialog that passes its constructor arguments to a ThreadScan worker when the form
''' loads and starts it with Go. The worker receives the form, the close button, the progress bar
''' and both labels so it can report progress. The button closes with OK when its text reads
''' "Close"; otherwise it sets the worker's cancel flag and closes with Cancel.
''' </summary>
Public Class frmProcess

    Public Sub New(ByVal Action As TypeOfAction, ByVal Lookup As ForTheLookup, ByVal Fields() As Object, ByVal Files() As FileInfoExt)

        MyBase.New()

        'This call is required by the Win Form Designer.
        InitializeComponent()

        m_Action = Action
        m_Lookup = Lookup
        m_Fields = Fields
        m_files = Files

    End Sub

    Public Enum TypeOfAction As Integer
        RecordsIn
        RecordsOut
    End Enum

    Public Enum ForTheLookup As Integer
        Replace
        Add
        Narrow
    End Enum

    Private m_Lookup As ForTheLookup
    Private m_Action As TypeOfAction
    Private m_Fields() As Object
    Private m_files() As FileInfoExt

    Private thScan As ThreadScan

#Region "Load"
    Private Sub frmProcess_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        thScan = New ThreadScan
        thScan.frm = Me
        thScan.btnCancel = btnClose
        thScan.pbProgress = ProgressBar1
        thScan.lblMessage = lblMessage
        thScan.lblCount = lblNumbers
        ' These casts go by integer value, so each enum here must keep the same order as
        ' ThreadScan's (Replace 0, Add 1, Narrow 2; RecordsIn 0, RecordsOut 1).
        thScan.ForLookup = CType(m_Lookup, ThreadScan.ForTheLookup)
        thScan.Action = CType(m_Action, ThreadScan.TypeOfAction)
        thScan.TargetFields = m_Fields
        thScan.Files = m_files
        ' Cleared before Go so that a new scan does not see a stale cancel request.
        thScan.bCancel = False
        thScan.Go()

    End Sub
#End Region

#Region "Close"

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' Cancel requested
        If btnClose.Text = "Close" Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            thScan.bCancel = True
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If

    End Sub

#End Region

End Class
