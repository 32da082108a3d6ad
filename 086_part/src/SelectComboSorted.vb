''' <summary>
''' User control with two list boxes side by side, an available list and a chosen list, and four
''' buttons between them that move the selected items or every item across. Each button handler adds
''' items to the receiving list and takes them out of the sending one. It then refreshes the button
''' states through UpdateButtonAppearance, focuses the receiving list, and only then raises the
''' matching public event, so a host sees the lists already changed. Callers fill the lists with
''' AddToSource and AddToTarget and read the chosen side through the default indexer, SelectedItems
''' and SelectedCount.
''' </summary>
Public Class SelectComboSorted

    ''' <summary>
    ''' Each event passes on the clicked button's own sender and arguments.
    ''' </summary>
    Public Event AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RemoveAllButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AddAllButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RemoveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

#Region " Control Variables "
    ' Control variables
    Private iButtonAreaWidth As Integer = 45
    Private iMinControlHeight As Integer = 200
    Private iMinControlWidth As Integer = 200
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub SelectCombo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Description: Handles resizing of the control.

        Dim iNewLeft As Integer
        Const cResizeError As String = "Attempted to make SelectCombo control too small"

        If Me.Size.Width < iMinControlWidth Then
            Dim excp As New ApplicationException(cResizeError)
            excp.Source = cResizeError
        End If

        If Me.Size.Height < iMinControlHeight Then
            Dim excp As New ApplicationException(cResizeError)
            excp.Source = cResizeError
        End If

        ' Resize the child controls.
        Dim iAreaWidth As Integer = (Me.Size.Width - iButtonAreaWidth) * 0.5
        Me.lstSource.Size = New Size(iAreaWidth, Me.lstSource.Size.Height)
        ' The target takes the source's height rather than its own, so both lists stay the same
        ' height.
        Me.lstTarget.Size = New Size(iAreaWidth, Me.lstSource.Size.Height)

        ' Reposition the buttons.
        iNewLeft = iAreaWidth + ((iButtonAreaWidth - Me.btnAdd.Size.Width) \ 2)
        Me.btnAdd.Location = New Point(iNewLeft, Me.btnAdd.Location.Y)
        Me.btnAddAll.Location = New Point(iNewLeft, Me.btnAddAll.Location.Y)
        Me.btnRemove.Location = New Point(iNewLeft, Me.btnRemove.Location.Y)
        Me.btnClear.Location = New Point(iNewLeft, Me.btnClear.Location.Y)
    End Sub

#Region " Button Handling "

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Description: Moves selected items from listbox 1 to listbox 2.

        ' Variables
        Dim obj As Object
        Dim i As Integer

        ' Clears the old target selection so that the newly moved items are the ones marked.
        lstTarget.SelectedIndex = -1
        ' Add selected items to list 2.
        For Each obj In lstSource.SelectedItems
            ' Items.Add returns the index where the item was placed, so the moved item is selected
            ' wherever it lands.
            lstTarget.SelectedIndex = lstTarget.Items.Add(obj)
        Next

        lstSource.BeginUpdate()
        ' Remove selected items from list 1.
        For i = lstSource.SelectedItems.Count - 1 To 0 Step -1
            lstSource.Items.Remove(lstSource.SelectedItems(i))
        Next
        lstSource.EndUpdate()

        UpdateButtonAppearance()
        lstTarget.Focus()

        RaiseEvent AddButton_Click(sender, e)
    End Sub

    ' Add all
    Private Sub btnAddAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddAll.Click
        ' Description: Moves all items from listbox 1 to listbox 2

        ' Variables
        Dim obj As Object

        lstTarget.SelectedIndex = -1
        lstTarget.BeginUpdate()
        For Each obj In lstSource.Items
            ' Marks each added item as it arrives, so the last one added ends up selected.
            lstTarget.SelectedIndex = lstTarget.Items.Add(obj)
        Next
        lstTarget.EndUpdate()

        ' The source is cleared only after every item has been copied, so nothing is lost partway
        ' through.
        lstSource.Items.Clear()

        UpdateButtonAppearance()
        lstTarget.Focus()

        RaiseEvent AddAllButton_Click(sender, e)
    End Sub

    ' Remove button
    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' Description: removes items from listbox 2 which
        '              are selected.

        ' Variables
        Dim i As Integer

        lstSource.SelectedIndex = -1
        ' Add items back to list 1
        lstTarget.BeginUpdate()
        For i = lstTarget.SelectedItems.Count - 1 To 0 Step -1
            ' Adding and removing happen in the same pass. Removing SelectedItems(i) shortens the
            ' collection by one, so the next index, i - 1, still points at an item.
            lstSource.SelectedIndex = lstSource.Items.Add(lstTarget.SelectedItems(i))
            ' Remove items from list 2
            lstTarget.Items.Remove(lstTarget.SelectedItems(i))
        Next
        lstTarget.EndUpdate()

        UpdateButtonAppearance()
        lstSource.Focus()

        RaiseEvent RemoveButton_Click(sender, e)
    End Sub

    ' Remove all button
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Description: clear all items from listbox 2

        ' Variables
        Dim obj As Object

        lstSource.SelectedIndex = -1
        lstSource.BeginUpdate()
        For Each obj In lstTarget.Items
            lstSource.SelectedIndex = lstSource.Items.Add(obj)
        Next
        lstSource.EndUpdate()
        lstTarget.Items.Clear()

        UpdateButtonAppearance()
        lstSource.Focus()

        RaiseEvent RemoveAllButton_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Called after every move, every change to the lists through this class, and every selection
    ''' change. The four buttons therefore track the list contents: Remove needs a target selection,
    ''' Add needs a source selection, and the two All buttons need a non-empty list.
    ''' </summary>
    Private Sub UpdateButtonAppearance()
        ' Description: Disables or enables buttons depending on the contents of the listboxes
        btnClear.Enabled = (lstTarget.Items.Count > 0)
        btnRemove.Enabled = (lstTarget.SelectedItems.Count > 0)
        btnAdd.Enabled = (lstSource.SelectedItems.Count > 0)
        btnAddAll.Enabled = (lstSource.Items.Count > 0)
    End Sub

#End Region

#Region " Functions "

    ''' <summary>
    ''' Indexes the target list, so an index outside 0 to SelectedCount - 1 throws from the list's
    ''' item collection.
    ''' </summary>
    Default Public ReadOnly Property SelectedItem(ByVal iIndex As Integer) As Object
        ' Description: Returns from listbox 2 the item requested.
        Get
            Return (Me.lstTarget.Items(iIndex))
        End Get
    End Property

    Public ReadOnly Property SelectedItems() As ListBox.ObjectCollection
        Get
            ' Returns the target's Items collection itself; adding or removing through it does not
            ' refresh the buttons.
            Return (Me.lstTarget.Items)
        End Get
    End Property

    Public ReadOnly Property SelectedCount() As Integer
        Get
            Return (Me.lstTarget.Items.Count)
        End Get
    End Property

    Public ReadOnly Property AvailableCount() As Integer
        Get
            Return (Me.lstSource.Items.Count)
        End Get
    End Property

    Public Sub AddToSource(ByVal oItem As Object)
        Me.lstSource.Items.Add(oItem)
        UpdateButtonAppearance()
    End Sub

    Public Sub AddToTarget(ByVal oItem As Object)
        Me.lstTarget.Items.Add(oItem)
        UpdateButtonAppearance()
    End Sub

    Public ReadOnly Property AvailableItem(ByVal iIndex As Integer) As Object
        Get
            Return (Me.lstSource.Items(iIndex))
        End Get
    End Property

    Public Property DisplayMember() As String
        Get
            ' Reads only the source, because the setter always gives both lists the same value.
            Return Me.lstSource.DisplayMember
        End Get
        Set(ByVal strMember As String)
            Me.lstSource.DisplayMember = strMember
            Me.lstTarget.DisplayMember = strMember
        End Set
    End Property

    Public Sub Clear()
        Me.lstSource.Items.Clear()
        Me.lstTarget.Items.Clear()
        UpdateButtonAppearance()
    End Sub

    Public Sub ClearSourceList()
        Me.lstSource.Items.Clear()
    End Sub

    Public Sub ClearTargetList()
        Me.lstTarget.Items.Clear()
        UpdateButtonAppearance()
    End Sub

    Public Sub SetFocus()
        Me.lstSource.Focus()
        If Me.lstSource.Items.Count > 0 Then
            ' Selecting the first item raises SelectedIndexChanged, which enables Add.
            Me.lstSource.SelectedIndex = 0
        End If
    End Sub

#End Region

    Private Sub lstSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSource.SelectedIndexChanged
        Call UpdateButtonAppearance()
    End Sub

    Private Sub lstTarget_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTarget.SelectedIndexChanged
        Me.UpdateButtonAppearance()
    End Sub

    Private Sub lstTarget_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTarget.Click
        ' Clicking one list drops the other list's selection. The resulting SelectedIndexChanged
        ' then disables the buttons that act on that other side.
        Me.lstSource.SelectedIndex = -1
    End Sub

    Private Sub lstSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSource.Click
        Me.lstTarget.SelectedIndex = -1
    End Sub

    Private Sub SelectComboSorted_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
