' Shows the downloadable gallery items two per page, grouped by category, and returns the file a
' user downloads through either item. Load fetches the items once, groups them per category, fills
' the category box and restores the last category and page from user settings before drawing the
' first page. LoadPage is the only routine that fills the two item controls and buttons, and it
' records the page in currentPageIndex, which the navigation buttons step from. A finished
' download saves the page and category and closes the dialog with OK.
Imports Fenmelix.ACTExpo

Public Class frmGallery

    Dim currentPageIndex As Integer
    Dim currentCategoryName As String

    Private lstGalleryItems As List(Of AutoForms.GalleryItem)
    ''' <summary>
    ''' Keys come out in sorted order, so the category box lists categories in that order after the
    ''' "All categories" entry.
    ''' </summary>
    Private dicStylesByCategory As New SortedDictionary(Of String, List(Of AutoForms.GalleryItem))

    Friend returnedFileName As String

    ''' <summary>
    ''' Stays True until Load ends, so the selection changes made while restoring settings do not
    ''' trigger a second LoadPage.
    ''' </summary>
    Private bLoading As Boolean = True

    Private Sub frmGallery_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        lstGalleryItems = ServiceClient.GetGalleryItems
        ' With no items returned, the category box stays empty and no page is drawn.
        If lstGalleryItems IsNot Nothing AndAlso lstGalleryItems.Count > 0 Then
            For Each item In lstGalleryItems
                If dicStylesByCategory.ContainsKey(item.Category) Then
                    dicStylesByCategory(item.Category).Add(item)
                Else
                    dicStylesByCategory.Add(item.Category, New List(Of AutoForms.GalleryItem)(New AutoForms.GalleryItem() {item}))
                End If
            Next
            cboCategory.Items.Add("All categories")
            For Each Category In dicStylesByCategory.Keys
                cboCategory.Items.Add(Category)
            Next

            cboCategory.SelectedItem = ThisAddon.ApplicationSettings.GetSetting(AppSettings.LAST_GALLERYCATEGORY, ApplicationSettings.Location.User)
            Dim pageIndex As Integer = 0
            ' A saved category that is not in the list leaves no selection, so the first entry is
            ' chosen and the saved page is ignored; it stays 0.
            If cboCategory.SelectedIndex < 0 Then
                cboCategory.SelectedIndex = 0
            Else
                Integer.TryParse(CStr(ThisAddon.ApplicationSettings.GetSetting(AppSettings.LAST_GALLERYPAGE, ApplicationSettings.Location.User)), pageIndex)
            End If

            currentCategoryName = cboCategory.SelectedItem

            LoadPage(pageIndex, cboCategory.SelectedItem)
        End If

        bLoading = False
    End Sub

    Private Sub LoadPage(pageIndex As Integer, categoryName As String)

        Dim currentCategory As List(Of AutoForms.GalleryItem)
        If categoryName = "All categories" Then
            currentCategory = lstGalleryItems
        Else
            currentCategory = dicStylesByCategory(categoryName)
        End If

        ' The page count rounds up: 5 items give Int(2.5) + 1 = 3 pages, and 4 items give 2 + 0 =
        ' 2.
        lbCount.Text = String.Format("Page {0} of {1}", (pageIndex + 1), (Int(currentCategory.Count / 2) + (currentCategory.Count Mod 2)))

        ' Page n shows items 2n and 2n+1, so page 2 shows items 4 and 5.
        Dim indexGalleryItem1 As Integer = pageIndex * 2
        Dim indexGalleryItem2 As Integer = indexGalleryItem1 + 1

        If currentCategory.Count >= (indexGalleryItem1 + 1) AndAlso currentCategory(indexGalleryItem1) IsNot Nothing Then
            GalleryItem1.LoadGalleryItem(currentCategory(indexGalleryItem1))
        End If

        If currentCategory.Count >= (indexGalleryItem2 + 1) AndAlso currentCategory(indexGalleryItem2) IsNot Nothing Then
            GalleryItem2.Visible = True
            GalleryItem2.LoadGalleryItem(currentCategory(indexGalleryItem2))
        Else
            btnNext.Visible = False
            GalleryItem2.Visible = False
        End If

        ' Next appears only when items exist beyond this page: with 5 items it shows on page 1 (5
        ' > 4) and not on page 2 (5 > 6 fails).
        btnNext.Visible = currentCategory.Count > (2 * (pageIndex + 1))
        btnPrevious.Visible = pageIndex > 0
        btnNext.Enabled = currentCategory.Count > (indexGalleryItem2 + 1)
        currentPageIndex = pageIndex
    End Sub
    Private Sub btnPrevious_Click(sender As System.Object, e As System.EventArgs) Handles btnPrevious.Click
        LoadPage(currentPageIndex - 1, currentCategoryName)
    End Sub

    Private Sub btnNext_Click(sender As System.Object, e As System.EventArgs) Handles btnNext.Click
        LoadPage(currentPageIndex + 1, currentCategoryName)
    End Sub

    Private Sub FileDownloadCompleted(fileName As String) Handles GalleryItem1.FileDownloadCompleted, GalleryItem2.FileDownloadCompleted
        ' The page and category are stored before closing, so the next opening returns to the same
        ' place.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_GALLERYPAGE, currentPageIndex, ApplicationSettings.Location.User)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_GALLERYCATEGORY, cboCategory.SelectedItem, ApplicationSettings.Location.User)
        returnedFileName = fileName
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cboCategories_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboCategory.SelectedIndexChanged
        ' A user change of category always starts again at the first page.
        If bLoading = False Then
            currentCategoryName = cboCategory.SelectedItem
            LoadPage(0, currentCategoryName)
        End If
    End Sub
End Class
