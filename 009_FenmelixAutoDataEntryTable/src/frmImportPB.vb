' Reads the comma-separated text file named at construction into lstDS, with one clsDataSet per
' line, on a BackgroundWorker that the Load handler starts. Each line's first field becomes the
' reference value and the remaining fields become associated values, with every double quote
' removed. While the worker runs, the button labelled Cancel requests cancellation, which DoWork
' checks before each line. RunWorkerCompleted runs after every finish, cancelled or not. It
' relabels the button Close and sets DialogResult to OK, and callers then read the rows from
' lstDS.
#Region " Imports "

Imports System.IO
Imports System.Text

Imports fenmelix.actexpo

Imports Act.Framework
Imports Act.UI
Imports Act.UI.Classes

#End Region

Public Class frmImportPB

    Public Sub New(ByVal Filename As String)

        MyBase.New()

        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _FileName = Filename

    End Sub

#Region " Declarations "

    Private _FileName As String
    Private SuccessfulImportCount As Integer
    ''' <summary>
    ''' Holds the rows in file order. It is Friend so that code in the same assembly can read the
    ''' imported rows after the dialog closes.
    ''' </summary>
    Friend lstDS As New List(Of clsDataSet)
    Private WithEvents LoadingTimer As System.Windows.Forms.Timer

#End Region

#Region " Loading "
    Private Sub frmAddContactsToAct_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckForIllegalCrossThreadCalls = False

        lbProgress.Text = "Opening Import Session..."

        Cursor = Cursors.WaitCursor
        BackgroundWorker1.WorkerSupportsCancellation = True
        BackgroundWorker1.WorkerReportsProgress = True

        BackgroundWorker1.RunWorkerAsync() 'Execute BackgroundWorker1

    End Sub
#End Region

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        SuccessfulImportCount = 0
        Cursor = Cursors.WaitCursor


        Dim FileStream As StreamReader
        Try
            FileStream = New StreamReader(_FileName, System.Text.Encoding.Default)

        Catch ex As Exception
            ' If the file cannot be opened, the error text is shown and DoWork returns with lstDS
            ' still empty. RunWorkerCompleted still runs afterwards.
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        Dim line As String = FileStream.ReadLine
        Dim TabSplit() As String
        Dim i As Integer, Counter As Integer

        While line IsNot Nothing

            ' Setting e.Cancel marks the run as cancelled. Rows added before this point stay in
            ' lstDS.
            If BackgroundWorker1.CancellationPending Then e.Cancel = True : Exit Sub

            Dim Ds As New clsDataSet

            ' A row of two characters or more that both starts and ends with a quote is treated as
            ' fully quoted: the "," between fields becomes "|", the outer quotes are stripped, and
            ' the row is split on "|". For example "A","B,C" becomes A|B,C and gives A and B,C. Any
            ' other row, a blank one too, is split on every comma.
            If line.Length > 1 AndAlso line.Substring(line.Length - 1, 1) = """" AndAlso line.Substring(0, 1) = """" Then
                line = line.Replace("""" & "," & """", "|")
                If line.Substring(0, 1) = """" Then line = line.Substring(1, line.Length - 1)
                If line.Substring(line.Length - 1, 1) = """" Then line = line.Substring(0, line.Length - 1)
                TabSplit = line.Split("|"c)
            Else
                TabSplit = line.Split(","c)
            End If

            ' Associated values are kept only when the reference is non-empty and the row has at
            ' least two fields. A row such as ,x gives an empty reference and no associated
            ' values, but it is still added below.
            If TabSplit IsNot Nothing Then
                Ds.ReferenceValue = TabSplit(0).Replace("""", "")
                If Ds.ReferenceValue <> String.Empty AndAlso TabSplit.GetUpperBound(0) > 0 Then
                    For i = 1 To TabSplit.GetUpperBound(0)
                        Ds.AddAssociatedValue(TabSplit(i).Replace("""", ""))
                    Next
                End If
            End If

            ' Every line read adds one entry, including blank lines and lines with an empty
            ' reference.
            lstDS.Add(Ds)
            lbProgress.Text = String.Format("{0} rows imported.", CStr(Counter))
            Counter += 1
            Debug.Print(CStr(Counter))
            ' Reading stops once the counter reaches 200000. Any lines after that are never read.
            If Counter = 200000 Then Exit Sub

            line = FileStream.ReadLine

        End While
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' The new caption switches btnCancel_Click from cancelling to closing.
        btnCancel.Text = "Close"
        Cursor = Cursors.Default
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Cursor = Cursors.Default

        If btnCancel.Text = "Cancel" Then
            BackgroundWorker1.CancelAsync()
        ElseIf btnCancel.Text = "Close" Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
End Class
