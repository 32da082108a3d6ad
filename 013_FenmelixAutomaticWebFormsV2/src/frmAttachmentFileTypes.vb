' Lets the user pick the allowed attachment file types, as a comma-separated list of upper-case
' extensions, from nine known groups plus a free-text box. The constructor stores the incoming
' list. On load, the known groups are added as list items, groups found in that list are ticked,
' and the leftover extensions go into the text box. OK merges the ticked groups and the typed
' extensions into ReturnedTypes and closes with OK, while Cancel closes without setting it.
Option Explicit On
Option Strict On

Public Class frmAttachmentFileTypes

    ''' <summary>
    ''' The given list is only stored here; it is parsed in the Load handler, once the list view
    ''' holds its items.
    ''' </summary>
    Public Sub New(ByVal curFileTypes As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me._curFileTypes = curFileTypes

    End Sub

    Private _curFileTypes As String
    ''' <summary>
    ''' Comma-joined result, for example "BMP,DOC,DOCX,TXT" when BMP and DOC are ticked and TXT is
    ''' typed; it is set only in btnOK_Click, just before the dialog closes with OK.
    ''' </summary>
    Friend ReturnedTypes As String

    ''' <summary>
    ''' Kept as fields so Load can tick the matching item directly; they stay Nothing until
    ''' LoadKnownFormats runs.
    ''' </summary>
    Private liBMP As ListViewItem
    Private liGIF As ListViewItem
    Private liJPEG As ListViewItem
    Private liPNG As ListViewItem
    Private liDOC As ListViewItem
    Private liPPT As ListViewItem
    Private liXLS As ListViewItem
    Private liPDF As ListViewItem
    Private liZIP As ListViewItem

    ''' <summary>
    ''' Each constant is both the item's visible text and the group that is matched and returned; a
    ''' multi-extension group counts only as a whole, so an incoming "JPEG,JPG" ticks JPEG but a
    ''' lone "JPG" stays in the text box.
    ''' </summary>
    Private Const BMP As String = "BMP"
    Private Const GIF As String = "GIF"
    Private Const JPEG As String = "JPEG,JPG"
    Private Const PNG As String = "PNG"
    Private Const DOC As String = "DOC,DOCX"
    Private Const PPT As String = "PPT,PPS,PPTX"
    Private Const XLS As String = "XLS,XLSX"
    Private Const PDF As String = "PDF"
    Private Const ZIP As String = "ZIP"

    Private Sub frmAttachmentFileTypes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.LoadKnownFormats()

        ' An empty list leaves every item unticked and the text box untouched; otherwise matching
        ' ignores case because the list is upper-cased first.
        If Me._curFileTypes <> String.Empty Then
            Dim PartiallyClear As String = Me._curFileTypes.ToUpper()
            ' Each test reads the original list, while removals build up in PartiallyClear. So
            ' "BMP,PDF,TXT" ticks BMP and PDF and leaves ",,TXT,,", which becomes "TXT" after the
            ' commas are turned into spaces and the result is trimmed.
            If HasGroup(Me._curFileTypes.ToUpper(), BMP) Then Me.liBMP.Checked = True : PartiallyClear = RemoveGroup(PartiallyClear, BMP)
            If HasGroup(Me._curFileTypes.ToUpper(), JPEG) Then Me.liJPEG.Checked = True : PartiallyClear = RemoveGroup(PartiallyClear, JPEG)
            If HasGroup(Me._curFileTypes.ToUpper(), GIF) Then Me.liGIF.Checked = True : PartiallyClear = RemoveGroup(PartiallyClear, GIF)
            If HasGroup(Me._curFileTypes.ToUpper(), PNG) Then Me.liPNG.Checked = True : PartiallyClear = RemoveGroup(PartiallyClear, PNG)
            If HasGroup(Me._curFileTypes.ToUpper(), DOC) Then Me.liDOC.Checked = True : PartiallyClear = RemoveGroup(PartiallyClear, DOC)
            If HasGroup(Me._curFileTypes.ToUpper(), PPT) Then Me.liPPT.Checked = True : PartiallyClear = RemoveGroup(PartiallyClear, PPT)
            If HasGroup(Me._curFileTypes.ToUpper(), XLS) Then Me.liXLS.Checked = True : PartiallyClear = RemoveGroup(PartiallyClear, XLS)
            If HasGroup(Me._curFileTypes.ToUpper(), PDF) Then Me.liPDF.Checked = True : PartiallyClear = RemoveGroup(PartiallyClear, PDF)
            If HasGroup(Me._curFileTypes.ToUpper(), ZIP) Then Me.liZIP.Checked = True : PartiallyClear = RemoveGroup(PartiallyClear, ZIP)

            ' Turning the commas into spaces lets Trim and the space split below drop the leading,
            ' trailing and doubled separators that RemoveGroup leaves behind.
            PartiallyClear = PartiallyClear.Replace(",", " ")
            PartiallyClear = Trim(PartiallyClear)

            If PartiallyClear <> String.Empty Then
                Dim Parts As String() = PartiallyClear.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim fileTypes As New List(Of String)
                For Each Part In Parts : fileTypes.Add(Trim(Part)) : Next

                If fileTypes.Count > 0 Then Me.txtManualTypes.Text = Join(fileTypes.ToArray(), ",")
            End If
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Dots are dropped and case raised, so ".pdf, .txt" becomes "PDF, TXT"; the cleaned text
        ' is written back to the box.
        Me.txtManualTypes.Text = Trim(Me.txtManualTypes.Text.Replace(".", "").ToUpper())

        If Me.txtManualTypes.Text = String.Empty AndAlso Me.lvw.CheckedItems.Count = 0 Then
            MessageBox.Show("You need to select at least one type of file!", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
        Else
            Dim fileTypes As New List(Of String)
            ' Item.Text is the first column, the whole group string, so a ticked DOC adds both DOC
            ' and DOCX once the list is joined.
            For Each Item As ListViewItem In Me.lvw.CheckedItems : fileTypes.Add(Item.Text) : Next

            If Me.txtManualTypes.Text <> String.Empty Then
                ' Each typed part is trimmed, so "PDF, TXT" yields PDF and TXT; extensions that
                ' repeat a ticked group are not removed.
                Dim Parts As String() = Split(Me.txtManualTypes.Text, ",")
                For Each Part In Parts : fileTypes.Add(Trim(Part)) : Next
            End If

            If fileTypes.Count > 0 Then
                Me.ReturnedTypes = Join(fileTypes.ToArray(), ",")
            Else
                MessageBox.Show("You need to select at least one type of file!", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
                Exit Sub
            End If

            ' Setting DialogResult closes a form shown with ShowDialog, and the earlier Exit Sub
            ' keeps it open.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Wrapping both sides in commas makes the match whole-entry: "PDF" is found in "PDF,ZIP" but
    ''' not in "XPDF,ZIP", and ", ZIP" with a space does not match ZIP.
    ''' </summary>
    Private Function HasGroup(ByVal types As String, ByVal group As String) As Boolean
        Return ("," & types & ",").Contains("," & group & ",")
    End Function

    ''' <summary>
    ''' Replaces the comma-wrapped group with a single comma, so removing BMP from "BMP,PDF" gives
    ''' ",PDF,"; each call adds another outer pair of commas, which Load strips afterwards.
    ''' </summary>
    Private Function RemoveGroup(ByVal types As String, ByVal group As String) As String
        Return ("," & types & ",").Replace("," & group & ",", ",")
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Creates the nine items with the group in the first column and a description in the second;
    ''' Load calls it before ticking any item.
    ''' </summary>
    Private Sub LoadKnownFormats()
        liBMP = New ListViewItem(New String() {BMP, "Picture or Image"})
        liGIF = New ListViewItem(New String() {GIF, "Picture or Image"})
        liJPEG = New ListViewItem(New String() {JPEG, "Picture or Image"})
        liPNG = New ListViewItem(New String() {PNG, "Picture or Image"})
        liDOC = New ListViewItem(New String() {DOC, "Word Document"})
        liPPT = New ListViewItem(New String() {PPT, "Powerpoint Document"})
        liXLS = New ListViewItem(New String() {XLS, "Excel Document"})
        liPDF = New ListViewItem(New String() {PDF, "Portable Document"})
        liZIP = New ListViewItem(New String() {ZIP, "Compressed File"})

        Me.lvw.Items.Add(Me.liBMP)
        Me.lvw.Items.Add(Me.liGIF)
        Me.lvw.Items.Add(Me.liJPEG)
        Me.lvw.Items.Add(Me.liPNG)
        Me.lvw.Items.Add(Me.liDOC)
        Me.lvw.Items.Add(Me.liPPT)
        Me.lvw.Items.Add(Me.liXLS)
        Me.lvw.Items.Add(Me.liPDF)
        Me.lvw.Items.Add(Me.liZIP)
    End Sub

End Class
