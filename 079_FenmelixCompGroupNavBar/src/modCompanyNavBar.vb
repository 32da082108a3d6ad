' Adds company navigation items to the company detail toolbar: first, previous, position label,
' next, last, an "Include divisions" toggle and an optional level label. Load takes the
' application's current company list, or builds one sorted by name, and keeps only top-level
' companies when the mode is unchecked. It then clones the buttons from templates taken from the
' contact toolbar. Each button click computes an index into curList and shows that company, and
' the CurrentCompanyChanged handler recomputes the index and refreshes the counter and buttons.
' biMode.Tag ("checked" or "unchecked") selects which list builder runs, and barCompany is only
' assigned in RemoveCompanyBar, so that must run before Load(True) adds items.
Option Explicit On

Imports Act.Framework
Imports Act.Framework.Companies
Imports Act.Shared.Collections
Imports DevComponents.DotNetBar
Imports System
Imports System.ComponentModel


Module modCompanyDetailNavBar

#Region "Variable declaration"
  ' the arraylists containing the groups selected
  Private aList(0) As ArrayList

  ' buttons
  Public biMode As New ButtonItem
  Private biFirst As New ButtonItem
  Private biLast As New ButtonItem
  Private biPrevious As New ButtonItem
  Private biNext As New ButtonItem
  'label that shows the current position in the navigation list
  Private liPosition As New LabelItem
  ' label that shows the current level
  Private liLevel As New LabelItem

  ' The list of companies currently being navigated
  Private curList As CompanyList

  ' list of sort criteria
  Private scCompanies(0) As SortCriteria

  ''' <summary>
  ''' Toolbars are looked up once, when they are still Nothing, and then reused on later calls.
  ''' </summary>
  Private barCompany As Bar
  Private barContact As Bar

  ' for creating the nav buttons
  Private newPos As Integer
  ''' <summary>
  ''' Set by the change handler to the company just shown and its zero-based index in curList.
  ''' </summary>
  Private PreviousCompany As Company
  Private PreviousPos As Integer

  Public bSkip As Boolean = False

  ' carry the current company between the list view and the detail view
  Public curCompanyFromListView As Company
  ''' <summary>
  ''' One-based position of the shown company; it stays -1 until Load or the change handler sets it.
  ''' </summary>
  Public curCompanyPosFromDetailView As Integer = -1
  ''' <summary>
  ''' One-shot flag: Load shows curCompanyFromListView only while this is True, then clears it.
  ''' </summary>
  Public UseFromCompanyList As Boolean = False


  ' Include divivions checkbox
  Public chkIncludeDivisions As CheckBox

#End Region

#Region "Button declaration"
  Public Sub RemoveCompanyBar(ByVal Refresh As Boolean)
    Try
      Dim TopW As New ACTExpo.ActTopWindow(ACTAPPL, ThisAddon)
      If barCompany Is Nothing Then
        barCompany = TopW.ViewSpecificToolbar(ACTExpo.ACTFunctions.ViewType.vwCompany)
      End If
      If barContact Is Nothing Then
        barContact = TopW.ViewSpecificToolbar(ACTExpo.ACTFunctions.ViewType.vwContact)
      End If

      ' Runs on every call so the clone templates are taken from the current contact and company
      ' toolbars.
      InitializeCloneButtons(barContact, barCompany)
      ' Remove existing buttons of this group
      Dim i As Integer
      ' Walks backwards so removing an item does not shift the indices still to be visited; with
      ' matches at 3 and 4, index 4 goes first and 3 is still valid.
      For i = barCompany.Items.Count - 1 To 0 Step -1
        ' Every item this module adds has a name containing "FenmelixNavigator", so only those
        ' are removed.
        If barCompany.Items.Item(i).Name.IndexOf("FenmelixNavigator") > -1 Then
          barCompany.Items.Remove(barCompany.Items.Item(i))
        End If
      Next i
      ' Any failure, such as a toolbar not being found, is swallowed and nothing is removed.
      If Refresh Then barCompany.Refresh()
    Catch ex As Exception
    End Try
  End Sub

  Public Sub Load(ByVal FirstTime As Boolean)
    Dim gLevel(0) As Integer
    gLevel(0) = 0

    ' Set sort order to ascending name
    'Set up an array of SortCriteria objects
    Dim cfdName As CompanyFieldDescriptor = ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor("TBL_COMPANY.NAME")
    ' Must be set before any list is built, because every company query here sorts with
    ' scCompanies.
    scCompanies(0) = New SortCriteria(cfdName, ListSortDirection.Ascending)

    ' If reading the current list throws, curList keeps its old value and the Nothing check below
    ' decides whether to rebuild.
    Try
      curList = ACTAPPL.ApplicationState.CurrentCompanyList
    Catch ex As Exception
    End Try

    If curList Is Nothing Then
      curList = ACTAPPL.ActFramework.Companies.GetCompanies(scCompanies)
      ACTAPPL.ApplicationState.CurrentCompanyList = curList
    End If

    ' Removing first keeps repeated Load calls from attaching the handler more than once.
    RemoveHandler ACTAPPL.CurrentCompanyChanged, AddressOf ACTAPP_CurrentCompanyChanged
    AddHandler ACTAPPL.CurrentCompanyChanged, AddressOf ACTAPP_CurrentCompanyChanged

    ' On the first load, the checkbox wins if it exists; otherwise only the saved value
    ' "unchecked" selects top-level mode.
    If FirstTime Then
      If Not chkIncludeDivisions Is Nothing Then
        If chkIncludeDivisions.Checked Then
          Create_Buttons(True)
        Else
          curList = GetCompaniesTopLevel(curList)
          ACTAPPL.ApplicationState.CurrentCompanyList = curList
          Create_Buttons(False)
        End If
      Else
        If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LASTMODEUSED_COMPANY) = "unchecked" Then
          curList = GetCompaniesTopLevel(curList)
          ACTAPPL.ApplicationState.CurrentCompanyList = curList
          Create_Buttons(False)
        Else
          Create_Buttons(True)
        End If
      End If
    Else
      ' On later loads only the toggle's icon and tag follow the checkbox; the list is neither
      ' rebuilt nor filtered.
      If Not chkIncludeDivisions Is Nothing Then
        If chkIncludeDivisions.Checked Then
          biMode.Icon = icoChecked
          biMode.Tag = "checked"
        Else
          biMode.Icon = icoUnchecked
          biMode.Tag = "unchecked"
        End If
      End If
    End If

    ' When the flag is not set, newPos keeps whatever index the last click or change event stored.
    If Not curCompanyFromListView Is Nothing Then
      If UseFromCompanyList Then
        ACTAPPL.UICompanyManager.ShowCompany(curCompanyFromListView)
        newPos = GetCurrentPos(curCompanyFromListView, curList)
        UseFromCompanyList = False
      End If
    Else

    End If

    Update_NavCounter(newPos)
    UpdateButtons(newPos)

    ' store the currentpostion which drops 1
    curCompanyPosFromDetailView = newPos + 1
  End Sub

  ''' <summary>
  ''' Tags every level-0 company in gList and fetches the tagged set, sorted by name. Tags are
  ''' cleared before and after because the input list's TaggedItems is reused. If the fetch returns
  ''' Nothing, all top-level companies are loaded instead.
  ''' </summary>
  Private Function GetCompaniesTopLevel(ByVal gList As CompanyList) As CompanyList
    Dim i As Integer

    gList.TaggedItems.Clear()
    For i = 0 To gList.Count - 1
      ' if level=0 then include in list
      If gList(i).HierarchyLevel = 0 Then gList.TaggedItems.Add(gList(i))
    Next i
    Dim clist As CompanyList
    clist = ACTAPPL.ActFramework.Companies.GetTaggedCompanies(scCompanies, gList)
    gList.TaggedItems.Clear()
    If Not clist Is Nothing Then
      Return clist
    Else
      Return ACTAPPL.ActFramework.Companies.GetTopLevelCompanies(scCompanies)
    End If

  End Function

  ''' <summary>
  ''' IDs starts with one slot, and each added ID fills the last slot and then grows the array by
  ''' one, so one empty slot always trails. For two companies A and B with no divisions, A goes in
  ''' slot 0, the size becomes 2, B goes in slot 1, the size becomes 3, and the trim leaves 2.
  ''' </summary>
  Private Function GetCompaniesWSubCompanies(ByVal gList As CompanyList) As CompanyList
    Dim i As Integer
    Dim IDs(0) As Guid

    For i = 0 To gList.Count - 1
      ' if has subcompanies, then retrieve those
      AddSubCompanies(gList(i), IDs)
    Next i

    ' Resize the array, removing the extra space created while recursing
    ReDim Preserve IDs(IDs.GetUpperBound(0) - 1)
    Return ACTAPPL.ActFramework.Companies.GetCompaniesByID(scCompanies, IDs)
  End Function

  ''' <summary>
  ''' Adds each parent before its divisions (depth first), recursing through every level. A company
  ''' reached both directly from the list and as a descendant has its ID added twice.
  ''' </summary>
  Private Sub AddSubCompanies(ByVal gp As Company, ByRef IDs() As Guid)
    If gp.HasSubCompanies Then
      IDs(IDs.GetUpperBound(0)) = gp.ID
      ReDim Preserve IDs(IDs.GetUpperBound(0) + 1)
      Dim subComp As CompanyList
      subComp = ACTAPPL.ActFramework.Companies.GetSubCompanies(gp, Nothing)
      For i As Integer = 0 To subComp.Count - 1
        AddSubCompanies(subComp(i), IDs)
      Next i
    Else
      IDs(IDs.GetUpperBound(0)) = gp.ID
      ReDim Preserve IDs(IDs.GetUpperBound(0) + 1)
    End If
  End Sub

  ' create the buttons
  Private Sub Create_Buttons(ByVal Include As Boolean)
    ' Navigation items are inserted from bar index 2, or from index 3 when the level label takes
    ' index 2.
    Dim pos As Integer = 2

    biMode.Name = "Mode1FenmelixNavigator"
    biMode.Text = "Include divisions"
    biMode.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText

    If Include Then
      biMode.Icon = icoChecked
      biMode.Tag = "checked"
    Else
      biMode.Icon = icoUnchecked
      biMode.Tag = "unchecked"
    End If
    AddHandler biMode.Click, AddressOf btnHierarchy_Click

    ' Templates are fetched only if not yet captured. When a template is missing, the matching
    ' field keeps its previous instance.
    If ForCloning_btnFirst Is Nothing Then
      InitializeCloneButtons(barContact, barCompany)
    End If

    If Not ForCloning_btnFirst Is Nothing Then
      biFirst = ForCloning_btnFirst.Clone
    End If

    If Not biFirst Is Nothing Then
      biFirst.Name = "FirstFenmelixNavigator"
      ' Cloned tooltips mention contacts, so the word is swapped for the company view.
      biFirst.Tooltip = biFirst.Tooltip.Replace("Contact", "Company")
      AddHandler biFirst.Click, AddressOf btnFirst_Click
    End If

    If Not ForCloning_btnPrevious Is Nothing Then
      biPrevious = ForCloning_btnPrevious.Clone
    End If

    If Not biPrevious Is Nothing Then
      biPrevious.Name = "PreviousFenmelixNavigator"
      biPrevious.Tooltip = biPrevious.Tooltip.Replace("Contact", "Company")
      AddHandler biPrevious.Click, AddressOf btnPrevious_Click
    End If

    ' If the label template is missing, Clone throws and both labels keep their previous
    ' instances.
    Try
      liPosition = ForCloning_lbCount.Clone
      liPosition.Name = "PositionFenmelixNavigator"
      liLevel = ForCloning_lbCount.Clone
      liLevel.Name = "LevelFenmelixNavigator"
      liLevel.Font = ForCloning_lbCount.font
    Catch ex As Exception

    End Try

    If Not ForCloning_btnNext Is Nothing Then
      biNext = ForCloning_btnNext.Clone
    End If

    If Not biNext Is Nothing Then
      biNext.Name = "NextFenmelixNavigator"
      biNext.Tooltip = biNext.Tooltip.Replace("Contact", "Company")
      AddHandler biNext.Click, AddressOf btnNext_Click
    End If

    If Not ForCloning_btnLast Is Nothing Then
      biLast = ForCloning_btnLast.Clone
    End If

    If Not biLast Is Nothing Then
      biLast.Name = "LastFenmelixNavigator"
      biLast.Tooltip = biLast.Tooltip.Replace("Contact", "Company")
      AddHandler biLast.Click, AddressOf btnLast_Click
    End If

    ' The HIERLEVEL setting is used as a Boolean to decide whether the level label is shown.
    If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.HIERLEVEL) Then
      barCompany.Items.Add(liLevel, 2)
      pos = 3
    End If

    ' The order here is the left-to-right order on the toolbar: first, previous, position, next,
    ' last, mode.
    barCompany.Items.Add(biFirst, pos + 0)
    barCompany.Items.Add(biPrevious, pos + 1)
    barCompany.Items.Add(liPosition, pos + 2)
    barCompany.Items.Add(biNext, pos + 3)
    barCompany.Items.Add(biLast, pos + 4)
    barCompany.Items.Add(biMode, pos + 5)
    barCompany.Refresh()

  End Sub

  Private Sub btnHierarchy_Click(ByVal sender As Object, ByVal e As EventArgs)
    Try
      ' The tag is toggled before the branch, so the branch sees the new mode: an unchecked tag
      ' now means divisions are being added.
      ToggleBiMode()
      If biMode.Tag = "checked" Then
        curList = GetCompaniesWSubCompanies(curList)
      Else
        curList = GetCompaniesTopLevel(curList)
      End If

    Catch ex As Exception
    End Try

    ' Runs even when building the list threw; in that case curList is unchanged but is still
    ' stored.
    ACTAPPL.ApplicationState.CurrentCompanyList = curList

    btnFirst_Click(Nothing, Nothing)
    ' btnFirst_Click updates only the buttons, so the counter is reset to "1 of n" here.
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
  ''' <summary>
  ''' Any exception, such as indexing an empty list, is swallowed and nothing changes.
  ''' </summary>
  Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As EventArgs)
    Try
      newPos = 0
      ACTAPPL.UICompanyManager.ShowCompany(curList(newPos))
      UpdateButtons(newPos)
    Catch ex As Exception
    End Try

  End Sub

  Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As EventArgs)
    Try
      ' The position comes from the application's current company, not from newPos, so it follows
      ' companies selected elsewhere. If that company is at index 5, index 4 is shown.
      Dim curpos = GetCurrentPos(ACTAPPL.ApplicationState.CurrentCompany, curList)
      newPos = curpos - 1
      ACTAPPL.UICompanyManager.ShowCompany(curList(newPos))
      UpdateButtons(newPos)
    Catch ex As Exception
    End Try
  End Sub

  Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs)
    Try
      ' If the current company is last, indexing past the end throws and the click does nothing.
      Dim curpos = GetCurrentPos(ACTAPPL.ApplicationState.CurrentCompany, curList)
      newPos = curpos + 1
      ACTAPPL.UICompanyManager.ShowCompany(curList(newPos))
      UpdateButtons(newPos)
    Catch ex As Exception
    End Try
  End Sub

  Private Sub btnLast_Click(ByVal sender As Object, ByVal e As EventArgs)
    Try
      ' Uses the list's count so a list rebuilt by the toggle is honored.
      newPos = curList.Count - 1
      ACTAPPL.UICompanyManager.ShowCompany(curList(newPos))
      UpdateButtons(newPos)
    Catch ex As Exception
    End Try
  End Sub

  ' event raised when current company changes
  Public Sub ACTAPP_CurrentCompanyChanged(ByVal sender As Object, ByVal e As EventArgs)
    'get the current position

    If Not curList.Contains(ACTAPPL.ApplicationState.CurrentCompany()) Then
      ' A company outside curList forces a full reload sorted by name. The mode is then marked
      ' checked, because that list is no longer filtered to top level.
      curList = ACTAPPL.ActFramework.Companies.GetCompanies(scCompanies)
      ACTAPPL.ApplicationState.CurrentCompanyList = curList
      newPos = GetCurrentPos(ACTAPPL.ApplicationState.CurrentCompany(), curList)

      If biMode.Tag = "unchecked" Then
        biMode.Tag = "checked"
        biMode.Icon = icoChecked
      End If

      PreviousCompany = ACTAPPL.ApplicationState.CurrentCompany()
      PreviousPos = newPos
    Else
      newPos = GetCurrentPos(ACTAPPL.ApplicationState.CurrentCompany(), curList)
      PreviousCompany = ACTAPPL.ApplicationState.CurrentCompany
      PreviousPos = newPos
    End If
    ' store the currentpostion which drops 1
    curCompanyPosFromDetailView = newPos + 1

    Update_NavCounter(newPos)
    UpdateButtons(newPos)

  End Sub
  ''' <summary>
  ''' Shows the index one-based: NewPos 0 in a 12-item list reads "1  of 12". The level label is
  ''' shown as HierarchyLevel + 1.
  ''' </summary>
  Private Sub Update_NavCounter(ByVal NewPos As Integer)

    liPosition.Text = "   " & CStr(NewPos + 1) & "  of " & curList.Count & "   "

    If Not ACTAPPL.ApplicationState.CurrentCompany Is Nothing Then liLevel.Text = " Level " & ACTAPPL.ApplicationState.CurrentCompany.HierarchyLevel + 1 & " "
  End Sub

  ''' <summary>
  ''' With a one-item list, position 0 is both first and last, so all four buttons are disabled.
  ''' </summary>
  Private Sub UpdateButtons(ByVal pos As Integer)
    ' disabling buttons depending on the position in the list
    Dim ActiveCO As Company

    ActiveCO = ACTAPPL.ApplicationState.CurrentCompany

    ' if current position is the last then disable next and last btn
    biNext.Enabled = pos <> curList.Count - 1

    ' if current position is the first then disble previous and first
    biPrevious.Enabled = pos <> 0

    biFirst.Enabled = pos <> 0

    biLast.Enabled = pos <> curList.Count - 1

  End Sub

  ''' <summary>
  ''' Looks only inside the dock site named "barTopDockSite" for a Bar named, for example, "Company
  ''' Detail Toolbar". It returns Nothing when no such bar is found.
  ''' </summary>
  Private Function GetToolbar(ByVal TypeOfView As String) As Bar

    For p = 0 To ACTAPPL.Controls.Count - 1
      If TypeOf ACTAPPL.Controls(p) Is DockSite Then
        If ACTAPPL.Controls(p).Name = "barTopDockSite" Then
          Dim c As DockSite = CType(ACTAPPL.Controls(p), DockSite)
          For i = 0 To c.Controls.Count - 1
            If TypeOf c.Controls(i) Is Bar Then
              If c.Controls(i).Name = TypeOfView & " Detail Toolbar" Then
                Return CType(c.Controls(i), Bar)
              End If
            End If
          Next i
        End If
      End If
    Next p
    Return Nothing
  End Function


#End Region

  ''' <summary>
  ''' Returns the list's zero-based IndexOf result. Callers use it directly as an index or add 1 for
  ''' display.
  ''' </summary>
  Public Function GetCurrentPos(ByVal gp As Company, ByVal gpList As CompanyList) As Integer
    Return gpList.IndexOf(gp)
  End Function

End Module
