' Shows how many records were found, either one Notes row or one row per history type with a
' nonzero count, plus a total line. The caller fills sHTypes and iCounts, matched by index, and
' the list is rebuilt on each activation. Closing the form hands control back to the FormPB given
' to the constructor.
Imports Act.Framework
Imports Act.Framework.Histories
Imports Act.Framework.Notes

Public Class frmReport

    Public Sub New(ByVal frmPB As FormPB)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _frmPB = frmPB

    End Sub

    Private _frmPB As FormPB
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Closes this report first, then calls ClickBtnCancel on the FormPB passed to the
        ' constructor.
        Me.Close()
        _frmPB.ClickBtnCancel()

    End Sub

    Public sHTypes() As String
    Public iCounts() As Integer

    Private Sub frmReport_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        Dim lvwItm As ListViewItem
        Dim i, total As Integer

        ' Activated can fire many times, so old rows are cleared to avoid duplicates.
        lvwReport.Items.Clear()

        If iType = Plugin.RecordType.Notes Then
            lvwItm = New ListViewItem("Notes")
            lvwItm.SubItems.Add(CStr(iCounts(0)))
            lvwReport.Items.Add(lvwItm)
            total = iCounts(0)
        Else
            ' Zero counts are skipped, so counts {3, 0, 2} give two rows and a total of 5.
            For i = 0 To sHTypes.GetUpperBound(0)
                If iCounts(i) > 0 Then
                    lvwItm = New ListViewItem(sHTypes(i))
                    lvwItm.SubItems.Add(CType(iCounts(i), String))
                    lvwReport.Items.Add(lvwItm)
                    total += iCounts(i)
                End If
            Next
        End If

        lvwReport.Sorting = SortOrder.Ascending

        If total > 1 Then
            lblTotal.Text = CType(total, String) & " records found."
        ElseIf total = 1 Then
            lblTotal.Text = "1 record found."
        Else
            lblTotal.Text = "No record found."
        End If

    End Sub

    Private Sub frmReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
