Option Explicit On 

Imports System.Reflection

Public Class LayoutScan

#Region "Definitions"
    Private _ACTAPP As Act.UI.ActApplication

    Friend Shared WithEvents ToolTip1 As New System.Windows.Forms.ToolTip
    Friend Shared WithEvents NewLabel As clsLabelWithTT
#End Region

#Region "Constructor"
    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP
    End Sub
#End Region

#Region "Public voids"

    Public Function AllFoundLabels() As ArrayList
        Return ScanForAllLabels()
    End Function

    Public Function AllLabelsWithTT(ByVal NamesOfLabelsWithTooltips As ArrayList) As ArrayList
        Return ScanForLabelsWithTT(NamesOfLabelsWithTooltips)
    End Function
#End Region

#Region "Private voids"

    ' Scan for all Labels
    Private Function ScanForAllLabels() As ArrayList
        Dim arrControl As New ArrayList
        ScanContainer(_ACTAPP.CurrentView, arrControl, New ArrayList, Nothing, False)
        Return arrControl
    End Function

    ' Scan for Label with Tooltip
    Private Function ScanForLabelsWithTT(ByVal NamesOfLabelsWithTooltips As ArrayList) As ArrayList
        Dim arrControl As New ArrayList
        ScanContainer(_ACTAPP.CurrentView, arrControl, New ArrayList, NamesOfLabelsWithTooltips, True)
        Return arrControl
    End Function

    Private Sub ScanContainer(ByVal Ctrl As Control, ByRef arrControl As ArrayList, ByVal arrText As ArrayList, ByVal NamesOfLabelsWithTooltips As ArrayList, ByVal OnlyWithTooltips As Boolean)
        Dim objChildCtrl As Control
        Dim isScanTooltips As Boolean = True

        For Each objChildCtrl In Ctrl.Controls
            If objChildCtrl.Controls.Count = 0 Then

                ' See if control is a Label
                If objChildCtrl.GetType.ToString = "Act.UI.Designer.Controls.Label" Then

                    ' If OnlyWithTooltips = False then this means we are searchinf for all labels
                    If OnlyWithTooltips = False Then
                        ' Found a match, see if it's already one of the child controls in this ArrayList
                        If objChildCtrl.Text <> String.Empty Then

                            If objChildCtrl.Text.ToLower.IndexOf("tc/") <> 0 AndAlso objChildCtrl.Text.ToLower.IndexOf("gl/") <> 0 Then
                                If Not arrText.Contains(objChildCtrl.Text) Then
                                    ' Add match to array
                                    arrControl.Add(objChildCtrl)
                                    arrText.Add(objChildCtrl.Text)
                                End If
                            End If

                        End If
                    Else
                        ' OnlyWithTooltips = True so we are looking for Labels with Tooltip
                        If OnlyWithTooltips = isScanTooltips Then
                            If NamesOfLabelsWithTooltips.Contains(objChildCtrl.Text) Then
                                arrControl.Add(objChildCtrl)
                            End If
                        End If

                    End If
                End If
            Else
                ' This control contains other controls, so recurse
                ScanContainer(objChildCtrl, arrControl, arrText, NamesOfLabelsWithTooltips, OnlyWithTooltips)
            End If
        Next objChildCtrl
    End Sub

    Public Sub ResetLayout()
        ScanAndHideLabelsWithTT(_ACTAPP.CurrentView)
    End Sub

    Private Sub ScanAndHideLabelsWithTT(ByVal Ctrl As Control)
        Dim objChildCtrl As Control

        For i As Integer = Ctrl.Controls.Count - 1 To 0 Step -1
            objChildCtrl = Ctrl.Controls(i)
            If objChildCtrl.Controls.Count = 0 Then

                ' See if control is a Label
                If TypeOf objChildCtrl Is clsLabelWithTT Then RemoveLabelWithTT(CType(objChildCtrl, clsLabelWithTT))
            Else
                ScanAndHideLabelsWithTT(objChildCtrl)
            End If
        Next i
    End Sub

    Private Sub RemoveLabelWithTT(ByVal Label As clsLabelWithTT)
        Label.Visible = False
        RemoveHandler Label.MouseHover, AddressOf LayoutScan.MouseHover
        RemoveHandler Label.Click, AddressOf LayoutScan.Clicked
        ToolTip1.SetToolTip(Label, Nothing)
        If Not Label.Parent Is Nothing Then Label.Parent.Controls.Remove(Label)
        If Not Label.Image Is Nothing Then Label.Image.Dispose()
        Label.Dispose()
    End Sub
#End Region

#Region "Public voids"
    Public Function GetLabel(ByVal LabelText As String) As Object
        Dim arrControl As ArrayList = AllFoundLabels()
        Dim i As Integer

        For i = 0 To arrControl.Count - 1
            If arrControl(i).Text = LabelText Then
                Return arrControl(i)
            End If
        Next
    End Function

    'Convert a label control to a clsLabelwithtooltip control. This means creating a new label and add some 
    'extra functionality. The original label will be hidden and the new label will be arranged above the original label.
    Public Shared Sub ConvertToLabelWithTooltip(ByVal Label As Object, ByVal Prefs As clsPreferences)
        Dim RefControl As Object = Prefs.ReferenceLabelControl

        If RefControl Is Nothing Then RefControl = Label

        NewLabel = New clsLabelWithTT(Label)

        'Settings the new label to have the same properties like the original label
        NewLabel.Tag = Label
        NewLabel.BackColor = RefControl.BackColor
        NewLabel.BorderStyle = RefControl.BorderStyle
        NewLabel.Font = RefControl.Font
        NewLabel.ForeColor = RefControl.ForeColor
        NewLabel.TextAlign = RefControl.TextAlign
        NewLabel.AutoSize = RefControl.AutoSize
        NewLabel.Dock = RefControl.Dock
        NewLabel.FlatStyle = RefControl.FlatStyle
        NewLabel.Text = Label.Text
        NewLabel.Tag = Label.text
        NewLabel.Location = Label.Location
        NewLabel.Size = Label.Size

        If Prefs.UseIcon = True Then
            NewLabel.Image = Image.FromStream(Assembly.GetExecutingAssembly().GetManifestResourceStream("Fenmelix.FieldTooltips.help.gif"))

            Dim TC As Object = RefControl.TextAlign
            Select Case TC
                Case Drawing.ContentAlignment.BottomLeft, Drawing.ContentAlignment.MiddleLeft, Drawing.ContentAlignment.TopLeft, Drawing.ContentAlignment.BottomCenter, Drawing.ContentAlignment.MiddleCenter, Drawing.ContentAlignment.TopCenter
                    NewLabel.ImageAlign = Drawing.ContentAlignment.MiddleRight

                Case Else
                    NewLabel.ImageAlign = Drawing.ContentAlignment.MiddleLeft

            End Select

        End If

        NewLabel.Visible = True

        'If current user is administator change the mouse curser to "Hand" to show the user the label is "clickable"...
        If CanBeEdited() Then NewLabel.Cursor = Cursors.Hand

        'Try to retrieve field Tooltip
        Dim ttFromFieldTooltip As FieldTooltip = Plugin.FieldTooltipMgr.GetTooltip(Label.Text)
        If Not ttFromFieldTooltip Is Nothing Then
            NewLabel.Tooltip = ttFromFieldTooltip.Text
            If NewLabel.Tooltip = String.Empty Then NewLabel.Tooltip = FieldTooltip.cEmpty
            ToolTip1.SetToolTip(NewLabel, NewLabel.Tooltip)
        End If

        'Add the new label to parent container and bring it in front of the original label, 
        'if you bring it to front an icon will be placed.
        Label.Parent.Controls.Add(NewLabel)
        NewLabel.BringToFront()

        'Add eventhandlers
        AddHandler NewLabel.MouseHover, AddressOf LayoutScan.MouseHover
        AddHandler NewLabel.Click, AddressOf LayoutScan.Clicked
    End Sub

    ' When mouse hover...
    Public Shared Sub MouseHover(ByVal sender As Object, ByVal e As EventArgs)
        Dim Label As clsLabelWithTT

        If TypeOf sender Is clsLabelWithTT Then
            Label = sender
            ToolTip1.AutoPopDelay = 10000
            ToolTip1.SetToolTip(Label, Label.Tooltip)
        End If
    End Sub

    ' When label is clicked...
    Public Shared Sub Clicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim Label As clsLabelWithTT

        If TypeOf sender Is clsLabelWithTT Then
            Label = sender
            ShowTTWindow(Label)
        End If
    End Sub

    Private Shared Function CanBeEdited() As Boolean
        If Plugin.Preferences.RestrictedToAdmin Then
            Return clsUserRoles.isAdministrator(Plugin.ACTAPP)
        Else
            Return True
        End If
    End Function

    Private Shared Sub ShowTTWindow(ByVal Label As clsLabelWithTT)
        Dim TT As frmTT

        'Checks if TT window is allready open and closes the window if any...
        If Not Plugin.CurrentlyOpenTooltipForm Is Nothing Then
            Dim StoredLabelName As String = Plugin.CurrentlyOpenTooltipForm.Text
            Plugin.CurrentlyOpenTooltipForm.Close()

            'If TT window was clicked a second time on the same label, then just close.
            'Otherwise show the window...
            If StoredLabelName = Label.LabelBehind.Text Then
                Plugin.CurrentlyOpenTooltipForm = Nothing
                Exit Sub
            End If
        End If

        TT = New frmTT(Label, ToolTip1)
        TT.Show()
        Plugin.CurrentlyOpenTooltipForm = TT
    End Sub
#End Region

End Class ' End class LayoutScan

Public Class clsLabelWithTT
    Inherits Label

    Private _Tooltip As String
    Private _LabelBehind As Control

    Public Sub New(ByVal LabelBehind As Control)
        _LabelBehind = LabelBehind
    End Sub

    Public ReadOnly Property LabelBehind() As Control
        Get
            Return _LabelBehind
        End Get
    End Property

    Public Property Tooltip() As String
        Get
            Return _Tooltip
        End Get
        Set(ByVal Value As String)
            _Tooltip = Value
        End Set
    End Property
End Class
