''' <summary>
''' Lets the user pick which attachment file extensions are allowed, starting from a comma-separated
''' list passed to the constructor and producing a new comma-separated list in ReturnedTypes. On
''' load the known groups are added to the list view. Any group found whole in the incoming list is
''' checked and stripped out, and the leftover extensions fill the manual text box. On OK the
''' checked groups' text and the manual entries are joined into ReturnedTypes and the dialog returns
''' OK. Cancel leaves ReturnedTypes unset.
''' </summary>
Public Class frmAttachmentFileTypes

    ''' <summary>
    ''' Incoming list, read only during Load.
    ''' </summary>
    Private _curFileTypes As String
    ''' <summary>
    ''' Assigned only when OK succeeds, so callers should read it only after an OK result.
    ''' </summary>
    Friend ReturnedTypes As String

    ''' <summary>
    ''' Kept as fields so Load can check items directly; they are Nothing until LoadKnownFormats
    ''' runs.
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
    ''' Each constant is both the item text and the token searched for. A multi-extension group must
    ''' appear in the incoming list in exactly this order, e.g. "JPEG,JPG".
    ''' </summary>
    Const BMP As String = "BMP"
    Const GIF As String = "GIF"
    Const JPEG As String = "JPEG,JPG"
    Const PNG As String = "PNG"
    Const DOC As String = "DOC,DOCX"
    Const PPT As String = "PPT,PPS,PPTX"
    Const XLS As String = "XLS,XLSX"
    Const PDF As String = "PDF"
    Const ZIP As String = "ZIP"

    Public Sub New(ByVal curFileTypes As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _curFileTypes = curFileTypes
    End Sub

    Private Sub frmAttachmentFileTypes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadKnownFormats()

        If _curFileTypes <> String.Empty Then
            Dim workingTypes As String = _curFileTypes.ToUpper
            ' Detection tests the uppercased original rather than workingTypes, so each test is
            ' unaffected by earlier removals.
            If HasGroup(_curFileTypes.ToUpper, BMP) Then
                liBMP.Checked = True
                workingTypes = RemoveGroup(workingTypes, BMP)
            End If
            If HasGroup(_curFileTypes.ToUpper, JPEG) Then
                liJPEG.Checked = True
                workingTypes = RemoveGroup(workingTypes, JPEG)
            End If
            If HasGroup(_curFileTypes.ToUpper, GIF) Then
                liGIF.Checked = True
                workingTypes = RemoveGroup(workingTypes, GIF)
            End If
            If HasGroup(_curFileTypes.ToUpper, PNG) Then
                liPNG.Checked = True
                workingTypes = RemoveGroup(workingTypes, PNG)
            End If
            If HasGroup(_curFileTypes.ToUpper, DOC) Then
                liDOC.Checked = True
                workingTypes = RemoveGroup(workingTypes, DOC)
            End If
            If HasGroup(_curFileTypes.ToUpper, PPT) Then
                liPPT.Checked = True
                workingTypes = RemoveGroup(workingTypes, PPT)
            End If
            If HasGroup(_curFileTypes.ToUpper, XLS) Then
                liXLS.Checked = True
                workingTypes = RemoveGroup(workingTypes, XLS)
            End If
            If HasGroup(_curFileTypes.ToUpper, PDF) Then
                liPDF.Checked = True
                workingTypes = RemoveGroup(workingTypes, PDF)
            End If
            If HasGroup(_curFileTypes.ToUpper, ZIP) Then
                liZIP.Checked = True
                workingTypes = RemoveGroup(workingTypes, ZIP)
            End If

            ' After removals the string carries stray commas. For example, "PDF,TXT" becomes
            ' ",,TXT," once PDF is removed; turning commas into spaces and trimming leaves "TXT".
            workingTypes = workingTypes.Replace(",", " ")
            workingTypes = Trim(workingTypes)
            If workingTypes <> String.Empty Then
                Dim modTypes() As String = Split(workingTypes, " ")
                Dim manualTypes As New List(Of String)
                For Each t As String In modTypes
                    manualTypes.Add(Trim(t))
                Next
                If manualTypes.Count > 0 Then
                    txtManualTypes.Text = Join(manualTypes.ToArray, ",")
                End If
            End If
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Normalises manual entry so ".txt, .log" becomes "TXT, LOG". The result is written back
        ' to the box, so the user sees what will be saved.
        txtManualTypes.Text = Trim(txtManualTypes.Text.Replace(".", "").ToUpper)

        If txtManualTypes.Text = String.Empty AndAlso lvw.CheckedItems.Count = 0 Then 'gotta select something
            MessageBox.Show("You need to select at least one type of file!", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim allTypes As New List(Of String)

        'get all the checked types of files
        For Each lvi As ListViewItem In lvw.CheckedItems
            ' Text is the first column, so a checked group contributes all its extensions, e.g.
            ' "DOC,DOCX".
            allTypes.Add(lvi.Text)
        Next

        If txtManualTypes.Text <> String.Empty Then
            'add manually entered ones
            For Each t As String In Split(txtManualTypes.Text, ",")
                ' Trimming removes the spaces users type after commas.
                allTypes.Add(Trim(t))
            Next
        End If

        If allTypes.Count > 0 Then
            ' Example: BMP checked plus manual "TXT" gives "BMP,TXT".
            ReturnedTypes = Join(allTypes.ToArray, ",")
        Else
            MessageBox.Show("You need to select at least one type of file!", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Wrapping both strings in commas lets only whole tokens match. So "PNG" is not found in
    ''' "XPNG", and "JPEG,JPG" is not found when only "JPG" is present.
    ''' </summary>
    Private Function HasGroup(ByVal types As String, ByVal group As String) As Boolean
        Return ("," & types & ",").Contains("," & group & ",")
    End Function

    Private Function RemoveGroup(ByVal types As String, ByVal group As String) As String
        ' The result keeps the added leading and trailing commas; Load removes them when it
        ' converts commas to spaces.
        Return ("," & types & ",").Replace("," & group & ",", ",")
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult closes the modal dialog without touching ReturnedTypes.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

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

        ' The order of adding sets the order shown in the list view.
        lvw.Items.Add(liBMP)
        lvw.Items.Add(liGIF)
        lvw.Items.Add(liJPEG)
        lvw.Items.Add(liPNG)
        lvw.Items.Add(liDOC)
        lvw.Items.Add(liPPT)
        lvw.Items.Add(liXLS)
        lvw.Items.Add(liPDF)
        lvw.Items.Add(liZIP)
    End Sub

End Class
