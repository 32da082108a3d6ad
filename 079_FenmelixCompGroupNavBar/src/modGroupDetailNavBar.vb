' Adds group navigation to the group detail toolbar: first, previous, next and last buttons cloned
' from the contact detail toolbar, a position label, an optional hierarchy level label and a
' toggle that includes or leaves out subgroups. Load must run before anything else, because it
' sets the name sort used by every group fetch, picks the list the buttons walk, publishes that
' list as the application's current group list and subscribes to current-group changes. The arrow
' handlers and the current-group handler share one zero-based position, from which the counter
' text and the enabled state of the buttons are derived. RemoveGroupBar strips the added items
' again by their shared name marker.
Imports System.Windows.Forms
Imports Fenmelix.ACTExpo
Imports DevComponents.DotNetBar
Imports Act.Shared.Windows.Forms
Imports Act.Shared.Collections
Imports Act.Framework.MutableEntities
Imports Act.Framework.Groups

Module modGroupDetailNavBar

    Dim aList(0) As ArrayList

    Private biFirst As DevComponents.DotNetBar.ButtonItem
    Public biMode As New DevComponents.DotNetBar.ButtonItem
    Private biLast As New DevComponents.DotNetBar.ButtonItem
    Private biPrevious As New DevComponents.DotNetBar.ButtonItem
    Private biNext As New DevComponents.DotNetBar.ButtonItem
    Private liPosition As New DevComponents.DotNetBar.LabelItem
    ''' <summary>
    ''' The list the buttons walk. Whenever it is replaced, the new list is also stored as the
    ''' application's current group list so both stay the same.
    ''' </summary>
    Dim curList As GroupList

    ''' <summary>
    ''' Filled by Load with a single ascending sort on group name. Every group fetch in this module
    ''' passes it, so it must be set before any handler runs.
    ''' </summary>
    Dim scGroups(0) As SortCriteria
    Dim barGroupDetails As Bar
    Dim barContactDetails As Bar
    Public bSkip As Boolean = False
    Private liLevel As New DevComponents.DotNetBar.LabelItem
    ''' <summary>
    ''' Zero-based index of the shown group in curList, shared by Load, the click handlers and the
    ''' current-group handler.
    ''' </summary>
    Dim newPos As Integer
    Private PreviousGroup As Group
    Private PreviousPos As Integer

    Public curGroupFromListView As Group
    Public chkIncludeSubGroups As CheckBox
    ''' <summary>
    ''' One-based form of newPos, set to newPos + 1 each time a position is computed; stays -1 until
    ''' then.
    ''' </summary>
    Public curGroupPosFromDetailView As Integer = -1
    Public UseFromGroupList As Boolean = False

    Public Sub RemoveGroupBar(Refresh As Boolean)
        Try
            Dim x As Integer
            Dim actSetup As New ACTTopWindow(ACTAPPL)

            ' The toolbars are looked up only once and cached, so later calls reuse them even if
            ' the lookup failed the first time.
            If barGroupDetails Is Nothing Then barGroupDetails = actSetup.ViewSpecificToolbar(ACTFunctions.ViewType.GroupDetail)
            If barContactDetails Is Nothing Then barContactDetails = actSetup.ViewSpecificToolbar(ACTFunctions.ViewType.ContactDetail)
            InitializeCloneButtons(barContactDetails, barGroupDetails)

            If Not barGroupDetails Is Nothing Then
                For x = barGroupDetails.Items.Count - 1 To 0 Step -1
                    ' Walks backwards so that removing an item does not shift the items still to
                    ' be checked. Every item this module adds has "FenmelixNavigator" in its name.
                    If barGroupDetails.Items(x).Name.IndexOf("FenmelixNavigator") > -1 Then barGroupDetails.Items.Remove(barGroupDetails.Items(x))
                Next
                If Refresh Then barGroupDetails.Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' On the first call this also decides the include-subgroups mode and builds the buttons. Later
    ''' calls only bring the mode icon in line with the checkbox and refresh the counter, without
    ''' filtering the list again.
    ''' </summary>
    Public Sub Load(ByVal FirstTime As Boolean)
        Dim Indeces(0) As Integer
        Indeces(0) = 0
        Dim gfd As GroupFieldDescriptor

        gfd = ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.NAME")
        scGroups(0) = New SortCriteria(gfd, System.ComponentModel.ListSortDirection.Ascending)

        Try
            curList = ACTAPPL.ApplicationState.CurrentGroupList
        Catch ex As Exception
        End Try

        If curList Is Nothing Then
            curList = ACTAPPL.ActFramework.Groups.GetGroups(scGroups)
            ACTAPPL.ApplicationState.CurrentGroupList = curList
        End If

        ' Removing before adding leaves exactly one subscription, however often Load is called.
        RemoveHandler ACTAPPL.CurrentGroupChanged, AddressOf ACTAPP_CurrentGroupChanged
        AddHandler ACTAPPL.CurrentGroupChanged, AddressOf ACTAPP_CurrentGroupChanged

        If FirstTime Then
            If Not chkIncludeSubGroups Is Nothing Then
                If chkIncludeSubGroups.Checked Then
                    Create_Buttons(True)
                Else
                    curList = GetGroupsTopLevel(curList)
                    ACTAPPL.ApplicationState.CurrentGroupList = curList
                    Create_Buttons(False)
                End If

            Else
                ' Without the checkbox, the saved mode decides. Only the exact value "unchecked"
                ' narrows to top-level groups; any other value, including a missing one, keeps
                ' subgroups.
                Select Case ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LASTMODEUSED_GROUP)
                    Case "unchecked"
                        curList = GetGroupsTopLevel(curList)
                        ACTAPPL.ApplicationState.CurrentGroupList = curList
                        Create_Buttons(False)
                    Case Else
                        Create_Buttons(True)
                End Select
            End If
        Else
            If Not chkIncludeSubGroups Is Nothing Then
                If chkIncludeSubGroups.Checked Then
                    biMode.Icon = icoChecked
                    biMode.Tag = "checked"
                Else
                    biMode.Icon = icoUnchecked
                    biMode.Tag = "unchecked"
                End If
            End If
        End If

        If Not curGroupFromListView Is Nothing Then
            ' The group picked in the list view is used once: it is shown, its position is taken,
            ' and the flag is cleared so the next Load does not jump back to it.
            If UseFromGroupList Then
                ACTAPPL.UIGroupManager.ShowGroup(curGroupFromListView)
                newPos = GetCurrentPos(curGroupFromListView, curList)
                UseFromGroupList = False
            End If
        Else

            ' On a later call with no list-view group, newPos keeps the value left by the last
            ' navigation.
            If FirstTime Then newPos = GetCurrentPos(ACTAPPL.ApplicationState.CurrentGroup, curList)

        End If

        Update_NavCounter(newPos)
        UpdateButtons(newPos)
        curGroupPosFromDetailView = newPos + 1
    End Sub

    Private Function GetGroupsTopLevel(gList As GroupList) As GroupList
        Dim x As Integer
        gList.TaggedItems.Clear()
        For x = 0 To gList.Count - 1
            ' Tags the top-level entries on the list passed in. The tags are cleared again once
            ' the tagged list has been read.
            If gList(x).HierarchyLevel = 0 Then gList.TaggedItems.Add(gList(x))
        Next
        ' If the tagged fetch returns Nothing, all top-level groups are fetched instead, so the
        ' caller always gets a list sorted by name.
        Dim NewGroupList As GroupList = ACTAPPL.ActFramework.Groups.GetTaggedGroups(scGroups, gList)
        gList.TaggedItems.Clear()
        If Not NewGroupList Is Nothing Then
            Return NewGroupList
        Else
            Return ACTAPPL.ActFramework.Groups.GetTopLevelGroups(scGroups)
        End If
    End Function

    Private Function GetGroupsWSubGroups(gList As GroupList) As GroupList
        Dim x As Integer
        Dim IDs(0) As Guid
        For x = 0 To gList.Count - 1
            AddSubGroups(gList(x), IDs)
        Next

        ' AddSubGroups always leaves one empty slot at the end, which this drops. For a list [A,
        ' B] where A has subgroup A1, the array grows [A, _] → [A, A1, _] → [A, A1, B, _] and is
        ' trimmed to [A, A1, B].
        ReDim Preserve IDs(IDs.GetUpperBound(0) - 1)
        Return ACTAPPL.ActFramework.Groups.GetGroupsByID(scGroups, IDs)

    End Function

    ''' <summary>
    ''' Appends each group's ID and then, depth first, the IDs of its subgroups, always writing into
    ''' the last slot and then growing the array by one.
    ''' </summary>
    Private Sub AddSubGroups(gp As Group, ByRef IDs() As Guid)
        If gp.HasSubGroups = True Then
            IDs(IDs.GetUpperBound(0)) = gp.ID
            ReDim Preserve IDs(IDs.GetUpperBound(0) + 1)
            Dim i As Integer
            Dim gList As GroupList = ACTAPPL.ActFramework.Groups.GetSubGroups(gp, Nothing)
            For i = 0 To gList.Count - 1
                AddSubGroups(gList(i), IDs)
            Next
        Else
            IDs(IDs.GetUpperBound(0)) = gp.ID
            ReDim Preserve IDs(IDs.GetUpperBound(0) + 1)
        End If
    End Sub


    Private Sub Create_Buttons(ByVal Include As Boolean)
        Dim i As Integer
        ' Toolbar index where the navigation items start; it moves to 3 when the level label takes
        ' index 2.
        i = 2
        ' code to ensure that we always try to set the mode to hierarchy buttons at this point
        biMode.Name = "Mode1FenmelixNavigator"
        biMode.Text = "Include subgroups"
        biMode.ButtonStyle = eButtonStyle.ImageAndText
        If Include Then
            biMode.Icon = icoChecked
            biMode.Tag = "checked"
        Else
            biMode.Icon = icoUnchecked
            biMode.Tag = "unchecked"
        End If

        AddHandler biMode.Click, AddressOf btnHierarchy_Click
        'Init the ContactDetail Bar itmes if it not already done
        If (ForCloning_btnFirst Is Nothing) Then InitializeCloneButtons(barContactDetails, barGroupDetails)
        ' Create the first button
        If (Not ForCloning_btnFirst Is Nothing) Then biFirst = ForCloning_btnFirst.Clone()
        If Not biFirst Is Nothing Then
            biFirst.Name = "FirstFenmelixNavigator"
            biFirst.Tooltip = biFirst.Tooltip.Replace("Contact", "Group")
            AddHandler biFirst.Click, AddressOf btnFirst_Click
        End If

        ' Create the previous button
        If (Not ForCloning_btnPrevious Is Nothing) Then biPrevious = ForCloning_btnPrevious.Clone()
        If Not biPrevious Is Nothing Then
            biPrevious.Name = "PreviousFenmelixNavigator"
            biPrevious.Tooltip = biPrevious.Tooltip.Replace("Contact", "Group")
            AddHandler biPrevious.Click, AddressOf btnPrevious_Click
        End If

        Try
            liPosition = ForCloning_lbCount.Clone
            liPosition.Name = "PositionFenmelixNavigator"
            liLevel.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeXP
            liLevel.Name = "LevelFenmelixNavigator"
            liLevel.Font = ForCloning_lbCount.font
        Catch ex As Exception

        End Try

        If Not ForCloning_btnNext Is Nothing Then biNext = ForCloning_btnNext.Clone
        If Not biNext Is Nothing Then
            biNext.Name = "NextFenmelixNavigator"
            biNext.Tooltip = biNext.Tooltip.Replace("Contact", "Group")
            AddHandler biNext.Click, AddressOf btnNext_Click
        End If

        ' Create the last button
        If Not ForCloning_btnLast Is Nothing Then biLast = ForCloning_btnLast.Clone
        If Not biLast Is Nothing Then
            biLast.Name = "LastFenmelixNavigator"
            biLast.Tooltip = biLast.Tooltip.Replace("Contact", "Group")
            AddHandler biLast.Click, AddressOf btnLast_Click
        End If

        ' With the level setting on, the items land at 2 (level), 3 (first) through 8 (mode).
        ' Without it, first is at 2 and mode at 7.
        If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.HIERLEVEL) Then
            barGroupDetails.Items.Add(liLevel, 2)
            i = 3
        End If

        barGroupDetails.Items.Add(biFirst, i + 0)
        barGroupDetails.Items.Add(biPrevious, i + 1)
        barGroupDetails.Items.Add(liPosition, i + 2)
        barGroupDetails.Items.Add(biNext, i + 3)
        barGroupDetails.Items.Add(biLast, i + 4)
        barGroupDetails.Items.Add(biMode, i + 5)

        ' Walks backwards so removals don't skip items. Any item whose text contains "of" is
        ' removed unless it is this module's own position label.
        For intItem As Integer = barGroupDetails.Items.Count - 1 To 0 Step -1
            Dim btnItem As BaseItem = barGroupDetails.Items(intItem)
            If btnItem.Text.Contains("of") Then
                If btnItem IsNot liPosition Then barGroupDetails.Items.RemoveAt(intItem)
            End If
        Next
        barGroupDetails.Refresh()
    End Sub

    ''' <summary>
    ''' The mode is flipped first, so the new tag decides whether the list is widened to include
    ''' subgroups or narrowed to top-level groups. The view then jumps to the first entry of the new
    ''' list.
    ''' </summary>
    Private Sub btnHierarchy_Click(sender As Object, e As EventArgs)
        Try
            ToggleBiMode()

            If biMode.Tag = "checked" Then
                curList = GetGroupsWSubGroups(curList)
            Else
                curList = GetGroupsTopLevel(curList)
            End If
        Catch ex As Exception

        End Try

        ACTAPPL.ApplicationState.CurrentGroupList = curList
        btnFirst_Click(Nothing, Nothing)
        ' btnFirst_Click only updates the buttons, so the counter is reset here to position 0.
        Update_NavCounter(0)
    End Sub

    Private Sub ToggleBiMode()
        If biMode.Tag = "checked" Then
            biMode.Tag = "unchecked"
            biMode.Icon = icoUnchecked
        Else
            biMode.Tag = "checked"
            biMode.Icon = icoChecked
        End If
    End Sub

    Private Sub btnFirst_Click(sender As Object, e As EventArgs)
        Try
            newPos = 0
            ACTAPPL.UIGroupManager.ShowGroup(curList.Item(newPos))

            UpdateButtons(newPos)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPrevious_Click(sender As Object, e As EventArgs)
        Try
            ' The position is read from the current group rather than from newPos, so it follows
            ' any group change made outside these buttons.
            Dim oldPos As Integer = GetCurrentPos(ACTAPPL.ApplicationState.CurrentGroup, curList)
            newPos = oldPos - 1
            ' At the first entry this button is disabled by UpdateButtons, and an out-of-range
            ' index here is caught and ignored.
            ACTAPPL.UIGroupManager.ShowGroup(curList.Item(newPos))
            UpdateButtons(newPos)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs)
        Try
            Dim oldPos As Integer = GetCurrentPos(ACTAPPL.ApplicationState.CurrentGroup, curList)
            newPos = oldPos + 1
            ACTAPPL.UIGroupManager.ShowGroup(curList.Item(newPos))
            UpdateButtons(newPos)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnLast_Click(sender As Object, e As EventArgs)
        Try
            ' For a list of 12 groups this shows index 11 and disables the next and last buttons.
            newPos = curList.Count - 1
            ACTAPPL.UIGroupManager.ShowGroup(curList.Item(newPos))
            UpdateButtons(newPos)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ACTAPP_CurrentGroupChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' A current group missing from curList (for example a subgroup while only top-level groups
        ' are listed) makes the module reload the full name-sorted list and switch the mode to
        ' include subgroups, so the toggle matches the list.
        If Not curList.Contains(ACTAPPL.ApplicationState.CurrentGroup) Then
            curList = ACTAPPL.ActFramework.Groups.GetGroups(scGroups)
            ACTAPPL.ApplicationState.CurrentGroupList = curList
            newPos = GetCurrentPos(ACTAPPL.ApplicationState.CurrentGroup, curList)
            If biMode.Tag = "unchecked" Then
                biMode.Tag = "checked"
                biMode.Icon = icoChecked
            End If

            PreviousGroup = ACTAPPL.ApplicationState.CurrentGroup
            PreviousPos = newPos
        Else
            newPos = GetCurrentPos(ACTAPPL.ApplicationState.CurrentGroup, curList)
            PreviousGroup = ACTAPPL.ApplicationState.CurrentGroup
            PreviousPos = newPos
        End If
        ' Publishes the one-based position, then redraws the counter and the button states from
        ' the same zero-based value.
        curGroupPosFromDetailView = newPos + 1
        Update_NavCounter(newPos)
        UpdateButtons(newPos)

    End Sub

    Private Sub Update_NavCounter(ByVal NewPos As Integer)
        ' Shows a one-based position. For example, newPos 4 in a list of 12 gives "   5  of 12
        ' ".
        liPosition.Text = "   " & (NewPos + 1) & "  of " & curList.Count & "   "
        ' HierarchyLevel is zero-based, so a top-level group shows "Level 1".
        If Not ACTAPPL.ApplicationState.CurrentGroup Is Nothing Then liLevel.Text = "   Level " & ACTAPPL.ApplicationState.CurrentGroup.HierarchyLevel + 1 & " "
    End Sub

    Private Sub UpdateButtons(ByVal pos As Integer)
        Dim gp As Group
        gp = ACTAPPL.ApplicationState.CurrentGroup

        ' In a one-group list, position 0 is both first and last, so all four buttons are
        ' disabled.
        biNext.Enabled = pos <> curList.Count - 1
        biPrevious.Enabled = pos <> 0
        biFirst.Enabled = pos <> 0
        biLast.Enabled = pos <> curList.Count - 1
    End Sub

    Public Function GetCurrentPos(gp As Group, gpList As GroupList) As Integer

        Return gpList.IndexOf(gp)

    End Function
End Module
