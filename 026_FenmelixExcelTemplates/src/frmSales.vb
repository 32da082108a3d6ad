#Region " Imports "

Imports System.IO
Imports System.Text
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Opportunities
Imports Act.Shared.Collections
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.CompareMethod

#End Region  ' Imports 

#Region " frmSales "

Public Class frmSales
  Inherits System.Windows.Forms.Form

#Region " Properties "

  ' New for 5.01 - array should now contain a copy of the list, 
  ' not simply a list of pointers...
  Private aList As OpportunityList
  Private aNewList() As Opportunity
  Private bShowOnlyOpen As Boolean
  Public Shared sWriter As StreamWriter
  ''' <summary>
  ''' iProductCount numbers the product sections. Because it is Shared, one count is kept for all
  ''' instances of the form.
  ''' </summary>
  Public Shared iProductCount As Integer
  Private sUsersList As String
  Private fStatus As New OpportunityFieldDescriptor(OpportunityField.Status)
  Private fProductNames As New OpportunityFieldDescriptor(OpportunityField.ProductNames)
  Private aContact As Contact
  Private iOrder() As Integer
  Private bLoading As Boolean
  ''' <summary>
  ''' Opportunities come back ordered by status and then by product names, both ascending.
  ''' </summary>
  Private Sort As SortCriteria() = {New SortCriteria(fStatus, System.ComponentModel.ListSortDirection.Ascending), New SortCriteria(fProductNames, System.ComponentModel.ListSortDirection.Ascending)}

#End Region  ' Properties 

#Region " Windows Form Designer generated code "

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

#End Region ' Windows Form Designer generated code

#Region " Form Interface "

#Region " Form Load "

  ''' <summary>
  ''' Initialize Form parameters.
  ''' </summary>
  Private Sub frmSales_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' Set loading to true for as long as everything is populating...
    bLoading = True

    ' Lets not forget a product count 
    iProductCount = 0

    ' Get default registry keys...
    Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Application")

    ' And update them on the screen
    Populate_cboDates(CInt(Key.GetValue("Dates")))

    ' Get selection status...
    chkOpen.Checked = (Key.GetValue("Open", "1") = "1")
    chkWon.Checked = (Key.GetValue("Won", "1") = "1")
    chkLost.Checked = (Key.GetValue("Lost", "1") = "1")
    chkInactive.Checked = (Key.GetValue("Inactive", "1") = "1")
    sUsersList = CStr(Key.GetValue("Users", Plugin.cAllUsers))

    ' Get a contact
    Try
      ' On failure the form stays open with an empty list.
      aContact = Plugin.ACTAPP.ApplicationState.CurrentContact
    Catch eX As Exception
      MessageBox.Show("Unable to retrieve the current contact!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return
    End Try

    ' Get the list of opportunities for the current contact
    Try
      '' To get all the opportunities for the current contact
      aList = Plugin.ACTAPP.ActFramework.Opportunities.GetContactOpportunities(Sort, aContact, False)
    Catch ex As Exception
      MessageBox.Show("Unable to get the list of opportunities for the current contact!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return
    End Try

    ' The first, unfiltered query only checks whether the contact has any opportunities at all.
    ' The filtered query below fills the list.
    If aList.Count = 0 Then
      ' We should prompt the user anyway in case they have product fields in the template
      DialogResult = MessageBox.Show("There are no opportunities associated with the current contact but the template contains references to product fields." & Chr(13) & _
      "Do you want to continue anyway?", Plugin.cAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
      ' The Yes/No answer becomes the form's DialogResult before the form closes.
      Close()
    Else
      ' Use the current filter (registry) to get the sorted list of opportunities 
      Try
        '' To get all the opportunities for the current contact
        aList = Plugin.ACTAPP.ActFramework.Opportunities.GetContactOpportunities(Sort, aContact, GetFilter, False)

      Catch ex As Exception
        MessageBox.Show("Unable to get the sorted list of opportunities for the current contact!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return
      End Try

      ' We now need to populate the string array to be used with the number of rows and each of the columns
      If aList.Count > 0 Then

        ' // Initialise iOrder
        ReDim iOrder(aList.Count - 1)
        ' // Set the row order
        Dim i As Integer
        ' This starts as the identity order: row i shows aList item i.
        For i = 0 To iOrder.GetUpperBound(0)
          iOrder(i) = i
        Next 'i

        ' Now create and populate the list
        PopulateList(iOrder, 0, True)

        ' And Focus on the first item
        lvwSales.Focus()

      End If

      ' Loading finished
      bLoading = False

    End If


  End Sub ' frmSales_Load

#End Region ' Form Load 

  Private Sub RefreshList()

    ' With no status checked there is nothing to show, so the list is cleared without querying
    ' with an empty status set.
    If chkOpen.Checked = False And chkInactive.Checked = False And chkLost.Checked = False And chkWon.Checked = False Then
      lvwSales.Items.Clear()
    Else
      Try
        aList = Plugin.ACTAPP.ActFramework.Opportunities.GetContactOpportunities(Sort, aContact, GetFilter, False)
      Catch ex As Exception
        MessageBox.Show("Unable to get the sorted list of opportunities for the current contact!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return
      End Try

      If aList.Count > 0 Then
        ReDim iOrder(aList.Count - 1)
        Dim i As Integer
        For i = 0 To iOrder.GetUpperBound(0)
          iOrder(i) = i
        Next 'i
        PopulateList(iOrder, 0, True)
      Else
        lvwSales.Items.Clear()
      End If

    End If

  End Sub

  ''' <summary>
  ''' SelectedIndex is the row to select once the list is rebuilt. Sort chooses between name order
  ''' and the current iOrder.
  ''' </summary>
  Private Sub PopulateList(ByVal Order() As Integer, ByVal SelectedIndex As Integer, ByVal Sort As Boolean)

    Dim iProduct As Integer
    Dim lvi As ListViewItem
    Dim dTotal As Decimal

    ' // Clear the current list
    lvwSales.Items.Clear()

    ' With ListViewItemSorter set, the ListView sorts items as they are added, so the rows end up
    ' sorted by name (column 1). With no sorter, the rows keep the order of iOrder, which MoveUp
    ' and MoveDown depend on.
    If Sort Then
      ' // Now set the sorting order
      lvwSales.ListViewItemSorter = New ListViewItemComparer(1)
      lvwSales.Sort()

    Else
      ' // Remove any sorting
      lvwSales.ListViewItemSorter = Nothing

    End If

    ' // Now insert the items
    For iProduct = 0 To iOrder.GetUpperBound(0)
      ' The hidden first column (width 0) holds the item's index in aList as text. btnOK, MoveUp
      ' and MoveDown read it back with CInt, so a row still maps to its opportunity whatever order
      ' the list shows.
      lvi = New ListViewItem(CStr(iOrder(iProduct)))
      lvi.SubItems.Add(CType(aList.Item(iOrder(iProduct)), Opportunity).Name)
      lvi.SubItems.Add(aList.Item(iOrder(iProduct)).Status.ToString)
      lvi.SubItems.Add(aList.Item(iOrder(iProduct)).Stage.ToString)
      lvi.SubItems.Add(CType(aList.Item(iOrder(iProduct)).Probability, String))
      lvi.SubItems.Add(aList.Item(iOrder(iProduct)).ProductNames)
      dTotal = aList.Item(iOrder(iProduct)).ProductTotal
      lvi.SubItems.Add(dTotal.ToString("N"))
      lvwSales.Items.Add(lvi)
    Next

    ' // Give the focus back to the listview control
    lvwSales.Focus()

    ' SelectedIndex must be below the item count. Callers pass 0 or the row that was just moved.
    If lvwSales.Items.Count > 0 Then
      ' // Select the specified SelectedIndex item
      lvwSales.Items(SelectedIndex).Selected = True
    End If

  End Sub


#Region " Form Controls "

#Region " Listview Events section "

  Private Sub btnOK_Click(ByVal eventSender As System.Object, _
                          ByVal eventArgs As System.EventArgs) _
                          Handles btnOK.Click
    ' An opportunity has been selected. Write is data out 
    ' and which product is selected 

#Region " Try section "

    Dim Opp As Opportunity
    Dim frmProd As frmProducts
    Dim i, ii As Integer
    Dim eX1, eX2 As Exception

      FirstOpportunity = Nothing

    Try
      ' Open the file for writing the data 
      sWriter = New StreamWriter(sWinTmpDir & "data.fld", True, Encoding.Default)

      ' Loop on all items selected 
      Dim iCount As Integer = lvwSales.SelectedItems.Count
      ' Exit Sub inside the Try still runs the Finally block, so the writer is closed, the
      ' settings saved and the form closed after this warning.
      If iCount = 0 Then
        MessageBox.Show("Please select an opportunity in the list!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Exit Sub
      End If

      For i = 0 To lvwSales.SelectedItems.Count - 1
        ' Get Opp object from the collection, 
        ' stored in the Sort.Item array as the listview could be sorted by any column
        FirstOpportunity = aList.Item(CInt(lvwSales.SelectedItems(0).Text))
        Opp = aList.Item(CInt(lvwSales.SelectedItems(i).Text))
        ' Does opp object contain more than one product?
        If Opp.Products.GetLength(0) > 1 Then
          Select Case MessageBox.Show("The opportunity named '" & Opp.Name & "' has more than 1 product." & _
                                      Chr(13) & "Do you want to select individual products?", _
                                      Plugin.cAppName, MessageBoxButtons.YesNoCancel, _
                                      MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Case Windows.Forms.DialogResult.Yes
              ' Yes, call product form
              frmProd = New frmProducts(Opp)
              ' A Cancel in the product dialog aborts the whole export, including any
              ' opportunities still selected.
              If frmProd.ShowDialog() = DialogResult.Cancel Then
                DialogResult = DialogResult.Cancel
                sWriter.Close()
                Exit Sub
              Else
                DialogResult = Windows.Forms.DialogResult.OK
              End If

            Case Windows.Forms.DialogResult.No
              ' No, write all products  
              For ii = 0 To Opp.Products.GetUpperBound(0)
                ' Answering No writes every product of this opportunity without asking again.
                WriteProductData(Opp, Opp.Products(ii))
              Next
              DialogResult = Windows.Forms.DialogResult.OK

            Case Windows.Forms.DialogResult.Cancel
              ' Abort process!!
              DialogResult = Windows.Forms.DialogResult.Cancel
              sWriter.Close()
              Exit Sub

          End Select
        Else
          ' One product, or none, linked to opportunity
          If Opp.Products.GetLength(0) > 0 Then
            WriteProductData(Opp, Opp.Products(0))
          End If
          DialogResult = Windows.Forms.DialogResult.OK
        End If
      Next
#End Region  ' Try section 

#Region " Catch section "

    Catch ex As Exception
      ' The exception is kept in eX1 and reported. The Finally block runs and the form closes
      ' with Cancel.
      eX1 = ex
      MessageBox.Show("Unable to write the opportunity data!" & Chr(13) & ex.Message, Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
      DialogResult = Windows.Forms.DialogResult.Cancel

#Region " Finally section "

    Finally
      ' When a Cancel path has already closed the writer, Flush here throws. The empty Catch
      ' absorbs it so the settings below are still saved.
      If Not sWriter Is Nothing Then
        Try
          sWriter.Flush()
          sWriter.Close()
        Catch eX2
        End Try
      End If


      'Save selected settings
      Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Application")
      Key.SetValue("Dates", cboDates.SelectedIndex)
      ' CInt(True) is -1 in Visual Basic. Math.Abs stores 1 for checked and 0 for unchecked.
      Key.SetValue("Open", Math.Abs(CInt(chkOpen.Checked)))
      Key.SetValue("Won", Math.Abs(CInt(chkWon.Checked)))
      Key.SetValue("Lost", Math.Abs(CInt(chkLost.Checked)))
      Key.SetValue("Inactive", Math.Abs(CInt(chkInactive.Checked)))
      Key.SetValue("Users", sUsersList)
      Me.Close()

#End Region   ' Finally section

    End Try

#End Region


  End Sub

  ''' <summary>
  ''' Opportunity fields are repeated in every product section, so each section is complete on its
  ''' own.
  ''' </summary>
  Public Sub WriteProductData(ByVal Opp As Opportunity, ByVal Prod As OpportunityProduct)
    Dim oFieldDescriptor As OpportunityFieldDescriptor
    Dim i As Integer
    Dim sValue As String
    Dim sData As String
    Dim decOut As Decimal
    '' Write product data for current opportunity
    iProductCount += 1
    ' Each call writes one section, such as "[Product1]", followed by "Field=Value" lines. The
    ' numbering continues across opportunities because iProductCount is reset only in Load.
    sWriter.WriteLine("[Product" & iProductCount & "]")

    For i = 0 To sProductFields.GetUpperBound(0)
      If Not sProductFields(i) Is Nothing Then
        ' Select Case runs only the first label that matches, checked in order. The fixed field
        ' names are tested before the user field labels, so a user label equal to a fixed name
        ' never reaches its own Case.
        Select Case sProductFields(i).ToUpper
          Case "PRODUCTNAME"
            sWriter.WriteLine(sProductFields(i) & "=" & Prod.Name)

          Case "ITEMNUMBER"
            sWriter.WriteLine(sProductFields(i) & "=" & Prod.ItemNumber)

          Case "COST"
            sWriter.WriteLine(sProductFields(i) & "=" & Prod.Cost)

          Case "PRICE"
            sWriter.WriteLine(sProductFields(i) & "=" & Prod.Price)

          Case "ADJUSTEDPRICE"
            ' "N" uses the current culture's group separator and two decimals. For example, 1234.5
            ' becomes "1,234.50" in en-US. Price and Cost are written unformatted.
            sWriter.WriteLine(sProductFields(i) & "=" & Prod.DiscountPrice.ToString("N"))

          Case "DISCOUNT"
            sWriter.WriteLine(sProductFields(i) & "=" & Prod.Discount)

          Case "SUBTOTAL"
            sWriter.WriteLine(sProductFields(i) & "=" & Prod.Total.ToString("N"))

          Case "EDITDATE"
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Prod.EditDate))

          Case "QUANTITY"
            sWriter.WriteLine(sProductFields(i) & "=" & Prod.Quantity)

          Case "CREATEDATE"
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Prod.CreateDate))

          Case "ACTUALCLOSEDATE"
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.ActualCloseDate))

          Case "ASSOCIATES"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.Associates)

          Case "COMPETITOR"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.Competitor)

          Case "CREATEDATE"
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.CreateDate))

          Case "CREATOR"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.CreatorName)

          Case "DAYSOPEN"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.DaysOpen)

          Case "DETAILS"
            ' Details holds RTF. Loading it into the hidden RichTextBox gives plain text, and line
            ' feeds become spaces so the value stays on one line of the file.
            rtb.Rtf = Opp.Details
            sData = rtb.Text.Replace(Chr(10), " ")
            sWriter.WriteLine(sProductFields(i) & "=" & sData)

          Case "EDITDATE"
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.EditDate))

          Case "ESTIMATEDCLOSEDATE"
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.EstimatedCloseDate))

          Case "GROSSMARGIN"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.GrossMargin)

          Case "ISPRIVATE"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.IsPrivate)

          Case "MANAGER"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.ManagerName)

          Case "ACTUALCLOSEDATE"
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.ActualCloseDate))

          Case "OPPORTUNITYNAME"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.Name)

          Case "OPENDATE"
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.OpenDate))

          Case "PROBABILITY"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.Probability)

          Case "PROCESSNAME"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.ProcessName)

          Case "PRODUCTTOTAL"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.ProductTotal)

          Case "REASON"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.Reason)

          Case "SOURCE"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.Source)

          Case "STAGE"
            sWriter.WriteLine(sProductFields(i) & "=" & Opp.Stage.Name)

          Case "STATUS"
            ' Status is written as its number, not its name.
            sWriter.WriteLine(sProductFields(i) & "=" & CInt(Opp.Status))

          ' Labels 0 to 7 of sUserFieldLabels match OpportunityField.User1 to User8, in that
          ' order.
          Case UCase(sUserFieldLabels(0))
            oFieldDescriptor = New OpportunityFieldDescriptor(OpportunityField.User1)
            sValue = CStr(oFieldDescriptor.GetValue(Opp))
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(sValue))

          Case UCase(sUserFieldLabels(1))
            oFieldDescriptor = New OpportunityFieldDescriptor(OpportunityField.User2)
            sValue = CStr(oFieldDescriptor.GetValue(Opp))
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(sValue))

          Case UCase(sUserFieldLabels(2))
            oFieldDescriptor = New OpportunityFieldDescriptor(OpportunityField.User3)
            sValue = CStr(oFieldDescriptor.GetValue(Opp))
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(sValue))

          Case UCase(sUserFieldLabels(3))
            oFieldDescriptor = New OpportunityFieldDescriptor(OpportunityField.User4)
            sValue = CStr(oFieldDescriptor.GetValue(Opp))
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(sValue))

          Case UCase(sUserFieldLabels(4))
            oFieldDescriptor = New OpportunityFieldDescriptor(OpportunityField.User5)
            sValue = CStr(oFieldDescriptor.GetValue(Opp))
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(sValue))

          Case UCase(sUserFieldLabels(5))
            oFieldDescriptor = New OpportunityFieldDescriptor(OpportunityField.User6)
            sValue = CStr(oFieldDescriptor.GetValue(Opp))
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(sValue))

          Case UCase(sUserFieldLabels(6))
            oFieldDescriptor = New OpportunityFieldDescriptor(OpportunityField.User7)
            sValue = CStr(oFieldDescriptor.GetValue(Opp))
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(sValue))

          Case UCase(sUserFieldLabels(7))
            oFieldDescriptor = New OpportunityFieldDescriptor(OpportunityField.User8)
            sValue = CStr(oFieldDescriptor.GetValue(Opp))
            sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(sValue))


        End Select
      End If
    Next 'i

  End Sub

  Private Sub btnCancel_Click(ByVal eventSender As System.Object, _
                              ByVal eventArgs As System.EventArgs) _
                              Handles btnCancel.Click
    ' Close the frame 
    DialogResult = Windows.Forms.DialogResult.Cancel
    ' Finished
    Me.Close()

  End Sub

#End Region ' Listview Events section 

#Region " Date Selection section "

  ''' <summary>
  ''' index comes from the registry and must lie between 0 and 15, matching the items added below.
  ''' </summary>
  Private Sub Populate_cboDates(ByVal index As Integer)
    ' Add date compare options to list
    cboDates.Items.Add("All Dates")
    cboDates.Items.Add("Today")
    cboDates.Items.Add("Past")
    cboDates.Items.Add("Future")
    cboDates.Items.Add("Today and Future")
    cboDates.Items.Add("Tomorrow")
    cboDates.Items.Add("Last Week")
    cboDates.Items.Add("Last Month")
    cboDates.Items.Add("Last Quarter")
    cboDates.Items.Add("Current Week")
    cboDates.Items.Add("Current Month")
    cboDates.Items.Add("Current Quarter")
    cboDates.Items.Add("Next Week")
    cboDates.Items.Add("Next Month")
    cboDates.Items.Add("Next Quarter")
    cboDates.Items.Add("Custom...")

    cboDates.SelectedIndex = index

  End Sub

  Public Function GetFilter() As IFilterCriteria()

    Dim objctl As Control
    Dim chkctl As CheckBox
    Dim dfCloseDate As New OpportunityFieldDescriptor( _
            OpportunityField.EstimatedCloseDate)
    Dim dfReminderDate As OpportunityFieldDescriptor
    Dim arrdt(1) As Date
    Dim sUsersSplit() As String
    Dim arr(0) As Integer
    Dim filt(0) As IFilterCriteria


    ' Get the selected date range. 
    If cboDates.SelectedIndex <> 0 Then
      ' Index 0 ("All Dates") adds no date filter, so GetDates is only called for a real range.
      arrdt = GetDates()
      filt(0) = New DateFilterCriteria(dfCloseDate, arrdt(0), arrdt(1))
    End If

    ReDim arr(0)
    For Each objctl In gbStatus.Controls
      If TypeOf objctl Is CheckBox Then
        chkctl = CType(objctl, CheckBox)
        If chkctl.Checked Then
          ' The designer sets each Tag to the status number: Open "0", Won "1", Lost "2", Inactive
          ' "3". STATUS in the data file is written with the same numbering.
          arr(arr.GetUpperBound(0)) = CInt(objctl.Tag)
          ' The array grows one slot after each checked box. With Open and Lost checked it goes
          ' {0} to {0,_} to {0,2,_}, and the trim below leaves {0,2}.
          ReDim Preserve arr(arr.GetUpperBound(0) + 1)

        End If ' status is selected by the user
      End If ' current control is checkbox

    Next ' control on form
    ' When we exit the loop, increase arr but without the last 0
    ReDim Preserve arr(arr.GetUpperBound(0) - 1)

    ' Create filter with opportunity status
    Try
      ' Slot 0 is still Nothing when "All Dates" is selected, because no date filter was added. In
      ' that case the status filter takes slot 0 instead of growing the array.
      If filt(filt.GetUpperBound(0)) Is Nothing Then
        filt(filt.GetUpperBound(0)) = _
          New InFilterCriteria(fStatus, arr)
      Else
        ReDim Preserve filt(filt.GetUpperBound(0) + 1)
        filt(filt.GetUpperBound(0)) = _
          New InFilterCriteria(fStatus, arr)
      End If
    Catch ex As Exception
    End Try

    ' Originally, sUsersList containes the full names of all users, resulting in 'BETWEEN' operator
    ' This being said, each time a call is made to the database to retrieve the opportunities for the 
    ' current contact and matching the selected users in the call form, the full user names
    ' are translated to their corresponding codes.
    ' The latter results in an 'IN' operator.
    ' The actual call uses the new 'InFilterCriteria' instead of 'DateFilterCriteria'. 
    ' With DateFilterCriteria, older version of act (pre v11) do not build the right filter criteria.
    dfReminderDate = New OpportunityFieldDescriptor(OpportunityField.PrimaryUserDisplayName)

    ' cAllUsers means no user filter at all. Otherwise the list is split on commas, with each name
    ' kept exactly as stored, spaces included.
    If sUsersList <> Plugin.cAllUsers Then
      sUsersSplit = Split(sUsersList, ",")
      If filt(filt.GetUpperBound(0)) Is Nothing Then
        filt(filt.GetUpperBound(0)) = _
            New InFilterCriteria(dfReminderDate, sUsersSplit)
      Else
        ReDim Preserve filt(filt.GetUpperBound(0) + 1)
        filt(filt.GetUpperBound(0)) = _
            New InFilterCriteria(dfReminderDate, sUsersSplit)
      End If
    End If

    Return filt

  End Function

  Public Function GetDates() As Date()

    Dim dtarr(1) As Date
    Dim dent As Date
    Dim inum As Integer

#Region " Select list selected index "

    Select Case cboDates.SelectedIndex

        ' Item 0 = All opportunities 
      Case 0

        ' Item 1 = Opportunities that are due today 
      Case 1
        ' Formatting as a short date and converting back drops the time of day, so the range
        ' starts at midnight. "Today" spans midnight today to midnight tomorrow.
        dtarr(0) = CDate(Microsoft.VisualBasic.Format(Now, "Short Date"))
        dtarr(1) = CDate(Microsoft.VisualBasic.Format(DateAdd(DateInterval.Day, 1, Now), "Short Date"))

        ' Item 2 = All opportunities thats to before today 
      Case 2
        dtarr(0) = Date.Parse("01/01/1900 0:00:00")
        dtarr(1) = CDate(Microsoft.VisualBasic.Format(Now, "Short Date"))

        ' Item 3 = All opportunities thats to after today 
      Case 3
        dtarr(0) = CDate(Microsoft.VisualBasic.Format(DateAdd(DateInterval.Day, 1, Now), "Short Date"))
        dtarr(1) = Date.Parse("01/01/3000 0:00:00")

        ' Item 4 = All opportunities for today and after today
      Case 4
        dtarr(0) = CDate(Microsoft.VisualBasic.Format(Now, "Short Date"))
        dtarr(1) = Date.Parse("01/01/3000 0:00:00")

        ' Item 5 = Opportunities due tomorrow 
      Case 5
        dtarr(0) = CDate(Microsoft.VisualBasic.Format(DateAdd(DateInterval.Day, 1, Now), "Short Date"))
        dtarr(1) = CDate(Microsoft.VisualBasic.Format(DateAdd(DateInterval.Day, 2, Now), "Short Date"))

        ' Item 6 = All opportunities thats last week 
      Case 6
        dent = DateAdd(DateInterval.Day, -7, CDate(Microsoft.VisualBasic.Format(Now, "Short Date")))
        ' Weekday with FirstDayOfWeek.System returns 1 for the system's first weekday, so
        ' subtracting (n - 1) days lands on that day. On a Sunday-first system, a Wednesday gives
        ' 4 and moves back 3 days.
        dtarr(0) = DateAdd(DateInterval.Day, -(Weekday(dent, FirstDayOfWeek.System) - 1), dent)
        dtarr(1) = DateAdd(DateInterval.Day, 7, dtarr(0))

        ' Item 7 = All opportunities thats last month 
      Case 7
        inum = DatePart(DateInterval.Month, Now) - 1
        If inum = 0 Then
          ' The dates are built from year, month and day, so the regional date order does not
          ' matter.
          dtarr(0) = New Date(DatePart(DateInterval.Year, Now) - 1, 12, 1)
        Else
          dtarr(0) = New Date(DatePart(DateInterval.Year, Now), inum, 1)
        End If
        ' This is the end of last month. In month 1, inum is 0, so the range runs from December 1
        ' of the previous year to January 1 of the current year.
        dtarr(1) = New Date(DatePart(DateInterval.Year, Now), inum + 1, 1)

        ' Item 8 = All opportunities thats last quarter 
      Case 8
        inum = DatePart(DateInterval.Quarter, Now) - 1
        dtarr(0) = GetFirstDayOfQuarter(inum)
        dtarr(1) = DateAdd(DateInterval.Month, 3, dtarr(0))

        ' Item 9 = All opportunities this week 
      Case 9
        dent = CDate(Microsoft.VisualBasic.Format(Now, "Short Date"))
        dtarr(0) = DateAdd(DateInterval.Day, -(Weekday(dent, FirstDayOfWeek.System) - 1), dent)
        dtarr(1) = DateAdd(DateInterval.Day, 7, dtarr(0))

        ' Item 10 = All opportunities this month 
      Case 10
        inum = DatePart(DateInterval.Month, Now)
        dtarr(0) = New Date(DatePart(DateInterval.Year, Now), inum, 1)
        dtarr(1) = DateAdd(DateInterval.Month, 1, dtarr(0))

        ' Item 11 = All opportunities this quarter 
      Case 11
        inum = DatePart(DateInterval.Quarter, Now)
        dtarr(0) = GetFirstDayOfQuarter(inum)
        dtarr(1) = DateAdd(DateInterval.Month, 3, dtarr(0))

        ' Item 12 = All opportunities next week 
      Case 12
        dent = DateAdd(DateInterval.Day, 7, CDate(Microsoft.VisualBasic.Format(Now, "Short Date")))
        dtarr(0) = DateAdd(DateInterval.Day, -(Weekday(dent, FirstDayOfWeek.System) - 1), dent)
        dtarr(1) = DateAdd(DateInterval.Day, 7, dtarr(0))

        ' Item 13 = All opportunities next month 
      Case 13
        inum = DatePart(DateInterval.Month, Date.Now) + 1
        ' In month 12, inum becomes 13, so the start rolls over to January of the next year.
        If inum <> 13 Then
          dtarr(0) = New Date(DatePart(DateInterval.Year, Now), inum, 1)
        Else
          dtarr(0) = Date.Parse("01/01/" & CStr(DatePart(DateInterval.Year, Now) + 1) _
            & " 0:00:00")
        End If
        dtarr(1) = DateAdd(DateInterval.Month, 1, dtarr(0))

        ' Item 14= All opportunities next quarter 
      Case 14
        inum = DatePart(DateInterval.Quarter, Now) + 1
        dtarr(0) = GetFirstDayOfQuarter(inum)
        dtarr(1) = DateAdd(DateInterval.Month, 3, dtarr(0))

        ' Item 15 = All opportunities within custom range 
      Case 15
        ' dtarr starts at Date.MinValue for both bounds. If the calendar is not confirmed with OK,
        ' both bounds are returned unchanged.
        Dim frm As New frmCalendar
        frm.datFromDate = dtarr(0)
        frm.datToDate = dtarr(1)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
          dtarr(0) = frm.datFromDate
          dtarr(1) = frm.datToDate
        End If

    End Select

#End Region

    Return dtarr

  End Function

  Private Function GetFirstDayOfQuarter(ByVal Quarter As Integer) As Date

    ' Not exactly a quarter.. but you should get the idea. 
    Select Case Quarter

      ' Quarters 0 and 5 let callers step one quarter past either end of the year. For example,
      ' "last quarter" in quarter 1 gives Oct 1 of the previous year, and "next quarter" in
      ' quarter 4 gives Jan 1 of the next year.
      Case 0
        Return New Date(DatePart(DateInterval.Year, Now) - 1, 10, 1)

      Case 1
        Return Date.Parse( _
            "01/01/" & CStr(DatePart(DateInterval.Year, Now)) _
              & " 0:00:00")

      Case 2
        Return New Date(DatePart(DateInterval.Year, Now), 4, 1)

      Case 3
        Return New Date(DatePart(DateInterval.Year, Now), 7, 1)

      Case 4
        Return New Date(DatePart(DateInterval.Year, Now), 10, 1)

      Case 5
        Return Date.Parse( _
            "01/01/" & CStr(DatePart(DateInterval.Year, Now) + 1) _
              & " 0:00:00")

    End Select ' Quarter () 

  End Function

  Private Sub btnUsers_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnUsers.Click
    ' We will be working with users from the listview control

    Dim frmuser As New frmUserSelection
    frmuser.sSelectedNames = sUsersList
    If frmuser.ShowDialog = Windows.Forms.DialogResult.OK Then
      sUsersList = frmuser.ReturnedValue
      RefreshList()
    End If
  End Sub

  Private Sub cboDates_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDates.SelectedIndexChanged
    ' Load sets SelectedIndex and the check boxes, which raises these change events. bLoading
    ' stops each of them from refreshing until Load has built the first list.
    If Not bLoading Then
      RefreshList()
    End If
  End Sub

#End Region ' Date Selection section 

#Region " Status selection section "

  Private Sub chkWon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWon.CheckedChanged
    If Not bLoading Then
      RefreshList()
    End If
  End Sub

  Private Sub chkLost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLost.CheckedChanged
    If Not bLoading Then
      RefreshList()
    End If
  End Sub

  Private Sub chkInactive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInactive.CheckedChanged
    If Not bLoading Then
      RefreshList()
    End If
  End Sub

  Private Sub chkOpen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOpen.CheckedChanged
    If Not bLoading Then
      RefreshList()
    End If
  End Sub

#End Region ' Status selection section 

#End Region ' Form Controls 

#Region " Up and down buttons - Specific to Opportunities list forms "

  Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnUp.Click

    MoveUp()

  End Sub

  Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnDown.Click

    MoveDown()

  End Sub

  Private Sub MoveUp()

    Dim itm As Integer
    Dim iFrom As Integer

    ' // Get the selected item
    iFrom = lvwSales.SelectedItems(0).Index

    ' // Check to see if it is at the top of our listview..
    If iFrom = 0 Then
      ' // The item is the first one in the listview
      ' // Give it back the focus instead
      lvwSales.Focus()
    Else
      ' // Get the other items..
      For itm = 0 To iFrom - 2
        ' This rebuilds iOrder from the displayed order, then swaps iFrom with the row above it.
        ' For example, displayed indexes [2,0,1] with row 2 selected give [2,1,0].
        iOrder(itm) = CInt(lvwSales.Items(itm).Text)
      Next
      ' Needs a selected row. lvwSales_Click enables Up and Down only when exactly one row is
      ' selected.
      iOrder(iFrom - 1) = CInt(lvwSales.Items(iFrom).Text)
      iOrder(iFrom) = CInt(lvwSales.Items(iFrom - 1).Text)
      For itm = iFrom + 1 To iOrder.GetUpperBound(0)
        iOrder(itm) = CInt(lvwSales.Items(itm).Text)
      Next

      ' // Affect the move of the fields..
      lvwSales.BeginUpdate()
      ' Sort is False so that PopulateList keeps this hand-made order and selects the moved row.
      PopulateList(iOrder, iFrom - 1, False)
      lvwSales.EndUpdate()

    End If

  End Sub

  Private Sub MoveDown()

    Dim itm As Integer
    Dim iTo As Integer

    iTo = CInt(lvwSales.SelectedItems(0).Index)

    If iTo = lvwSales.Items.Count - 1 Then
      ' // Last item of the listview
      ' // So do nothing, simply return the control to the list
      lvwSales.Focus()
    Else
      For itm = 0 To iTo - 1
        iOrder(itm) = CInt(lvwSales.Items(itm).Text)
      Next
      ' This mirrors MoveUp: the selected row swaps with the row below it, and the selection
      ' follows it to iTo + 1.
      iOrder(iTo) = CInt(lvwSales.Items(iTo + 1).Text)
      iOrder(iTo + 1) = CInt(lvwSales.Items(iTo).Text)
      For itm = iTo + 2 To iOrder.GetUpperBound(0)
        iOrder(itm) = CInt(lvwSales.Items(itm).Text)
      Next

      lvwSales.BeginUpdate()
      PopulateList(iOrder, iTo + 1, False)
      lvwSales.EndUpdate()


    End If

  End Sub


#Region " Listview sorting "

  Public Class ListViewItemComparer
    Implements IComparer

    Private col As Integer

    Public Sub New()
      col = 0
    End Sub 'New

    Public Sub New(ByVal column As Integer)
      col = column
    End Sub 'New

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

      Dim returnVal As Integer = -1
      ' The comparison uses the displayed text under the current culture, so numeric columns order
      ' as strings.
      returnVal = [String].Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
      Return returnVal
    End Function 'Compare
  End Class

#End Region ' Listview sorting 

#Region "Activating the form itself "

  Private Sub frmSales_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    ' form is created and has focus
    lvwSales.Focus()
  End Sub

#End Region

#Region " Do things when an item is selected "

  Private Sub lvwSales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwSales.Click

    ' Moving rows is only defined for a single selection.
    btnUp.Enabled = (lvwSales.SelectedItems.Count = 1)
    btnDown.Enabled = (lvwSales.SelectedItems.Count = 1)

  End Sub


#End Region

#Region " ListView_DoubleClick as equivalent to OK button click ------- "

  Private Sub lvwSales_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSales.DoubleClick
    ' OK's handler does not use its arguments, so Nothing is passed for both.
    btnOK_Click(Nothing, Nothing)
  End Sub
#End Region 'ListView_DoubleClick as equivalent to OK button click ------- 

#End Region ' Up and down buttons - Specific to Opportunities list forms 

#End Region ' Form Interface 

End Class

#End Region ' frmSales 
