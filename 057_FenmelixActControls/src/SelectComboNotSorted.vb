''' <summary>
''' Allows a selection of items in one list to be moved over to a target
''' list.  Useful whenever you want a user to be able to specify multiple
''' ListItems from an available list.
''' </summary>
Public Class SelectComboNotSorted
    Inherits System.Windows.Forms.UserControl


    Private iButtonAreaWidth As Integer = 45        ' width of area holding buttons
    Private iMinControlHeight As Integer = 200      ' minimum allowed height of control
    Private iMinControlWidth As Integer = 200       ' minimum allowed width of control
    Private iUpDownAreaWidth As Integer = 40        ' width of area holding up & down buttons

    'Events

    Public Event TargetList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RemoveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RemoveAllButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AddAllButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' The item array holds the moved items in the order they were appended to the target list.
    ''' </summary>
    Public Event TargetList_ItemAdded(ByVal sender As Object, ByVal item() As Object)

 
    Private Sub UserControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub SelectCombo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' note that I stuck with whole numbers for the relative sizing numbers, makes
        ' math easier

        Dim iAllowableListWidth As Integer      ' width allowed to each list
        Dim iLeftButtonPos As Integer           ' X coordinate of left side of button area
        Dim iRightButtonPos As Integer          ' X coordinate of right side of button area
        Dim sErrMsg As String = "Attempted to make SelectCombo control too small"
        Dim exError As ApplicationException         ' an internal error, not thrown

        ' check to see if control is too small
        ' throwing internal errors brings the house of cards down
        If Me.Size.Width < iMinControlWidth Then
            ' The exception is only built, never thrown, so an undersized control still lays out.
            exError = New ApplicationException(sErrMsg)
            exError.Source = sErrMsg
        End If
        If Me.Size.Height < iMinControlHeight Then
            exError = New ApplicationException(sErrMsg)
            exError.Source = sErrMsg
        End If

        ' let's do the work we're supposed to :)
        ' work out x,y coordinates for resized buttons

        ' first list and button
        iAllowableListWidth = ((Me.Size.Width - iButtonAreaWidth - iUpDownAreaWidth) / 2)

        ' Resize the listboxes and button area
        lstSource.Size = New Size(iAllowableListWidth, lstSource.Size.Height)
        ' The target takes the source list's height so the two lists always match.
        lstTarget.Size = New Size(iAllowableListWidth, lstSource.Size.Height)

        ' work out and move addButton
        iLeftButtonPos = iAllowableListWidth + (iButtonAreaWidth - btnAdd.Size.Width) \ 2
        btnAdd.Location = New System.Drawing.Point(iLeftButtonPos, btnAdd.Location.Y)

        ' work out and move addAllButton
        btnAddAll.Location = New System.Drawing.Point(iLeftButtonPos, btnAddAll.Location.Y)

        ' work out and move removeButton
        btnRemove.Location = New System.Drawing.Point(iLeftButtonPos, btnRemove.Location.Y)

        ' work out and move removeAllButton
        btnClear.Location = New System.Drawing.Point(iLeftButtonPos, btnClear.Location.Y)

        ' move listTarget
        iRightButtonPos = iAllowableListWidth + iButtonAreaWidth
        lstTarget.Location = New System.Drawing.Point(iRightButtonPos, lstTarget.Location.Y)
    End Sub

    ' Button handler routines

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim x As Integer
        Dim oItem As Object
        ' With nothing selected this is a zero-length array, so TargetList_ItemAdded still
        ' receives an array, just an empty one.
        Dim oUpdatedItems(lstSource.SelectedItems.Count - 1) As Object
        Dim y As Integer

        ' just set selectedIndex, don't select each added item
        ' this might seem unintuitive, but do it anyway for
        ' speed and for consistency with VB1
        y = 0
        lstTarget.BeginUpdate()
        For Each oItem In lstSource.SelectedItems
            ' Each SelectedIndex assignment raises SelectedIndexChanged, which refreshes the
            ' buttons and notifies the host through TargetList_SelectedIndexChanged.
            lstTarget.SelectedIndex = lstTarget.Items.Add(oItem)
            oUpdatedItems(y) = oItem
            y = y + 1
        Next
        lstTarget.EndUpdate()

        ' remove the items from the original list
        lstSource.BeginUpdate()
        ' Removing an item also drops it from SelectedItems. Walking from the end keeps the lower
        ' indices pointing at the same items.
        For x = (lstSource.SelectedItems.Count - 1) To 0 Step -1
            lstSource.Items.RemoveAt(lstSource.SelectedIndices(x))
        Next
        lstSource.EndUpdate()

        UpdateButtonAppearance()
        lstTarget.Focus()
        RaiseEvent AddButton_Click(sender, e)
        ' Both lists are already updated when this fires, after the button click event.
        RaiseEvent TargetList_ItemAdded(lstTarget, oUpdatedItems)
    End Sub

    Private Sub btnAddAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddAll.Click
        Dim oItem As Object
        Dim oUpdatedItems(lstSource.Items.Count - 1) As Object
        Dim y As Integer

        ' just set selectedIndex, don't select each added item
        ' this might seem unintuitive, but do it anyway for
        ' speed and for consistency with VB1
        y = 0

        ' deselect any item in the target list
        lstTarget.SelectedIndex = -1

        lstTarget.BeginUpdate()
        For Each oItem In lstSource.Items
            lstTarget.SelectedIndex = lstTarget.Items.Add(oItem)
            oUpdatedItems(y) = oItem
            y = y + 1
        Next
        lstTarget.EndUpdate()

        ' The source is emptied only after every item has been copied, so the For Each above never
        ' sees the collection change.
        lstSource.Items.Clear()

        UpdateButtonAppearance()
        lstTarget.Focus()
        RaiseEvent AddAllButton_Click(sender, e)
        RaiseEvent TargetList_ItemAdded(lstTarget, oUpdatedItems)
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim x As Integer

        ' The work of removing items from the targetList can be done in one
        ' loop iteration if the list isn't set to sort.  If it is sorted
        ' it's more difficult.
        ' deselect list one
        lstSource.SelectedIndex = -1

        ' make sure we process the list backwards so that we don't
        ' try processing items that no longer exist as we remove them.
        ' in other words, don't try it.  yuk.
        lstTarget.BeginUpdate()
        ' Going backwards keeps each remaining SelectedItems index valid after the item above it
        ' is removed.
        For x = (lstTarget.SelectedItems.Count - 1) To 0 Step -1
            ' this will process the array backwards, hopefully after removing the
            ' items the original idices will be valid for them
            lstSource.SelectedIndex = lstSource.Items.Add(lstTarget.SelectedItems(x))
            lstTarget.Items.RemoveAt(lstTarget.SelectedIndices(x))
        Next
        lstTarget.EndUpdate()

        UpdateButtonAppearance()
        lstSource.Focus()
        RaiseEvent RemoveButton_Click(sender, e)
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Dim oItem As Object

        ' deselect list one
        lstSource.SelectedIndex = -1

        lstSource.BeginUpdate()
        For Each oItem In lstTarget.Items
            lstSource.SelectedIndex = lstSource.Items.Add(oItem)
        Next
        lstSource.EndUpdate()
        lstTarget.Items.Clear()

        ' The host is told explicitly here because the target's contents changed.
        RaiseEvent TargetList_SelectedIndexChanged(sender, e)
        UpdateButtonAppearance()
        lstSource.Focus()
        RaiseEvent RemoveAllButton_Click(sender, e)
    End Sub

    Private Sub UpdateButtonAppearance()
        ' controls appearance of buttons on add/remove/up/down.
        ' called after every button push in case something
        ' or the user added or removed items from either of the lists
        btnClear.Enabled = (lstTarget.Items.Count > 0)
        btnRemove.Enabled = (lstTarget.SelectedItems.Count > 0)
        btnAdd.Enabled = (lstSource.SelectedItems.Count > 0)
        btnAddAll.Enabled = (lstSource.Items.Count > 0)

        ' up and down buttons only work if a (single) target list member is selected
        btnUp.Enabled = ((lstTarget.SelectedItems.Count > 0) And (lstTarget.SelectedIndex <> 0) And (lstTarget.SelectedItems.Count = 1))
        btnDown.Enabled = ((lstTarget.SelectedItems.Count > 0) And (lstTarget.SelectedIndex <> (lstTarget.Items.Count - 1)) And (lstTarget.SelectedItems.Count = 1))

    End Sub

    ' Public interface

    Default Public ReadOnly Property SelectedItem(ByVal iIndex As Integer) As Object
        Get
            ' input will be an item selected from list two
            Return Me.lstTarget.Items(iIndex)
        End Get
    End Property

    ''' <summary>
    ''' This is the target list's own collection. Changes made through it do not refresh the
    ''' buttons.
    ''' </summary>
    Public ReadOnly Property SelectedItems() As ListBox.ObjectCollection
        Get
            ' input will be an item selected from list two
            Return Me.lstTarget.Items
        End Get
    End Property

    Public ReadOnly Property SelectedCount() As Integer
        Get
            Return Me.lstTarget.Items.Count
        End Get
    End Property

    Public ReadOnly Property AvailableCount() As Integer
        Get
            Return Me.lstSource.Items.Count
        End Get
    End Property

    ''' <summary>
    ''' The source list is sorted, so the item lands in sorted order. The target list keeps
    ''' insertion order.
    ''' </summary>
    Public Sub AddToSource(ByVal oItem As Object)
        ' Forces the update in the left hand box
        Me.lstSource.Items.Add(oItem)
        UpdateButtonAppearance()
    End Sub

    Public Sub AddToTarget(ByVal oItem As Object)
        ' Forces the update in the right hand box
        Me.lstTarget.Items.Add(oItem)
        UpdateButtonAppearance()
    End Sub

    Public ReadOnly Property AvailableItem(ByVal iIndex As Integer) As Object
        Get
            ' input will be an item selected from list one
            Return Me.lstSource.Items(iIndex)
        End Get
    End Property

    Public Property DisplayMember() As String
        Get
            ' Only the source is read, since the setter keeps both lists on the same member.
            Return Me.lstSource.DisplayMember
        End Get

        Set(ByVal NewDisplayMember As String)
            Me.lstSource.DisplayMember = NewDisplayMember
            Me.lstTarget.DisplayMember = NewDisplayMember
        End Set
    End Property


    Public Sub Clear()
        ' Clear the contents of both boxes
        Me.lstSource.Items.Clear()
        Me.lstTarget.Items.Clear()
        UpdateButtonAppearance()
    End Sub

    Public Sub ClearSourceList()
        ' clear the contents of the left hand (list one) box
        Me.lstSource.Items.Clear()
    End Sub

    Public Sub ClearTargetList()
        ' clear the contents of the right hand (list two) box
        Me.lstTarget.Items.Clear()
        UpdateButtonAppearance()
    End Sub

    Public Sub SetFocus()
        ' Provided this is called after everything else, clean up by leaving the
        ' focus (hopefully) where the caller expects it... to the left

        ' set focus to left hand box
        Me.lstSource.Focus()

        ' select item zero in left hand list if possible
        If Me.lstSource.Items.Count > 0 Then
            ' Selecting the first item raises SelectedIndexChanged, which enables Add.
            Me.lstSource.SelectedIndex = 0
        End If
    End Sub


    Private Sub lstSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSource.SelectedIndexChanged
        UpdateButtonAppearance()
    End Sub


    Private Sub lstTarget_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTarget.SelectedIndexChanged
        UpdateButtonAppearance()
        RaiseEvent TargetList_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim oItem As Object
        Dim iIndex As Integer

        oItem = lstTarget.SelectedItem
        ' we know for sure that number of items selected is one
        iIndex = Me.lstTarget.SelectedIndex

        ' save selected member
        lstTarget.Items.RemoveAt(iIndex)
        ' Down is only enabled when the item is not last, so iIndex + 1 is at most the shrunken
        ' count. With 3 items at index 1, removal leaves 2 and the insert at 2 appends.
        lstTarget.Items.Insert(iIndex + 1, oItem)
        lstTarget.SelectedIndex = iIndex + 1

    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim oItem As Object
        Dim iIndex As Integer

        oItem = lstTarget.SelectedItem
        ' we know for sure that number of items selected is one
        iIndex = Me.lstTarget.SelectedIndex

        ' save selected member
        lstTarget.Items.RemoveAt(iIndex)
        ' Up is only enabled when iIndex is above 0, so iIndex - 1 is never negative.
        lstTarget.Items.Insert(iIndex - 1, oItem)
        lstTarget.SelectedIndex = iIndex - 1
    End Sub

    Private Sub lstTarget_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTarget.Click
        ' Reset the selectedIndex the main box to avoid unintentionally selecting something there
        lstSource.SelectedIndex = -1
    End Sub

    Private Sub lstSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSource.Click
        ' Reset the selectedIndex the target box to avoid unintentionally selecting something there
        lstTarget.SelectedIndex = -1
    End Sub
End Class
