' Adds group-navigation controls (first, previous, a position label, next, last and an
' include-subgroups toggle) to the group detail toolbar and keeps them in step with the current
' group. Load chooses the group list, either the full list or top-level groups only, and wires the
' CurrentGroupChanged handler. On its first run it also calls Create_Buttons, which clones the
' contact toolbar's navigation items into barGroup. Every handler shares module state: curList is
' the list being walked and newPos the zero-based index shown, and Update_NavCounter and
' UpdateButtons redraw the label and the enabled states from them. Load must run before any
' handler, because it fills scGroups and curList.
#Region "Namespaces"

Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Act.Framework
Imports Act.Shared.Collections
Imports Act.Framework.Groups
Imports System.ComponentModel
Imports DevComponents.DotNetBar
#End Region

Module modGroupNavBar

#Region "Variables"
    ''' <summary>
    ''' Toggle item whose Tag holds the string "checked" or "unchecked"; handlers read that Tag as
    ''' the current mode, so Tag and Icon are always changed together.
    ''' </summary>
    Public biMode As New ButtonItem


    Private aList(0) As ArrayList

    Dim biFirst As ButtonItem
    Dim biLast As New ButtonItem
    Dim biPrevious As New ButtonItem
    Dim biNext As New ButtonItem
    Dim liPosition As New LabelItem
    Dim liLevel As New LabelItem
    ''' <summary>
    ''' The group list the buttons walk; it is also written to ApplicationState.CurrentGroupList
    ''' whenever it is rebuilt, so Act shows the same list.
    ''' </summary>
    Dim curList As GroupList
    ''' <summary>
    ''' Single sort-by-name criterion, filled in Load and reused by every later group query here.
    ''' </summary>
    Dim scGroups(0) As SortCriteria
    Dim barGroup As DevComponents.DotNetBar.Bar
    Dim barContact As DevComponents.DotNetBar.Bar
    Public bSkip As Boolean = False
    Dim newPos As Integer
    Dim PreviousGroup As Group
    Dim PreviousPos As Integer
    ''' <summary>
    ''' One-based position of the current group in curList (newPos + 1); it stays -1 until Load or
    ''' the change event has run.
    ''' </summary>
    Public curGroupPosFromDetailView As Integer = -1
    Public UseFromGroupList As Boolean = False

    Public chkIncludeSubGroups As CheckBox
    Public curGroupFromListView As Group

#End Region

    ''' <summary>
    ''' Items are removed by the "FenmelixNavigator" suffix that every item built in Create_Buttons
    ''' carries in its Name, so the native toolbar items are left in place. Any error is swallowed.
    ''' </summary>
    Public Sub RemoveGroupBar(ByVal Refresh As Boolean)
        Try
            Dim tw As New ActTopWindow(ACTAPPL, ThisAddon)
            If barGroup Is Nothing Then
                barGroup = tw.ViewSpecificToolbar(ViewType.GroupDetailGeneral)
            End If
            If barContact Is Nothing Then
                barContact = tw.ViewSpecificToolbar(ViewType.ContactDetailGeneral)
            End If
            InitializeCloneButtons(barContact, barGroup)
            If Not barGroup Is Nothing Then
                ' Walks backwards so removing an item does not shift the indexes still to be
                ' visited.
                For i As Integer = barGroup.Items.Count - 1 To 0 Step -1
                    If barGroup.Items(i).Name.IndexOf("FenmelixNavigator") > -1 Then
                        barGroup.Items.Remove(barGroup.Items(i))
                    End If
                Next
                If Refresh Then
                    barGroup.Refresh()
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Public Sub Load(ByVal FirstTime As Boolean)

        Dim intIdArr(0) As Integer
        intIdArr(0) = 0
        ' Sorting on TBL_GROUP.NAME keeps every list fetched with scGroups in ascending name
        ' order.
        Dim gfl As GroupFieldDescriptor = ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.NAME")
        scGroups(0) = New SortCriteria(gfl, ListSortDirection.Ascending)
        Try
            curList = ACTAPPL.ApplicationState.CurrentGroupList
        Catch : End Try
        If curList Is Nothing Then
            curList = ACTAPPL.ActFramework.Groups.GetGroups(scGroups)
            ACTAPPL.ApplicationState.CurrentGroupList = curList
        End If

        ' Removing before adding keeps the handler attached only once when Load runs more than
        ' once.
        RemoveHandler ACTAPPL.CurrentGroupChanged, AddressOf ACTAPP_CurrentGroupChanged
        AddHandler ACTAPPL.CurrentGroupChanged, AddressOf ACTAPP_CurrentGroupChanged

        ' On first load, the checkbox state, when the checkbox exists, outranks the saved
        ' LASTMODEUSED_GROUP setting; only the exact value "unchecked" selects top-level mode.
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
                If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LASTMODEUSED_GROUP) = "unchecked" Then
                    curList = GetGroupsTopLevel(curList)
                    ACTAPPL.ApplicationState.CurrentGroupList = curList
                    Create_Buttons(False)
                Else
                    Create_Buttons(True)
                End If
            End If

        Else
            ' Later loads leave the toolbar items alone and only bring the toggle's Tag and Icon
            ' into line with the checkbox.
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

        ' When a list-view group is set but UseFromGroupList is False, newPos keeps its previous
        ' value.
        If Not curGroupFromListView Is Nothing Then
            If UseFromGroupList Then
                ACTAPPL.UIGroupManager.ShowGroup(curGroupFromListView)
                newPos = GetCurrentPos(curGroupFromListView, curList)
                UseFromGroupList = False
            End If

        Else
            newPos = 0
            ' A group is shown only when curList holds at least one.
            If curList.Count > 0 Then
                ACTAPPL.UIGroupManager.ShowGroup(curList(0))
            End If
        End If

        Update_NavCounter(newPos)
        UpdateButtons(newPos)
        curGroupPosFromDetailView = newPos + 1
    End Sub

    ''' <summary>
    ''' Tags the groups whose HierarchyLevel is 0, asks for just the tagged ones, then clears the
    ''' tags so they do not carry into other uses of the list; if GetTaggedGroups returns Nothing it
    ''' falls back to GetTopLevelGroups.
    ''' </summary>
    Private Function GetGroupsTopLevel(ByVal gList As GroupList) As GroupList
        gList.TaggedItems.Clear()
        For i As Integer = 0 To gList.Count - 1
            If gList.Item(i).HierarchyLevel = 0 Then
                gList.TaggedItems.Add(gList.Item(i))
            End If
        Next
        Dim gl As GroupList = ACTAPPL.ActFramework.Groups.GetTaggedGroups(scGroups, gList)
        gList.TaggedItems.Clear()
        If Not gl Is Nothing Then
            Return gl
        Else
            Return ACTAPPL.ActFramework.Groups.GetTopLevelGroups(scGroups)
        End If
    End Function

    ''' <summary>
    ''' Expands each group in gList into itself plus all its descendants. For example, A with
    ''' subgroups B and C gives IDs [A, B, C, empty]; the ReDim then drops the trailing empty slot
    ''' before the lookup.
    ''' </summary>
    Private Function GetGroupsWSubGroups(ByVal gList As GroupList) As GroupList
        Dim intIdArr(0) As Guid
        Dim i As Integer
        For i = 0 To (gList.Count - 1)
            AddSubGroups(gList.Item(i), intIdArr)
        Next
        ' AddSubGroups always leaves one unused slot at the end; with an empty gList this trims
        ' the array to zero length.
        ReDim Preserve intIdArr(intIdArr.GetUpperBound(0) - 1)
        Return ACTAPPL.ActFramework.Groups.GetGroupsByID(scGroups, intIdArr)
    End Function

    ''' <summary>
    ''' Depth-first: each call writes its ID into the last slot and grows IDs by one, so the
    ''' parent's ID comes before its subgroups' IDs.
    ''' </summary>
    Private Sub AddSubGroups(ByVal gp As Group, ByRef IDs() As Guid)
        If gp.HasSubGroups Then
            IDs(IDs.GetUpperBound(0)) = gp.ID
            ReDim Preserve IDs(IDs.GetUpperBound(0) + 1)
            Dim gList As GroupList = ACTAPPL.ActFramework.Groups.GetSubGroups(gp, Nothing)
            For i As Integer = 0 To gList.Count - 1
                AddSubGroups(gList.Item(i), IDs)
            Next
        Else
            IDs(IDs.GetUpperBound(0)) = gp.ID
            ReDim Preserve IDs(IDs.GetUpperBound(0) + 1)
        End If
    End Sub

#Region " Include Subgroups Button Setup "

    Private Sub Create_Buttons(ByVal Include As Boolean)
        ' Base insert index for the cloned items; it becomes 3 when the level label takes index 2.
        Dim j As Integer = 2
        ' Every Name ends in "FenmelixNavigator" so RemoveGroupBar can find and remove these
        ' items.
        biMode.Name = "Mode1" & "FenmelixNavigator"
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
        If ForCloning_btnFirst Is Nothing Then
            InitializeCloneButtons(barContact, barGroup)
        End If
        If Not ForCloning_btnFirst Is Nothing Then
            biFirst = CType(ForCloning_btnFirst.Clone, ButtonItem)
        End If
        If Not biFirst Is Nothing Then
            biFirst.Name = "First" & "FenmelixNavigator"
            ' The clones come from the contact toolbar, so their tooltips are reworded from
            ' "Contact" to "Group".
            biFirst.Tooltip = biFirst.Tooltip.Replace("Contact", "Group")
            AddHandler biFirst.Click, AddressOf btnFirst_Click
        End If

        If Not ForCloning_btnPrevious Is Nothing Then
            biPrevious = CType(ForCloning_btnPrevious.Clone, ButtonItem)
        End If
        If Not biPrevious Is Nothing Then
            biPrevious.Name = "Previous" & "FenmelixNavigator"
            biPrevious.Tooltip = biPrevious.Tooltip.Replace("Contact", "Group")
            AddHandler biPrevious.Click, AddressOf btnPrevious_Click
        End If

        Try
            liPosition = CType(ForCloning_lbCount.Clone, LabelItem)
            liPosition.Name = "Position" & "FenmelixNavigator"
            liLevel.Style = eDotNetBarStyle.OfficeXP
            liLevel.Name = "Level" & "FenmelixNavigator"
            liLevel.Font = ForCloning_lbCount.font
        Catch ex As Exception

        End Try

        If Not ForCloning_btnNext Is Nothing Then
            biNext = CType(ForCloning_btnNext.Clone, ButtonItem)
        End If
        If Not biNext Is Nothing Then
            biNext.Name = "Next" & "FenmelixNavigator"
            biNext.Tooltip = biNext.Tooltip.Replace("Contact", "Group")
            AddHandler biNext.Click, AddressOf btnNext_Click
        End If

        If Not ForCloning_btnLast Is Nothing Then
            biLast = CType(ForCloning_btnLast.Clone, ButtonItem)
        End If
        If Not biLast Is Nothing Then
            biLast.Name = "Last" & "FenmelixNavigator"
            biLast.Tooltip = biLast.Tooltip.Replace("Contact", "Group")
            AddHandler biLast.Click, AddressOf btnLast_Click
        End If

        ' With the HIERLEVEL setting on, the items occupy indexes 2 through 8, with the level
        ' label first; otherwise they occupy indexes 2 through 7.
        If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.HIERLEVEL) Then
            barGroup.Items.Add(liLevel, 2)
            j = 3
        End If

        barGroup.Items.Add(biFirst, 0 + j)
        barGroup.Items.Add(biPrevious, 1 + j)
        barGroup.Items.Add(liPosition, 2 + j)
        barGroup.Items.Add(biNext, 3 + j)
        barGroup.Items.Add(biLast, 4 + j)
        barGroup.Items.Add(biMode, 5 + j)

        barGroup.Refresh()
    End Sub

    Private Sub btnHierarchy_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs)
        Try
            ' The toggle runs first, so the branch below sees the new mode. The new list is built
            ' from the current curList: checked expands it with subgroups, unchecked filters it to
            ' top level.
            ToggleBiMode()
            If biMode.Tag = "checked" Then
                curList = GetGroupsWSubGroups(curList)
            Else
                curList = GetGroupsTopLevel(curList)
            End If
        Catch ex As Exception

        End Try
        ACTAPPL.ApplicationState.CurrentGroupList = curList
        ' Jumps to the first group of the new list; the counter is then reset to position 1.
        btnFirst_Click(Nothing, Nothing)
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
#End Region

    Private Sub btnFirst_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs)
        Try
            newPos = 0
            ' Any failure here, such as an empty list, raises an exception that the Catch
            ' discards, and the toolbar stays as it was.
            ACTAPPL.UIGroupManager.ShowGroup(curList.Item(newPos))
            UpdateButtons(newPos)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs)
        Try
            ' The position is read from the group Act currently shows rather than from newPos. At
            ' index 0 the Item(-1) call throws and the Catch discards it.
            Dim i As Integer = GetCurrentPos(ACTAPPL.ApplicationState.CurrentGroup, curList)
            newPos = i - 1
            ACTAPPL.UIGroupManager.ShowGroup(curList.Item(newPos))
            UpdateButtons(newPos)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs)
        Try
            Dim i As Integer = GetCurrentPos(ACTAPPL.ApplicationState.CurrentGroup, curList)
            ' At the last index the lookup past the end throws and is discarded. UpdateButtons
            ' normally disables this button there.
            newPos = i + 1
            ACTAPPL.UIGroupManager.ShowGroup(curList.Item(newPos))
            UpdateButtons(newPos)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs)
        Try
            newPos = curList.Count - 1
            ACTAPPL.UIGroupManager.ShowGroup(curList.Item(newPos))
            UpdateButtons(newPos)
        Catch ex As Exception

        End Try
    End Sub

#Region " Events "
    Public Sub ACTAPP_CurrentGroupChanged(ByVal sender As Object, _
                    ByVal e As System.EventArgs)
        ' A current group outside curList, for example one chosen elsewhere, reloads the full
        ' GetGroups list, the same list Load uses for include-subgroups mode, and switches the
        ' toggle to checked to match.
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
        curGroupPosFromDetailView = newPos + 1
        ' The counter and the button states are updated here.
        Update_NavCounter(newPos)
        UpdateButtons(newPos)
    End Sub
#End Region

#Region " Enabling/Disabling of Buttons "
    Private Sub Update_NavCounter(ByVal NewPos As Integer)
        ' For example, NewPos 2 in a list of 10 gives "   3  of 10   ".
        liPosition.Text = "   " & (NewPos + 1) & "  of " & curList.Count & "   "
        If Not ACTAPPL.ApplicationState.CurrentGroup Is Nothing Then
            ' HierarchyLevel is zero-based, so a top-level group shows "Level 1".
            liLevel.Text = "   Level " & ACTAPPL.ApplicationState.CurrentGroup.HierarchyLevel + 1 & " "
        End If
    End Sub

    Private Sub UpdateButtons(ByVal pos As Integer)
        Dim g As Group = ACTAPPL.ApplicationState.CurrentGroup
        ' For example, with 5 groups at pos 4, Next and Last are disabled. With one group at pos
        ' 0, all four buttons are disabled.
        biNext.Enabled = Not pos = curList.Count - 1
        biPrevious.Enabled = Not pos = 0
        biFirst.Enabled = Not pos = 0
        biLast.Enabled = Not pos = curList.Count - 1
    End Sub
#End Region

    Public Function GetCurrentPos(ByVal gp As Group, ByVal gpList As GroupList) As Integer
        ' Returns -1 when gp is not in gpList, which the previous and next handlers then offset to
        ' -2 or 0.
        Return gpList.IndexOf(gp)
    End Function
End Module
