' A status label hosted on a DotNetBar toolbar that shows connection, registration and
' software-update state through its text and colours, and offers a dropdown of per-form result
' entries and update notices. Callers set CurrentSoftStatus and CurrentStatus, whose setter
' redraws through GenerateLabel; they add results with AddNotificationItem and clear them with
' Reset. GenerateLabel reads the dropdown's contents, so results added afterwards do not change
' the label until it runs again. AddNotificationItem, Reset and GenerateLabel marshal themselves
' onto the UI thread with Invoke. Menu choices reach the host only as the three public events.
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls

Public Class NewNotifier
    Inherits Label
    ''' <summary>
    ''' Holds the left-click entries; its item count decides both what a click does and which label
    ''' GenerateLabel picks.
    ''' </summary>
    Friend WithEvents mnuResultsDropdown As ContextMenuStrip
    Friend WithEvents mnuRightClick As ContextMenuStrip
    Friend WithEvents mnuRefresh As ToolStripMenuItem
    Friend WithEvents mnuOpen As ToolStripMenuItem
    ''' <summary>
    ''' The host toolbar, used to place the dropdown on screen.
    ''' </summary>
    Property Bar As Bar
    Public Event NotificationItemClicked(rn As ResultNotification)
    Public Event SoftwareUpdateItemClicked()
    Public Event RefreshMenuClicked()
    Private count As Integer

    ''' <summary>
    ''' The label adds itself to the bar inside a ControlContainerItem, and its starting look
    ''' matches the NotConnected state, which is also the default value of _CurrentStatus.
    ''' </summary>
    Public Sub New(bar As Bar)
        Me.Bar = bar
        Dim icontainer As New DevComponents.DotNetBar.ControlContainerItem
        icontainer.Control = Me
        icontainer.BeginGroup = True
        icontainer.Name = "AWFV2"
        Me.Bar.Items.Add(icontainer)
        Me.BackColor = Color.Red
        Me.ForeColor = Color.White
        Me.Text = "Not Connected"
        Me.Width = 150
        Me.TextAlign = ContentAlignment.MiddleCenter
        Me.BorderStyle = BorderStyle.FixedSingle

        mnuResultsDropdown = New ContextMenuStrip
        mnuRightClick = New ContextMenuStrip
        mnuRefresh = New ToolStripMenuItem
        mnuRefresh.Name = "mnuRefresh"
        mnuRefresh.Size = New System.Drawing.Size(113, 22)
        mnuRefresh.Text = "Refresh"

        mnuOpen = New ToolStripMenuItem
        mnuOpen.Name = "mnuOpen"
        mnuOpen.Size = New System.Drawing.Size(113, 22)
        mnuOpen.Text = "Open..."

        mnuRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {mnuRefresh, mnuOpen})
        mnuRightClick.Name = "ContextMenuStrip1"
        mnuRightClick.Size = New System.Drawing.Size(114, 26)
        ' The right-click menu is attached as the control's ContextMenuStrip so Windows Forms
        ' shows it itself; the results dropdown is shown by hand in the click handler.
        Me.ContextMenuStrip = mnuRightClick

        mnuResultsDropdown.Name = "mnuResultsDropdown"
        mnuResultsDropdown.ShowImageMargin = False
        mnuResultsDropdown.Size = New System.Drawing.Size(128, 26)
    End Sub

    Private Sub NewNotifier_Click(sender As Object, e As EventArgs) Handles Me.Click
        If mnuResultsDropdown.Items.Count > 0 Then
            ' The location is mapped to screen coordinates through the bar, and adding the bar's
            ' height drops the menu just below the bar.
            Dim pnt As Point = Bar.PointToScreen(Me.Location)

            pnt.Y += Bar.Height
            mnuResultsDropdown.Show(pnt)

        ElseIf Me.Text = "Unregistered" Then
            Using frm As New frmMain()
                frm.ShowDialog()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Results are split as follows: no relation, or an empty ParentResultID, means importable; a
    ''' ParentResultID with an empty ClientDBParentID means deferred; both filled means importable.
    ''' For example, three results where one has ParentResultID "p1" and ClientDBParentID "" give "2
    ''' Form Results" and a disabled "1 Form Result (Can't import now)".
    ''' </summary>
    Public Sub AddNotificationItem(rn As ResultNotification)
        If InvokeRequired Then
            Invoke(New MethodInvoker(Sub() AddNotificationItem(rn)))
            Return
        End If
        If rn.lstResults Is Nothing Then
            Exit Sub
        End If

        Dim lstResults As New List(Of AutoForms.FormResult)
        Dim lstRelationalResults As New List(Of AutoForms.FormResult)
        For Each fr In rn.lstResults
            If fr.RelationToParent Is Nothing Then
                lstResults.Add(fr)
            ElseIf Not fr.RelationToParent.ParentResultID = String.Empty Then
                If fr.RelationToParent.ClientDBParentID = String.Empty Then
                    lstRelationalResults.Add(fr)
                Else
                    lstResults.Add(fr)
                End If

            Else
                lstResults.Add(fr)
            End If

        Next

        ' The caption comes from rn.Label, whose count includes the deferred results.
        Dim itm = mnuResultsDropdown.Items.Add(rn.Label)
        DirectCast(DirectCast(itm, ToolStripMenuItem).DropDown, ToolStripDropDownMenu).ShowImageMargin = False
        If lstResults.Count > 0 Then
            ' {0} is the count, {1} is the plural suffix, and {2} reads "Validation" for any type
            ' other than Result.
            Dim subItem As ToolStripMenuItem = DirectCast(itm, ToolStripMenuItem).DropDownItems.Add(String.Format("{0} {2} Result{1}", lstResults.Count, IIf(lstResults.Count > 1, "s", ""), If(rn.Type = ResultNotification.ResultNotificationType.Result, "Form", "Validation")))
            ' Only the importable subset travels with the sub-item, so the click event never
            ' carries deferred results.
            Dim nr = New ResultNotification(rn.Form, lstResults, rn.Type)
            subItem.Tag = nr
            AddHandler subItem.Click, AddressOf ResultNotification_Click
        End If

        If lstRelationalResults.Count > 0 Then
            Dim subItem As ToolStripMenuItem = DirectCast(itm, ToolStripMenuItem).DropDownItems.Add(String.Format("{0} {2} Result{1} (Can't import now)", lstRelationalResults.Count, IIf(lstRelationalResults.Count > 1, "s", ""), If(rn.Type = ResultNotification.ResultNotificationType.Result, "Form", "Validation")))
            ' The deferred entry has no Tag and no handler, so it is information only.
            subItem.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' A critical update clears every result so it stands alone, while a recommended update is
    ''' appended in bold. The SoftStatus Tag is what isDropdownItemSoftUpdate and GenerateLabel look
    ''' for, and every item routes to SoftwareUpdateItemClicked without saying which kind it was.
    ''' </summary>
    Public Sub AddSoftwareUpdateItem(CurrentSoftStatus As SoftStatus)

        Dim itm As ToolStripMenuItem = Nothing
        If CurrentSoftStatus = SoftStatus.CriticalUpdate Then
            mnuResultsDropdown.Items.Clear()
            itm = mnuResultsDropdown.Items.Add("Click for information")
            itm.Tag = CurrentSoftStatus
        Else
            itm = mnuResultsDropdown.Items.Add("Recommended update available")
            itm.Font = New Font(mnuResultsDropdown.Font, FontStyle.Bold)
            itm.Tag = CurrentSoftStatus
        End If
        AddHandler itm.Click, AddressOf mnuUpdate_Click
    End Sub

    ''' <summary>
    ''' Only the dropdown is emptied; the label keeps its text until GenerateLabel runs again.
    ''' </summary>
    Public Sub Reset()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf Reset))
            Return
        End If
        mnuResultsDropdown.Items.Clear()
        mnuResultsDropdown.Refresh()
    End Sub
    Private _CurrentStatus As Status
    Public Property CurrentStatus As Status
        Get
            Return _CurrentStatus
        End Get
        Set(value As Status)
            _CurrentStatus = value
            ' The setter redraws even when the value is unchanged.
            GenerateLabel()
        End Set
    End Property

    ''' <summary>
    ''' Setting this alone does not redraw the label.
    ''' </summary>
    Property CurrentSoftStatus As SoftStatus

    Public Sub GenerateLabel()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf GenerateLabel))
            Return
        End If
        Me.Text = ""
        ' A critical update overrides every Status, and each call rebuilds the dropdown as that
        ' single item.
        If CurrentSoftStatus = SoftStatus.CriticalUpdate Then
            Me.Text = "Critical Update Required"
            Me.BackColor = Color.Red
            Me.ForeColor = Color.White
            AddSoftwareUpdateItem(SoftStatus.CriticalUpdate)
        ElseIf CurrentStatus = Status.NotConnected Then
            Me.Text = "Not Connected"
            Me.BackColor = Color.Red
            Me.ForeColor = Color.White

        ElseIf CurrentStatus = Status.ValidUserConnected Then
            ' If the only item is an update notice, the label shows yellow; otherwise it shows
            ' green, and the Any check keeps the recommended notice from being added twice.
            If mnuResultsDropdown.Items.Count > 0 Then
                If Not isDropdownItemSoftUpdate() Then
                    Me.Text = "New Data"
                    Me.BackColor = Color.Green
                    Me.ForeColor = Color.White
                    If CurrentSoftStatus = SoftStatus.RecommendedUpdate AndAlso Not mnuResultsDropdown.Items.Cast(Of ToolStripItem)().Any(Function(i) TypeOf i.Tag Is SoftStatus) Then
                        AddSoftwareUpdateItem(SoftStatus.RecommendedUpdate)
                    End If
                Else
                    Me.Text = "Update available"
                    Me.BackColor = Color.Yellow
                    Me.ForeColor = Color.Black
                End If
            Else
                ' A critical update was handled above, so only None and RecommendedUpdate can
                ' reach here.
                If CurrentSoftStatus = SoftStatus.None Then
                    Me.Text = "No New Data"
                    Me.BackColor = Color.White
                    Me.ForeColor = Color.Black
                ElseIf CurrentSoftStatus = SoftStatus.RecommendedUpdate Then
                    Me.Text = "Update available"
                    Me.BackColor = Color.Yellow
                    Me.ForeColor = Color.Black
                    ' Adding the item here means the next call finds exactly one update item and
                    ' takes the yellow branch above.
                    AddSoftwareUpdateItem(SoftStatus.RecommendedUpdate)
                End If

            End If

        ElseIf CurrentStatus = Status.Unregistered Then
            Me.Text = "Unregistered"
            Me.BackColor = Color.Red
            Me.ForeColor = Color.White
        End If
    End Sub
    Private Function isDropdownItemSoftUpdate() As Boolean
        ' This is true only when exactly one item exists and its Tag is a SoftStatus.
        Return mnuResultsDropdown.Items.Count = 1 AndAlso mnuResultsDropdown.Items(0).Tag IsNot Nothing AndAlso TypeOf mnuResultsDropdown.Items(0).Tag Is SoftStatus
    End Function
    Private Sub ResultNotification_Click(sender As Object, e As EventArgs)
        ' Tag is read late-bound, and TryCast yields Nothing for any other Tag.
        Dim rn = TryCast(sender.tag, ResultNotification)
        If rn IsNot Nothing Then
            RaiseEvent NotificationItemClicked(rn)
        End If
    End Sub

    Private Sub mnuUpdate_Click(sender As Object, e As EventArgs)
        RaiseEvent SoftwareUpdateItemClicked()
    End Sub
    Private Sub mnuRefresh_Click(sender As Object, e As EventArgs) Handles mnuRefresh.Click
        RaiseEvent RefreshMenuClicked()
    End Sub

    Private Sub mnuOpen_Click(sender As Object, e As EventArgs) Handles mnuOpen.Click
        Using frm As New frmMain()
            frm.ShowDialog()
        End Using
        ' This runs only after the modal form closes.
        Plugin.CheckServer()
    End Sub
    Enum NotificationItemType
        Result
        Validation
    End Enum

    ''' <summary>
    ''' Windows Forms raises Click before DoubleClick, so the click handler runs first.
    ''' </summary>
    Private Sub NewNotifier_DoubleClick(sender As Object, e As EventArgs) Handles MyBase.DoubleClick
        mnuOpen_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' GenerateLabel produces text only for the first three values.
    ''' </summary>
    Enum Status
        NotConnected
        ValidUserConnected
        Unregistered
        CriticalSoftUpdate
        ImportantSoftUpdate
    End Enum

    ''' <summary>
    ''' These values are stored as menu item Tags to mark update entries.
    ''' </summary>
    Enum SoftStatus
        None
        RecommendedUpdate
        CriticalUpdate
    End Enum
End Class
