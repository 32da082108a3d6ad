' A two-list picker control in which items move between an available (source) list and a chosen
' (target) list through four buttons or by double-clicking. Each move handler clears the receiving
' list's selection, copies the items across, selects them there, removes them from the sending
' list, refreshes the button states and raises a matching public event. UpdateButtonAppearance is
' the single place that sets button enablement, and it runs after every move, public add or clear
' and selection change. The public members read and fill the two lists directly, with the target
' list treated as the selection.
Imports System
Imports System.Windows.Forms

Namespace ACTExpo.Controls
Partial Public Class SelectComboSorted
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Horizontal strip kept between the two list boxes for the button column; Resize gives each
    ''' list half of whatever width remains.
    ''' </summary>
    Dim iButtonAreaWidth As Integer = 45
    Dim iMinControlHeight As Integer = 200
    Dim iMinControlWidth As Integer = 200

#Region " Events "

    Private Sub SelectCombo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim msg As String = "Attempted to make SelectCombo control too small"

        ' Error if minimum size is not met
        If (Me.Size.Width < iMinControlWidth) Then
            Dim ex As ApplicationException = New ApplicationException(msg)
            ex.Source = msg
        End If
        If (Me.Size.Height < iMinControlHeight) Then
            Dim ex As ApplicationException = New ApplicationException(msg)
            ex.Source = msg
        End If

        ' Example: width 400 gives 0.5 * (400 - 45) = 177.5, which CInt rounds to even, 178.
        Dim iListBoxWidth As Integer = CInt(0.5 * (Me.Size.Width - iButtonAreaWidth))

        lstSource.Size = New System.Drawing.Size(iListBoxWidth, lstSource.Size.Height)
        ' Both lists take the source list's current height, so only their widths follow the
        ' control.
        lstTarget.Size = New System.Drawing.Size(iListBoxWidth, lstSource.Size.Height)

        ' Centres the buttons in the strip; with 178-pixel lists and a 25-pixel button, X = 178 +
        ' (45 - 25) \ 2 = 188.
        Dim iButtonX As Integer = iListBoxWidth + (iButtonAreaWidth - btnAdd.Size.Width) \ 2

        btnAdd.Location = New System.Drawing.Point(iButtonX, btnAdd.Location.Y)
        btnAddAll.Location = New System.Drawing.Point(iButtonX, btnAddAll.Location.Y)
        btnRemove.Location = New System.Drawing.Point(iButtonX, btnRemove.Location.Y)
        btnClear.Location = New System.Drawing.Point(iButtonX, btnClear.Location.Y)

    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim oItem As Object
        Dim iIndex As Integer

        ' Select nothing in target list
        lstTarget.SelectedIndex = -1

        ' Add all selected source list items to target list
        ' and select them
        For Each oItem In lstSource.SelectedItems()
            ' Items.Add returns the new item's index, so each copied item is selected in the
            ' target as soon as it is added.
            lstTarget.SelectedIndex = lstTarget.Items.Add(oItem)
        Next oItem

        ' Remove all selected source list items
        ' Start at end to accommodate reduction in item count
        lstSource.BeginUpdate()
        ' Removing an item shrinks SelectedItems, so walking from the last index down keeps the
        ' remaining indices valid.
        For iIndex = lstSource.SelectedItems.Count - 1 To 0 Step -1
            lstSource.Items.Remove(lstSource.SelectedItems(iIndex))
        Next iIndex
        lstSource.EndUpdate()

        UpdateButtonAppearance()

        lstTarget.Focus()

        ' When reached by double-clicking the source list, sender and e are Nothing here.
        RaiseEvent AddButton_Click(sender, e)

    End Sub

    Private Sub btnAddAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddAll.Click
        Dim oItem As Object

        ' Select nothing in target list
        lstTarget.SelectedIndex = -1

        ' Add all source list items to target list
        ' and select them
        lstTarget.BeginUpdate()
        For Each oItem In lstSource.Items
            ' The source is cleared only after this loop, because clearing it while enumerating
            ' would change the collection mid-iteration.
            lstTarget.SelectedIndex = lstTarget.Items.Add(oItem)
        Next oItem
        lstTarget.EndUpdate()

        ' Remove all source list items
        lstSource.Items.Clear()

        UpdateButtonAppearance()

        lstTarget.Focus()

        RaiseEvent AddAllButton_Click(sender, e)

    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim iIndex As Integer

        ' Select nothing in source list
        lstSource.SelectedIndex = -1

        ' Add all selected target list items to source list
        ' and select them
        ' Remove all selected target list items
        ' Start at end to accomate reduction in item count
        lstTarget.BeginUpdate()
        For iIndex = lstTarget.SelectedItems.Count - 1 To 0 Step -1
            ' The item is read by index before removal, so the same index serves both the add and
            ' the remove; items arrive in the source in reverse selection order.
            lstSource.SelectedIndex = lstSource.Items.Add(lstTarget.SelectedItems(iIndex))
            lstTarget.Items.Remove(lstTarget.SelectedItems(iIndex))
        Next iIndex
        lstTarget.EndUpdate()

        UpdateButtonAppearance()

        lstSource.Focus()

        ' Reached with Nothing arguments when the target list is double-clicked.
        RaiseEvent RemoveButton_Click(sender, e)

    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Dim oItem As Object

        ' Select nothing in source list
        lstSource.SelectedIndex = -1

        ' Add all target list items to source list
        ' and select them
        lstSource.BeginUpdate()
        For Each oItem In lstTarget.Items
            ' Mirrors Add All in the other direction: every target item is copied and selected,
            ' then the target is emptied.
            lstSource.SelectedIndex = lstSource.Items.Add(oItem)
        Next oItem
        lstSource.EndUpdate()

        ' Remove all target list items
        lstTarget.Items.Clear()

        UpdateButtonAppearance()

        lstSource.Focus()

        RaiseEvent RemoveAllButton_Click(sender, e)

    End Sub

    Private Sub UpdateButtonAppearance()
        ' Update the Add/Remove list button enable/disable state
        ' based on the List Box contents
        btnClear.Enabled = (lstTarget.Items.Count > 0)
        ' Add and Remove depend on selection, while Add All and Clear depend only on whether the
        ' list has items.
        btnRemove.Enabled = (lstTarget.SelectedItems.Count > 0)
        btnAdd.Enabled = (lstSource.SelectedItems.Count > 0)
        btnAddAll.Enabled = (lstSource.Items.Count > 0)

    End Sub

    Public Event AddAllButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RemoveAllButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RemoveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region


#Region " Public Interface "

    ''' <summary>
    ''' Default property, so control(i) returns the i-th chosen item; an index outside the target
    ''' list throws from the ListBox collection.
    ''' </summary>
    Default Public ReadOnly Property SelectedItem(ByVal iIndex As Integer) As Object
        Get
            Return lstTarget.Items(iIndex)
        End Get
    End Property

    Public ReadOnly Property SelectedItems() As System.Windows.Forms.ListBox.ObjectCollection
        Get
            ' Returns the live target collection, so changes made through it alter the list
            ' directly and do not refresh the buttons.
            Return lstTarget.Items()
        End Get
    End Property

    Public ReadOnly Property NotSelectedItems() As System.Windows.Forms.ListBox.ObjectCollection
        Get
            Return lstSource.Items()
        End Get
    End Property

    Public ReadOnly Property SelectedCount() As Integer
        Get
            Return lstTarget.Items.Count
        End Get

    End Property

    Public ReadOnly Property AvailableCount() As Integer
        Get
            Return lstSource.Items.Count
        End Get

    End Property

    ''' <summary>
    ''' Used to fill the available list; the refresh enables Add All once the first item arrives.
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

    ''' <summary>
    ''' Reads from the source only but writes both lists, so the two always show items the same way
    ''' after a set.
    ''' </summary>
    Public Property DisplayMember() As String
        Get
            Return lstSource.DisplayMember

        End Get
        Set(ByVal Value As String)
            lstSource.DisplayMember = Value
            lstTarget.DisplayMember = Value

        End Set
    End Property

    ''' <summary>
    ''' Empties both lists, leaving all four buttons disabled.
    ''' </summary>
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
        ' Selecting the first item raises SelectedIndexChanged, which enables Add.
        If lstSource.Items.Count > 0 Then lstSource.SelectedIndex = 0

    End Sub

#End Region

    Private Sub lstSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSource.SelectedIndexChanged
        ' Clicks, keyboard moves and the code's own SelectedIndex assignments all reach here,
        ' keeping the buttons in step with selection.
        UpdateButtonAppearance()

    End Sub

    Private Sub lstTarget_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTarget.SelectedIndexChanged
        UpdateButtonAppearance()

    End Sub

    Private Sub lstTarget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTarget.Click
        'fix: deux listes avec des items selectionnes
        lstSource.SelectedIndex = -1

    End Sub

    Private Sub lstSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSource.Click
        'fix: deux listes avec des items selectionnes
        lstTarget.SelectedIndex = -1

    End Sub

    Private Sub lstSource_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSource.DoubleClick
        ' Double-click moves the current source selection exactly as the Add button does.
        Me.btnAdd_Click(Nothing, Nothing)

    End Sub

    Private Sub lstTarget_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTarget.DoubleClick
        Me.btnRemove_Click(Nothing, Nothing)

    End Sub

End Class
End Namespace
