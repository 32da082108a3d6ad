' Lets the user pick which layout labels get a field tooltip. On load, a layout scan supplies the
' labels and each one is pre-checked when the tooltip manager already holds a tooltip under its
' text. OK reconciles the checks with the manager, then saves the manager to the current view's
' database preferences. The menus open preferences, where a changed data location reloads the
' list, as well as the PDF manual and an about and registration dialog.
Imports System.Windows.Forms
Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Dim sCurrentTooltipText As String = String.Empty
    Dim lScan As LayoutScan
    ''' <summary>
    ''' Snapshot of the manager's tooltip names, taken in PopulateList. btnOK_Click checks it to
    ''' avoid adding duplicates, while removal asks the manager directly.
    ''' </summary>
    Dim NamesOfLabelsWithTT As ArrayList

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The scan is built once here, so each later PopulateList call reuses the same labels and
        ' only rereads the tooltip names.
        lScan = New LayoutScan(Plugin.ACTAPP)
        PopulateList()
    End Sub

    Private Sub PopulateList()
        chkLabelList.Items.Clear()
        NamesOfLabelsWithTT = Plugin.FieldTooltipMgr.GetAllNames
        Dim LabelList As ArrayList = lScan.AllFoundLabels
        chkLabelList.DisplayMember = "Text"
        Dim i As Integer
        For i = 0 To LabelList.Count - 1
            ' Labels are matched to tooltips by Text alone, so two labels with the same text share
            ' one checked state and one tooltip.
            chkLabelList.Items.Add(LabelList(i), NamesOfLabelsWithTT.Contains(LabelList(i).Text))
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer
        For i = 0 To chkLabelList.Items.Count - 1
            Dim tt As FieldTooltip
            ' A checked label that already had a tooltip is left alone, which keeps that tooltip's
            ' existing content. Only newly checked labels get a fresh FieldTooltip.
            If chkLabelList.CheckedIndices.Contains(i) Then
                If Not NamesOfLabelsWithTT.Contains(chkLabelList.Items(i).text) Then
                    tt = New FieldTooltip(chkLabelList.Items(i).text)
                    Plugin.FieldTooltipMgr.AddTooltip(tt)
                End If
            Else
                If Not Plugin.FieldTooltipMgr.GetTooltip(chkLabelList.Items(i).text) Is Nothing Then
                    Plugin.FieldTooltipMgr.RemoveTooltip(chkLabelList.Items(i).text)
                End If
            End If
        Next
        ' Saving runs even when nothing changed. A failed save only warns and the form still
        ' closes, so the changes remain in memory only.
        If Not FieldTooltipManager.Save(Plugin.FieldTooltipMgr, Plugin.CurrentDBPrefs(Plugin.CurrentView)) Then MessageBox.Show("Unable to save the changes!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub mnuPref_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPref.Click
        ' The currently checked items are handed over, and the list is reloaded only if the dialog
        ' reports a changed location.
        Dim frm As New frmPreferences("Preferences", Me.Icon, chkLabelList.CheckedItems)
        If frm.ShowDialog = DialogResult.OK Then
            If frm.CurrentLocationHasChanged Then
                PopulateList()
                MessageBox.Show("The change of Data file will not be affect your layouts until you restart ACT!", Plugin.cAppName, MessageBoxButtons.OK)
            End If
        End If
    End Sub

    Private Sub mnuManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuManual.Click
        Try
            Process.Start(Plugin.cAppPath & "\Manual_FieldTooltips2006.pdf")
        Catch ex As Exception
            MessageBox.Show( _
            "Either you don't have Acrobat Reader installed on your machine or the User's manual is missing.", _
            Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim IsReg As Boolean = Plugin.ExpReg.Registered
        Dim about As New FormAboutReg(Plugin.cAppName, Plugin.cAppVersion, Plugin.ExpReg)
        If about.ShowDialog() = DialogResult.OK Then
            ' IsReg is read before the dialog opens, so the congratulation and registry write
            ' happen only when the dialog turns an unregistered state into a registered one.
            If Not IsReg Then
                If Plugin.ExpReg.Registered Then
                    MessageBox.Show( _
            "Congratulations. You are now fully registered." & ChrW(13) & ChrW(10) & _
            "Please restart the program and enjoy it!")
                    Module1.Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Registration")
                    ' The username is stored as the value name and the registration code as its
                    ' data.
                    Module1.Key.SetValue(Plugin.ExpReg.Username, Plugin.ExpReg.RegCode)
                Else ' not valid
                    MessageBox.Show( _
                    "Sorry. This is not a valid registration code!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Sub

    Private Sub btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click
        Dim i As Integer
        For i = 0 To chkLabelList.Items.Count - 1
            chkLabelList.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub btnUncheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUncheckAll.Click
        Dim i As Integer
        ' The loop count is fixed at the number of checked items at the start. Each pass unchecks
        ' whatever is now first in the shrinking CheckedIndices, so every item ends unchecked.
        For i = 0 To chkLabelList.CheckedIndices.Count - 1
            chkLabelList.SetItemChecked(chkLabelList.CheckedIndices(0), False)
        Next
    End Sub

    Private Enum SaveStatus As Integer
        NotKnown = 0
        Save = 1
        NotSave = 2
    End Enum
End Class
