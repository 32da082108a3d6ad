Imports Fenmelix.ACTExpo

''' <summary>
''' The favorites listed in the Favorites menu: for each kind of record whose favorites the options
''' show, a menu named as its favorites holding them, folders as sub-menus. A record's favorite shows
''' the record in its detail view; a lookup's makes its records, in its sort order, the current lookup
''' of the kind in its list view (asking first when the options say so).
''' </summary>
Public Class FavoritesMenu
    Private Const Urn As String = "act-ui://com.act/application/menu/favorites/"
    Private Shared ReadOnly Listed As New List(Of Act.UI.Core.CommandBarControl)

    ''' <summary>Lists the favorites of each kind shown anew under the menu.</summary>
    Public Shared Sub Load(ByVal menu As Act.UI.Core.CommandBarControl)
        For Each m In Listed
            menu.RemoveSubItem(m)
        Next
        Listed.Clear()
        For Each kind In {New With {.Table = ACTFunctions.TableType.Contacts, .Show = AppSettings.SHOW_CONTACTFAVORITES},
                          New With {.Table = ACTFunctions.TableType.Companies, .Show = AppSettings.SHOW_COMPANYFAVORITES},
                          New With {.Table = ACTFunctions.TableType.Groups, .Show = AppSettings.SHOW_GROUPFAVORITES},
                          New With {.Table = ACTFunctions.TableType.Opportunities, .Show = AppSettings.SHOW_OPPFAVORITES}}
            If Not CBool(ThisAddon.ApplicationSettings.GetSetting(kind.Show, ApplicationSettings.Location.LocalComputer)) Then Continue For
            Dim item As New Act.UI.Core.CommandBarButton(Plugin.CurrentDatabaseFavoriteMenu(kind.Table).Text, Nothing, Nothing, Urn & "kind" & CInt(kind.Table), Nothing, beginGroup:=Listed.Count = 0)
            Add(item, Bookmarks.GetBookmarks(kind.Table))
            menu.AddSubItem(item)
            Listed.Add(item)
        Next
    End Sub

    Private Shared Sub Add(ByVal parent As Act.UI.Core.CommandBarControl, ByVal list As BookmarkList)
        If list Is Nothing Then Return
        For Each b In list
            Dim item As New Act.UI.Core.CommandBarButton(b.Text, b.Text, Nothing, Urn & b.ID.ToString(), Nothing)
            If b.Type = Bookmark.BookmarkType.Folder Then
                Add(item, b.Children)
            Else
                Dim favorite = b
                ACTAPPL.RegisterCommand(item.Urn, Sub(u) Open(favorite), Act.UI.RegisterType.OverWrite)
            End If
            parent.AddSubItem(item)
        Next
    End Sub

    ''' <summary>Shows a record's favorite or a lookup's; a query's needs the host's SQL lookups.</summary>
    Public Shared Sub Open(ByVal b As Bookmark)
        Dim state = ACTAPPL.ApplicationState
        Dim fw = ACTAPPL.ActFramework
        If b.Type = Bookmark.BookmarkType.Record Then
            Dim record As Object = ACTFunctions.GetRecordByID(b.ID, b.Table)
            If record Is Nothing Then
                MessageBox.Show("This record no longer exists.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            Select Case b.Table
                Case ACTFunctions.TableType.Contacts : ACTAPPL.UIContactManager.ShowContact(record)
                Case ACTFunctions.TableType.Companies : state.CurrentCompany = record : ACTAPPL.UICompanyManager.ShowDetailView()
                Case ACTFunctions.TableType.Groups : state.CurrentGroup = record : ACTAPPL.UIGroupManager.ShowDetailView()
                Case ACTFunctions.TableType.Opportunities : state.CurrentOpportunity = record : ACTAPPL.UIOpportunityManager.ShowDetailView()
            End Select
        ElseIf b.Type = Bookmark.BookmarkType.Lookup Then
            If CBool(ThisAddon.ApplicationSettings.GetSetting(AppSettings.PROMPT_BEFORELOOKUPRESET, ApplicationSettings.Location.LocalComputer)) AndAlso
               MessageBox.Show(String.Format("Replace the current lookup with '{0}'?", b.Text), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Return
            Dim saved = Lookups.GetLookup(b)
            Dim ids = saved.IDList.Select(Function(id) New Guid(id)).ToArray()
            Dim sort = saved.SortCriteriaList.Select(Function(c) New Act.Shared.Collections.SortCriteria(ACTFunctions.GetFieldDescriptor(ACTAPPL, b.Table, c.FieldName), c.Order)).ToArray()
            Select Case b.Table
                Case ACTFunctions.TableType.Contacts : state.CurrentContactList = fw.Contacts.GetContactsByID(sort, ids)
                Case ACTFunctions.TableType.Companies : state.CurrentCompanyList = fw.Companies.GetCompaniesByID(sort, ids)
                Case ACTFunctions.TableType.Groups : state.CurrentGroupList = fw.Groups.GetGroupsByID(sort, ids)
                Case ACTFunctions.TableType.Opportunities : state.CurrentOpportunityList = fw.Opportunities.GetOpportunitiesByID(sort, ids)
            End Select
            ACTFunctions.ShowListView(ACTAPPL, b.Table)
        End If
    End Sub
End Class
