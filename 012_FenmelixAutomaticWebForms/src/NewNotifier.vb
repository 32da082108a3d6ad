' A status label that sits inside a DotNetBar Bar and shows connection and update state through
' its text and colours. It also owns a left-click dropdown of result notifications and
' software-update items. Setting CurrentStatus calls GenerateLabel, which chooses text and colours
' from CurrentSoftStatus, CurrentStatus and what the dropdown currently holds. Items should
' therefore be added before the status is set if the label is to reflect them. Clicks on menu
' items are passed out as events. AddNotificationItem, Reset and GenerateLabel move themselves
' onto the UI thread with Invoke, so they can be called from other threads.
Imports Fenmelix.AutomaticWebForms.AutoForms

Imports DevComponents.DotNetBar

Imports Fenmelix.ACTExpo.Documents

Public Class NewNotifier
    Inherits Label

    ''' <summary>
    ''' Shown below the bar on a left click. It holds one entry per notification plus any update
    ''' items, and GenerateLabel reads its item count and the Tag of its first item.
    ''' </summary>
    Friend WithEvents mnuResultsDropdown As ContextMenuStrip
    ''' <summary>
    ''' Right-click menu holding Refresh and Open.
    ''' </summary>
    Friend WithEvents mnuRightClick As ContextMenuStrip
    Friend WithEvents mnuRefresh As ToolStripMenuItem
    Friend WithEvents mnuOpen As ToolStripMenuItem

    'default status
    Public Enum Status
        NotConnected
        ValidUserConnected
        Unregistered
        CriticalSoftUpdate
        ImportantSoftUpdate
    End Enum
    ''' <summary>
    ''' CriticalUpdate outranks every connection Status in GenerateLabel.
    ''' </summary>
    Public Enum SoftStatus
        None
        RecommendedUpdate
        CriticalUpdate
    End Enum

    ''' <summary>
    ''' Chooses the word "Form" or "Validation" in the dropdown entry captions.
    ''' </summary>
    Public Enum NotificationItemType
        Result
        Validation
    End Enum

    Public Property Bar As Bar

    'events
    Public Event NotificationItemClicked(ByVal rn As ResultNotification)
    Public Event SoftwareUpdateItemClicked()
    Public Event RefreshMenuClicked()

    ''' <summary>
    ''' On the first call, AddSoftwareUpdateItem returns without adding anything, so update items
    ''' appear only from the second call onward.
    ''' </summary>
    Private count As Integer 'temporarily limits submission of software updates
    Private _CurrentStatus As Status
    ''' <summary>
    ''' Each assignment redraws the label, even when the value does not change.
    ''' </summary>
    Property CurrentStatus() As Status
        Get
            Return _CurrentStatus
        End Get
        Set(value As Status)
            _CurrentStatus = value
            GenerateLabel()
        End Set
    End Property
    ''' <summary>
    ''' Setting this does not redraw the label; it takes effect the next time GenerateLabel runs,
    ''' for example when CurrentStatus is assigned.
    ''' </summary>
    Public Property CurrentSoftStatus As SoftStatus

    ''' <summary>
    ''' Wraps the label in a container item and adds it to the bar. The initial look matches the
    ''' default Status value, NotConnected.
    ''' </summary>
    Public Sub New(ByVal bar As Bar)
        Me.Bar = bar
        Dim containerItem As New ControlContainerItem()
        containerItem.Control = Me
        containerItem.BeginGroup = True
        containerItem.Name = "AWF"
        Me.Bar.Items.Add(containerItem)

        Me.BackColor = Color.Red
        Me.ForeColor = Color.White
        Me.Text = "Not Connected"
        Me.Width = 150
        Me.TextAlign = ContentAlignment.MiddleCenter
        Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        Me.mnuResultsDropdown = New System.Windows.Forms.ContextMenuStrip()

        'create the two items for the right click menu
        Me.mnuRightClick = New System.Windows.Forms.ContextMenuStrip()
        '
        'mnuRefresh
        '
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Size = New System.Drawing.Size(113, 22)
        Me.mnuRefresh.Text = "Refresh"
        '
        'mnuOpen
        '
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.Size = New System.Drawing.Size(113, 22)
        Me.mnuOpen.Text = "Open..."

        Me.mnuRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRefresh, Me.mnuOpen})
        Me.mnuRightClick.Name = "ContextMenuStrip1"
        Me.mnuRightClick.Size = New System.Drawing.Size(114, 26)

        ' Assigning ContextMenuStrip makes right-click show Refresh and Open without a handler.
        Me.ContextMenuStrip = mnuRightClick

        Me.mnuResultsDropdown.Name = "mnuResultsDropdown"
        Me.mnuResultsDropdown.ShowImageMargin = False
        Me.mnuResultsDropdown.Size = New System.Drawing.Size(128, 26)
    End Sub

    Private Sub NewNotifier_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        If mnuResultsDropdown.Items.Count > 0 Then
            ' Location is relative to the bar, so it is converted to screen coordinates through
            ' Bar, and adding Bar.Height places the menu just below the bar.
            Dim p As Point = Bar.PointToScreen(Me.Location)
            p.Y += Bar.Height
            mnuResultsDropdown.Show(p)
        Else
            ' This tests the displayed text, so it depends on GenerateLabel producing exactly
            ' "Unregistered".
            If Me.Text = "Unregistered" Then
                'open plugin
                Using f As New frmMain()
                    f.ShowDialog()
                End Using
            End If
        End If
    End Sub

    Public Sub AddNotificationItem(ByVal rn As ResultNotification)
        If InvokeRequired Then
            ' Re-runs the method on the UI thread; the Return stops the body from running a second
            ' time on the calling thread.
            Invoke(New MethodInvoker(Sub() AddNotificationItem(rn)))
            Return
        End If
        ' When the list is Nothing, no dropdown entry is added at all.
        If Not rn.lstResults Is Nothing Then
            'separate list into results that are linked to a parent and those results that aren't
            Dim lstNonLinkedResults As New List(Of FormResult)
            Dim lstParent As New List(Of FormResult)
            For Each res In rn.lstResults
                ' A result with no relation, or with both parent IDs set, counts as importable.
                ' One with a ParentResultID but an empty ClientDBParentID is held back.
                If res.RelationToParent Is Nothing Then
                    'not linked - add directly
                    lstNonLinkedResults.Add(res)
                    Continue For
                ElseIf res.RelationToParent.ParentResultID <> String.Empty AndAlso res.RelationToParent.ClientDBParentID = String.Empty Then
                    'linked to a results whose form hasn't been imported, do not add the result
                    lstParent.Add(res)
                Else
                    'linked directly to to a form already imported -add
                    lstNonLinkedResults.Add(res)
                End If
            Next

            'in the dropdown menu, create a dropdown item. Within the dropdown item, create a button which loads the result form and a button to delete the form.
            Dim mnuItem = CType(mnuResultsDropdown.Items.Add(rn.Label), ToolStripMenuItem)
            ' The header entry is added even when the results list is empty; in that case it has
            ' no sub-items.
            CType(mnuItem.DropDown, ToolStripDropDownMenu).ShowImageMargin = False

            'how many 
            If lstNonLinkedResults.Count > 0 Then
                ' The placeholders fill count, kind, then plural. For example, three results of
                ' type Result give "3 Form Results", and one Validation gives "1 Validation
                ' Result".
                Dim lif = CType(mnuItem.DropDownItems.Add(String.Format("{0} {2} Result{1}", lstNonLinkedResults.Count, IIf(lstNonLinkedResults.Count > 1, "s", ""), If(rn.Type = NotificationItemType.Result, "Form", "Validation"))), ToolStripMenuItem)
                ' The handler receives a new notification holding only the importable results, not
                ' the original rn.
                Dim rn1 As New ResultNotification(rn.Form, lstNonLinkedResults, rn.Type)
                lif.Tag = rn1
                AddHandler lif.Click, AddressOf ResultNotification_Click
            End If
            If lstParent.Count > 0 Then
                Dim lif = CType(mnuItem.DropDownItems.Add(String.Format("{0} {2} Result{1} (Can't import now)", lstParent.Count, IIf(lstParent.Count > 1, "s", ""), If(rn.Type = NotificationItemType.Result, "Form", "Validation"))), ToolStripMenuItem)
                ' Disabled and given no Tag or handler, so this entry never raises an event.
                lif.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The parameter shadows the property of the same name, so only the argument decides which item
    ''' is added. Every call after the first adds one item.
    ''' </summary>
    Public Sub AddSoftwareUpdateItem(ByVal CurrentSoftStatus As SoftStatus)
        count += 1
        If count = 1 Then
            Return 'temp
        End If
        Dim lif As ToolStripMenuItem = Nothing
        If CurrentSoftStatus = SoftStatus.CriticalUpdate Then
            ' A critical update clears any result entries, leaving the update item as the only
            ' entry.
            mnuResultsDropdown.Items.Clear()
            lif = CType(mnuResultsDropdown.Items.Add("Click for information"), ToolStripMenuItem)
            ' A SoftStatus Tag is how GenerateLabel tells an update item apart from a result
            ' entry.
            lif.Tag = CurrentSoftStatus
        Else
            lif = CType(mnuResultsDropdown.Items.Add("Recommended update available"), ToolStripMenuItem)
            lif.Font = New Drawing.Font(mnuResultsDropdown.Font, Drawing.FontStyle.Bold)
            lif.Tag = CurrentSoftStatus
        End If
        AddHandler lif.Click, AddressOf mnuUpdate_Click
    End Sub

    ''' <summary>
    ''' Removes every item, including update items; the label keeps its text until GenerateLabel
    ''' runs again.
    ''' </summary>
    Public Sub Reset()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf Reset))
            Return
        End If
        mnuResultsDropdown.Items.Clear()
        mnuResultsDropdown.Refresh()
    End Sub

    Public Sub GenerateLabel()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf GenerateLabel))
            Return
        End If
        ' Status values that have no branch below, CriticalSoftUpdate and ImportantSoftUpdate,
        ' leave the text empty and the colours unchanged.
        Me.Text = ""

        ' A critical soft status overrides the connection state and adds its update item.
        If Me.CurrentSoftStatus = SoftStatus.CriticalUpdate Then
            Me.Text = "Critical Update Required"
            Me.BackColor = Color.Red
            Me.ForeColor = Color.White
            Me.AddSoftwareUpdateItem(SoftStatus.CriticalUpdate)
            Return
        End If

        'check Status first
        If Me.CurrentStatus = Status.NotConnected Then
            Me.Text = "Not Connected"
            Me.BackColor = Color.Red
            Me.ForeColor = Color.White
            Return
        ElseIf Me.CurrentStatus = Status.ValidUserConnected Then
            'use results dropdown to initiate "New Data"
            If mnuResultsDropdown.Items.Count > 0 Then
                ' A single item tagged with a SoftStatus means the dropdown holds only an update
                ' item, so the label shows "Update available". Any other mix, such as two result
                ' entries or one result entry plus an update item, shows "New Data".
                If mnuResultsDropdown.Items.Count = 1 AndAlso (Not mnuResultsDropdown.Items(0).Tag Is Nothing AndAlso Me.mnuResultsDropdown.Items(0).Tag.GetType Is GetType(SoftStatus)) Then
                    Me.Text = "Update available"
                    Me.BackColor = Color.Yellow
                    Me.ForeColor = Color.Black
                Else
                    Me.Text = "New Data"
                    Me.BackColor = Color.Green
                    Me.ForeColor = Color.White
                    Return
                End If
            Else
                'check softstatus
                If Me.CurrentSoftStatus = SoftStatus.None Then
                    Me.Text = "No New Data"
                    Me.BackColor = Color.White
                    Me.ForeColor = Color.Black
                ElseIf Me.CurrentSoftStatus = SoftStatus.RecommendedUpdate Then
                    Me.Text = "Update available"
                    Me.BackColor = Color.Yellow
                    Me.ForeColor = Color.Black
                    Me.AddSoftwareUpdateItem(SoftStatus.RecommendedUpdate)
                End If
            End If
        ElseIf Me.CurrentStatus = Status.Unregistered Then
            Me.Text = "Unregistered"
            Me.BackColor = Color.Red
            Me.ForeColor = Color.White
        End If
    End Sub

    Private Sub ResultNotification_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Reads Tag through late binding on sender; TryCast yields Nothing for any item whose Tag
        ' is not a ResultNotification, so no event is raised for it.
        Dim rn As ResultNotification = TryCast(sender.tag, ResultNotification)
        If Not rn Is Nothing Then
            RaiseEvent NotificationItemClicked(rn)
        End If
    End Sub

    Private Sub mnuUpdate_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent SoftwareUpdateItemClicked()
    End Sub

    Private Sub mnuRefresh_Click(sender As Object, e As EventArgs) Handles mnuRefresh.Click
        RaiseEvent RefreshMenuClicked()
    End Sub

    Private Sub mnuOpen_Click(sender As Object, e As EventArgs) Handles mnuOpen.Click
        ' Shown modally, so CheckServer runs only after the dialog closes.
        Using f As New frmMain()
            f.ShowDialog()
        End Using

        Plugin.CheckServer()
    End Sub

    Private Sub NewNotifier_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        ' A double click reuses the Open handler, which does not read its arguments.
        mnuOpen_Click(Nothing, Nothing)
    End Sub
End Class
