Option Strict On
Option Explicit On

Namespace ACTExpo.Controls
''' <summary>
''' The source list stays sorted, while the target keeps its insertion order and can be reordered
''' with Up and Down.
''' </summary>
Public Class SelectComboNotSorted

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Member Area "
    Private iButtonAreaWidth As Integer = 45
    Private iMinControlHeight As Integer = 200
    Private iMinControlWidth As Integer = 200
    Private iUpDownAreaWidth As Integer = 40

#End Region


#Region " SelectCombo Events "

    ''<summary>Occurs after item has been removed from Target list and added to Source</summary>
    ''<param name="sender">The object which caused the event to be raised (usually the control itself)</param>
    ''<param name="e">Any arguments provided (normally this will be EventArgs.Empty)</param>
    ''<remarks>no remarks</remarks>
    Public Event TargetList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RemoveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RemoveAllButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AddAllButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    
    ' Array of items added to target list
    Public Event TargetList_ItemAdded(ByVal sender As Object, ByVal item() As Object)

#End Region

#Region " SelectCombo Implementation "

    Private Sub UserControl1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub SelectCombo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim sError As String = "Attempted to make SelectCombo control too small"

        ' Test we are not wanting to make control too small
        If MyBase.Size.Width < iMinControlWidth Then
            Dim myEx As New ApplicationException(sError)
            myEx.Source = sError

        End If
        If MyBase.Size.Height < iMinControlHeight Then
            Dim myEx As New ApplicationException(sError)
            myEx.Source = sError

        End If

        ' Resize
        Dim SourceListWidth As Integer = CInt(0.5 * (MyBase.Size.Width - iButtonAreaWidth - iUpDownAreaWidth))
        ' Both lists share the width left over from the button columns. For example, a width of
        ' 368 gives 0.5 * (368 - 45 - 40) = 141.5, which CInt rounds to 142. The target takes the
        ' source list's height.
        lstSource.Size = New Size(SourceListWidth, lstSource.Size.Height)
        lstTarget.Size = New Size(SourceListWidth, lstSource.Size.Height)

        ' Re-Position the Buttons appropriately horizontally
        Dim ButtonAreaXStart As Integer = SourceListWidth + ((iButtonAreaWidth - btnAdd.Size.Width) \ 2)
        ' The buttons are centred in their column using btnAdd's width. With 32 that is (45 - 32)
        ' \ 2 = 6, so X = 142 + 6 = 148.
        btnAdd.Location = New Point(ButtonAreaXStart, btnAdd.Location.Y)
        btnAddAll.Location = New Point(ButtonAreaXStart, btnAddAll.Location.Y)
        btnRemove.Location = New Point(ButtonAreaXStart, btnRemove.Location.Y)
        btnClear.Location = New Point(ButtonAreaXStart, btnClear.Location.Y)

        'Reposition the Target List
        Dim TargetListPosition As Integer = SourceListWidth + iButtonAreaWidth
        ' 142 + 45 = 187.
        lstTarget.Location = New Point(TargetListPosition, lstTarget.Location.Y)

    End Sub


    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Build list of objects added
        Dim ObjectsAdded(lstSource.SelectedItems.Count - 1) As Object
        Dim ObjectIndex As Integer = 0

        ' Add selected items to Target list
        lstTarget.BeginUpdate()
        Dim oObject As Object
        For Each oObject In lstSource.SelectedItems
            ' Setting SelectedIndex adds each new item to the target selection. Earlier target
            ' selections are kept because the target selection is not cleared first here.
            lstTarget.SelectedIndex = lstTarget.Items.Add(oObject)
            ObjectsAdded(ObjectIndex) = oObject
            ObjectIndex += 1
        Next
        lstTarget.EndUpdate()

        'Remove items from original list
        lstSource.BeginUpdate()
        Dim zCount As Integer
        ' Go from the end: each Remove drops an item from SelectedItems, so counting up would skip
        ' entries or run past the shrunken collection.
        For zCount = lstSource.SelectedItems.Count - 1 To 0 Step -1
            lstSource.Items.RemoveAt(lstSource.SelectedIndices(zCount))
        Next
        lstSource.EndUpdate()

        ' Update buttons
        UpdateButtonAppearance()


        lstTarget.Focus()   '  Give it the focus so that delete key BUG with listboxes can be avoided

        ' Raise event
        RaiseEvent AddButton_Click(sender, e)
        ' Raised after the source list has been updated, so handlers see both lists in their final
        ' state.
        RaiseEvent TargetList_ItemAdded(lstTarget, ObjectsAdded)
    End Sub


    Private Sub btnAddAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAll.Click
        ' Build the list of items added.
        Dim ObjectsAdded(lstSource.Items.Count - 1) As Object
        Dim ObjectIndex As Integer = 0
        ' Clear the target selection first so that only the items added by this call remain
        ' selected.
        lstTarget.SelectedIndex = -1

        ' Add all items to Target list
        lstTarget.BeginUpdate()
        Dim oObject As Object
        For Each oObject In lstSource.Items
            lstTarget.SelectedIndex = lstTarget.Items.Add(oObject)
            ObjectsAdded(ObjectIndex) = oObject
            ObjectIndex += 1
        Next
        lstTarget.EndUpdate()

        'Clear the main SourceList
        lstSource.Items.Clear()

        ' Update buttons
        UpdateButtonAppearance()

        lstTarget.Focus()   '  Give it the focus so that delete key BUG with listboxes can be avoided

        ' Raise event
        RaiseEvent AddAllButton_Click(sender, e)
        RaiseEvent TargetList_ItemAdded(lstTarget, ObjectsAdded)
    End Sub


    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' DO NOT SORT THE OTHER LIST

        lstSource.SelectedIndex = -1

        'Remove all selected items from the target list to the source list
        lstTarget.BeginUpdate()
        Dim zCount As Integer
        ' -- The list of selected items will shrink as you move them, so we must move the index backwards from the end
        For zCount = lstTarget.SelectedItems.Count - 1 To 0 Step -1
            ' lstSource is Sorted, so Add returns the item's sorted position rather than the end.
            ' In MultiExtended mode setting SelectedIndex adds to the selection, so every item
            ' moved back ends up selected.
            lstSource.SelectedIndex = lstSource.Items.Add(lstTarget.SelectedItems(zCount))
            lstTarget.Items.RemoveAt(lstTarget.SelectedIndices(zCount))
        Next
        lstTarget.EndUpdate()

        ' Update buttons
        UpdateButtonAppearance()

        lstSource.Focus()   '  Give it the focus so that delete key BUG with listboxes can be avoided

        RaiseEvent RemoveButton_Click(sender, e)
    End Sub


    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' DO NOT SORT THE OTHER LIST
        ' Remove all items from the target list.
        lstSource.SelectedIndex = -1
        lstSource.BeginUpdate()
        Dim oitem As Object
        For Each oitem In lstTarget.Items
            lstSource.SelectedIndex = lstSource.Items.Add(oitem)
        Next
        lstSource.EndUpdate()
        ' Cleared only after the loop, because the collection cannot change while For Each is
        ' enumerating it.
        lstTarget.Items.Clear()
        ' Pretend to raise the selectedindexchanged event from the lstTarget (to change focus etc)
        RaiseEvent TargetList_SelectedIndexChanged(sender, e)
        ' Update buttons
        UpdateButtonAppearance()

        lstSource.Focus()   '  Give it the focus so that delete key BUG with listboxes can be avoided

        RaiseEvent RemoveAllButton_Click(sender, e)
    End Sub

    Private Sub UpdateButtonAppearance()
        ' Update buttons
        btnClear.Enabled = lstTarget.Items.Count > 0
        btnRemove.Enabled = lstTarget.SelectedItems.Count > 0
        btnAdd.Enabled = lstSource.SelectedItems.Count > 0
        btnAddAll.Enabled = lstSource.Items.Count > 0
        ' Up and Down need exactly one selected item, so SelectedIndex is that item. Up is
        ' disabled on the first row and Down on the last.
        btnUp.Enabled = (lstTarget.SelectedItems.Count > 0) AndAlso (lstTarget.SelectedIndex <> 0) AndAlso (lstTarget.SelectedItems.Count = 1)
        btnDown.Enabled = (lstTarget.SelectedItems.Count > 0) AndAlso (lstTarget.SelectedIndex <> lstTarget.Items.Count - 1) AndAlso (lstTarget.SelectedItems.Count = 1)
    End Sub

    ''' <summary>
    ''' The index is into the target list; an index out of range makes the collection throw.
    ''' </summary>
    Default Public ReadOnly Property SelectedItem(ByVal iIndex As Integer) As Object
        Get
            Return lstTarget.Items(iIndex)
        End Get
    End Property

    ''' <summary>
    ''' This is the live target collection. Changes made through it bypass UpdateButtonAppearance.
    ''' </summary>
    Public ReadOnly Property SelectedItems() As ListBox.ObjectCollection
        Get
            Return lstTarget.Items()
        End Get
    End Property

    Public ReadOnly Property SelectedCount() As Integer
        Get
            Return lstTarget.Items.Count()
        End Get
    End Property
    Public ReadOnly Property AvailableCount() As Integer
        Get
            Return lstSource.Items.Count()
        End Get
    End Property

    ''' <summary>
    ''' The source is sorted, so the item lands in sorted order. AddToTarget appends at the end.
    ''' </summary>
    Public Sub AddToSource(ByVal oItem As Object)
        lstSource.Items.Add(oItem)
        UpdateButtonAppearance()
    End Sub

    Public Sub AddToTarget(ByVal oItem As Object)
        lstTarget.Items.Add(oItem)
        UpdateButtonAppearance()
    End Sub

    Public ReadOnly Property AvailableItem(ByVal iIndex As Integer) As Object
        Get
            Return lstSource.Items(iIndex)
        End Get

    End Property


    ''<summary>DisplayMember property is required to set display member of all lists in control</summary>
    ''<param name="Display Member">Name of Business Object's property to display</param>
    ''<remarks>no remarks</remarks>
    Public Property DisplayMember() As String
        Get
            Return lstSource.DisplayMember
        End Get
        Set(ByVal DisplayMemberName As String)
            lstSource.DisplayMember = DisplayMemberName
            lstTarget.DisplayMember = DisplayMemberName
        End Set
    End Property

    ''<summary>Clear() clears all lists in control</summary>
    ''<remarks>remove with caution</remarks>
    Public Sub Clear()
        lstSource.Items.Clear()
        lstTarget.Items.Clear()
        UpdateButtonAppearance()
    End Sub

    Public Sub ClearSourceList()
        lstSource.Items.Clear()
    End Sub

    Public Sub ClearTargetList()
        lstTarget.Items.Clear()
        UpdateButtonAppearance()
    End Sub

    Public Sub SetFocus()
        lstSource.Focus()
        ' Select the first item only when the list is not empty.
        If lstSource.Items.Count > 0 Then
            lstSource.SelectedIndex = 0
        End If
    End Sub

    ' Added for Form359 (where we double click to move items)
    Private Sub lstSource_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSource.DoubleClick
        ' Handlers of AddButton_Click receive Nothing for both sender and e when the add comes
        ' from a double-click.
        btnAdd_Click(Nothing, Nothing)
    End Sub

    ' Added for Form359 (where we double click to move items)
    Private Sub lstTarget_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTarget.DoubleClick
        btnRemove_Click(Nothing, Nothing)
    End Sub

    Private Sub lstSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSource.SelectedIndexChanged
        UpdateButtonAppearance()
    End Sub

    Private Sub lstTarget_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTarget.SelectedIndexChanged
        UpdateButtonAppearance()
        RaiseEvent TargetList_SelectedIndexChanged(sender, e)
    End Sub


    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        ' Relies on Down being enabled only for a single selected item that is not last. After
        ' Remove the list is one shorter, so inserting at iIndex + 1 places the item after its old
        ' neighbour. For example, index 2 moves to index 3.
        Dim zObject As Object = lstTarget.SelectedItem
        Dim iIndex As Integer = lstTarget.SelectedIndex
        lstTarget.Items.RemoveAt(iIndex)
        lstTarget.Items.Insert(iIndex + 1, zObject)
        lstTarget.SelectedIndex = iIndex + 1
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim zObject As Object = lstTarget.SelectedItem
        Dim iIndex As Integer = lstTarget.SelectedIndex
        lstTarget.Items.RemoveAt(iIndex)
        ' Up is enabled only when the index is above 0, so iIndex - 1 is never negative.
        lstTarget.Items.Insert(iIndex - 1, zObject)
        lstTarget.SelectedIndex = iIndex - 1
    End Sub

    ' Ensures that only one listbox has focus at once to avoid marking the focus at start up.
    Private Sub lstTarget_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTarget.Click
        ' Clicking one list clears the other's selection, and the resulting SelectedIndexChanged
        ' refreshes the buttons.
        lstSource.SelectedIndex = -1
    End Sub

    Private Sub lstSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSource.Click
        lstTarget.SelectedIndex = -1
    End Sub


#End Region


End Class
End Namespace
