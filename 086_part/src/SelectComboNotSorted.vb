''' <summary>
''' A two-list picker control: items move between a source list on the left and a target list on the
''' right through add, add-all, remove and remove-all buttons, and a single selected target item can
''' be moved up or down. Each add or remove handler moves the items, calls UpdateButtonAppearance to
''' enable buttons from the new counts and selections, and then raises the host events. The up and
''' down handlers check no bounds of their own and depend on those button states. Host code fills
''' the lists through AddToSource and AddToTarget and reads the result through the target-list
''' properties.
''' </summary>
Public Class SelectComboNotSorted
#Region "Properites"

#Region "Declarations"
   ''' <summary>
   ''' Width of the gap between the two lists where the add and remove buttons are centred; the
   ''' resize layout uses it.
   ''' </summary>
   Private iButtonAreaWidth As Integer = 45
   ''' <summary>
   ''' Width left free to the right of the target list for the up and down buttons.
   ''' </summary>
   Private iUpDownAreaWidth As Integer = 40
   Private iMinControlWidth As Integer = 200
   Private iMinControlHeight As Integer = 200
#End Region

#Region "Events"

   Event TargetList_ItemAdded(ByVal sender As Object, ByVal item() As Object)
   Event AddAllButton_Click(ByVal sender As Object, ByVal e As EventArgs)
   Event AddButton_Click(ByVal sender As Object, ByVal e As EventArgs)
   Event RemoveAllButton_Click(ByVal sender As Object, ByVal e As EventArgs)
   Event RemoveButton_Click(ByVal sender As Object, ByVal e As EventArgs)
   Event TargetList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#End Region

   Public Sub New()
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

   End Sub

#Region "Methods"

#Region "Private Methods"

   Private Sub UserControl1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

   End Sub

   ''' <summary>
   ''' Splits the width left after the button gap and the up/down area equally between the lists.
   ''' For a width of 400: CInt(0.5 * 315) gives 158 (157.5 rounds to even), so the target list
   ''' starts at 158 + 45 = 203. With 35-pixel buttons, they sit at 158 + 5 = 163.
   ''' </summary>
   Private Sub SelectCombo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
      Dim iX As Integer
      Dim iTargetX As Integer
      Dim iTargetListWidth As Integer
      If Me.Size.Width < iMinControlWidth Then
         Dim strError As String = "Attempted to make SelectCombo control too small"
         Dim appErrorMin As New ApplicationException(strError)
         appErrorMin.Source = strError
      End If
      If Me.Size.Height < iMinControlHeight Then
         Dim strError As String = "Attempted to make SelectCombo control too small"
         Dim appErrorMin As New ApplicationException(strError)
         appErrorMin.Source = strError
      End If

      iTargetListWidth = CInt(0.5 * (Me.Size.Width - iButtonAreaWidth - iUpDownAreaWidth))

      lstSource.Size = New Size(iTargetListWidth, lstSource.Size.Height)
      ' The target list also takes the source list's height, so the two lists stay the same size.
      lstTarget.Size = New Size(iTargetListWidth, lstSource.Size.Height)
      iX = iTargetListWidth + (iButtonAreaWidth - btnAdd.Size.Width) \ 2
      btnAdd.Location = New Point(iX, btnAdd.Location.Y)
      btnAddAll.Location = New Point(iX, btnAddAll.Location.Y)
      btnRemove.Location = New Point(iX, btnRemove.Location.Y)
      btnClear.Location = New Point(iX, btnClear.Location.Y)
      iTargetX = iTargetListWidth + iButtonAreaWidth
      lstTarget.Location = New Point(iTargetX, lstTarget.Location.Y)
   End Sub

   Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
      Dim i As Integer
      ' Sized to the selection count; with nothing selected this is an empty array.
      Dim objItemArray(lstSource.SelectedItems.Count - 1) As Object
      Dim objItem As Object

      i = 0
      lstTarget.BeginUpdate()
      For Each objItem In lstSource.SelectedItems
         lstTarget.SelectedIndex = lstTarget.Items.Add(objItem)
         objItemArray(i) = objItem
         i += 1
      Next
      lstTarget.EndUpdate()
      lstSource.BeginUpdate()
      ' Removes from the highest selected index down, so earlier indices stay valid. With indices
      ' 1 and 3 selected, 3 goes first and index 1 still names the right item.
      For i = lstSource.SelectedItems.Count - 1 To 0 Step -1
         lstSource.Items.RemoveAt(lstSource.SelectedIndices(i))
      Next
      lstSource.EndUpdate()
      UpdateButtonAppearance()
      lstTarget.Focus()
      RaiseEvent AddButton_Click(sender, e)
      ' The sender is the target list, and the array holds the moved items in the order they had
      ' in the source list.
      RaiseEvent TargetList_ItemAdded(lstTarget, objItemArray)
   End Sub

   Private Sub btnAddAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddAll.Click
      Dim i As Integer
      Dim item As Object
      Dim objItemArray(lstSource.Items.Count - 1) As Object
      i = 0
      ' Clears the target selection before the loop, so the selection afterwards comes only from
      ' the items added here.
      lstTarget.SelectedIndex = -1
      lstTarget.BeginUpdate()
      For Each item In lstSource.Items
         lstTarget.SelectedIndex = lstTarget.Items.Add(item)
         objItemArray(i) = item
         i += 1
      Next
      lstTarget.EndUpdate()
      lstSource.Items.Clear()
      UpdateButtonAppearance()
      lstTarget.Focus()
      RaiseEvent AddAllButton_Click(sender, e)
      RaiseEvent TargetList_ItemAdded(lstTarget, objItemArray)
   End Sub

   ''' <summary>
   ''' Walks the selection backwards, so SelectedItems(i) and SelectedIndices(i) still name the same
   ''' item after each higher one is removed. Items are therefore appended to the source list in
   ''' reverse of their target order.
   ''' </summary>
   Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
      Dim i As Integer
      lstSource.SelectedIndex = -1
      lstTarget.BeginUpdate()
      For i = lstTarget.SelectedItems.Count - 1 To 0 Step -1
         lstSource.SelectedIndex = lstSource.Items.Add(lstTarget.SelectedItems(i))
         lstTarget.Items.RemoveAt(lstTarget.SelectedIndices(i))
      Next
      lstTarget.EndUpdate()
      UpdateButtonAppearance()
      lstSource.Focus()
      RaiseEvent RemoveButton_Click(sender, e)
   End Sub

   Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
      Dim item As Object

      lstSource.SelectedIndex = -1
      lstSource.BeginUpdate()
      ' Copies every target item back to the end of the source list, then empties the target in
      ' one step.
      For Each item In lstTarget.Items
         lstSource.SelectedIndex = lstSource.Items.Add(item)
      Next
      lstSource.EndUpdate()
      lstTarget.Items.Clear()
      RaiseEvent TargetList_SelectedIndexChanged(sender, e)
      UpdateButtonAppearance()
      lstSource.Focus()
      RaiseEvent RemoveAllButton_Click(sender, e)
   End Sub

   ''' <summary>
   ''' Recomputes every button's Enabled state from the lists. Up requires exactly one selected
   ''' target item that is not first, and Down requires exactly one that is not last; the move
   ''' handlers rely on this for their indices.
   ''' </summary>
   Private Sub UpdateButtonAppearance()
      btnClear.Enabled = (lstTarget.Items.Count > 0)
      btnRemove.Enabled = (lstTarget.SelectedItems.Count > 0)
      btnAdd.Enabled = (lstSource.SelectedItems.Count > 0)
      btnAddAll.Enabled = (lstSource.Items.Count > 0)
      btnUp.Enabled = (lstTarget.SelectedItems.Count > 0 AndAlso _
                                                             lstTarget.SelectedIndex <> 0 AndAlso _
                                                             lstTarget.SelectedItems.Count = 1)
      btnDown.Enabled = (lstTarget.SelectedItems.Count > 0 AndAlso _
                                                                lstTarget.SelectedIndex <> lstTarget.Items.Count - 1 AndAlso _
                                                                lstTarget.SelectedItems.Count = 1)
   End Sub

#End Region

#Region "Public Methods"

   ''' <summary>
   ''' Default property that indexes the target list; an index outside the list makes the ListBox
   ''' collection throw.
   ''' </summary>
   Default Public ReadOnly Property SelectedItem(ByVal iIndex As Integer) As Object
      Get
         Return lstTarget.Items(iIndex)
      End Get
   End Property

   ''' <summary>
   ''' Returns the live target collection. Changes made through it are not followed by a button
   ''' update.
   ''' </summary>
   Public ReadOnly Property SelectedItems() As ListBox.ObjectCollection
      Get
         Return lstTarget.Items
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
   ''' The getter reads only the source list, while the setter keeps both lists on the same member.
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

   ''' <summary>
   ''' Selecting the first item raises SelectedIndexChanged, which refreshes the buttons; an empty
   ''' list is left without a selection.
   ''' </summary>
   Public Sub SetFocus()
      lstSource.Focus()
      If lstSource.Items.Count > 0 Then
         lstSource.SelectedIndex = 0
      End If
   End Sub

#End Region

#End Region

   Private Sub lstSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSource.SelectedIndexChanged
      UpdateButtonAppearance()
   End Sub

   ''' <summary>
   ''' Besides refreshing the buttons, this forwards the target selection change to the host.
   ''' </summary>
   Private Sub lstTarget_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTarget.SelectedIndexChanged
      UpdateButtonAppearance()
      RaiseEvent TargetList_SelectedIndexChanged(sender, e)
   End Sub

   Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
      Dim oItem As Object
      Dim iIndex As Integer

      oItem = lstTarget.SelectedItem
      iIndex = lstTarget.SelectedIndex

      ' Remove-then-insert shifts the item one place. For example, an item at index 2 of 5 ends at
      ' index 3 and is selected again there.
      lstTarget.Items.RemoveAt(iIndex)
      lstTarget.Items.Insert(iIndex + 1, oItem)
      lstTarget.SelectedIndex = iIndex + 1
   End Sub

   Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
      Dim oItem As Object
      Dim iIndex As Integer

      oItem = lstTarget.SelectedItem
      iIndex = lstTarget.SelectedIndex

      ' Needs a selected index of at least 1, which UpdateButtonAppearance guarantees by disabling
      ' Up at the top.
      lstTarget.Items.RemoveAt(iIndex)
      lstTarget.Items.Insert(iIndex - 1, oItem)
      lstTarget.SelectedIndex = iIndex - 1
   End Sub

   ''' <summary>
   ''' Clicking either list clears the other's selection, so only one side holds a selection after a
   ''' click, and Add and Remove are not both enabled by it.
   ''' </summary>
   Private Sub lstTarget_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTarget.Click
      lstSource.SelectedIndex = -1
   End Sub

   Private Sub lstSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSource.Click
      lstTarget.SelectedIndex = -1
   End Sub
End Class
