' Hosts an add-on inside Act that exports Act data to Excel through forms opened from menu items,
' toolbar buttons and detail-tab buttons. OnLoad only wires error handling, the spreadsheet
' license and registration; the rest waits for AfterLogon. AfterLogon builds the command, chooses
' the views that show it, subscribes to ViewLoaded and BeforeLogoff, prepares name sort criteria
' and restores the last report and export settings. Each ViewLoaded adds the command and, in
' contact, company, opportunity and group detail views, a button on each sub-tab that opens
' frmMain for that tab's grid. BeforeLogoff removes those two handlers so the next logon can add
' them again.
Imports Act.Shared
Imports Act.UI
Imports Act.Framework
Imports Act.Framework.Opportunities
Imports Act.Framework.Activities
Imports GemBox.Spreadsheet
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ActAppUI

''' <summary>
''' Holds the note query settings: one sort criterion on the note display date and, from the second
''' constructor, one date filter on the same field.
''' </summary>
Public Class NoteFilterDetails

    ''' <summary>
    ''' Set only when the range type is Customized; otherwise it stays at its default value.
    ''' </summary>
    Private _selectionRange As SelectionRange
    Public Property IsLastNoteOnly As Boolean
    Public Property SortCriteria() As Act.Framework.Notes.NoteSortCriteria()
    Public Property DateFilter As Act.Framework.DateFilterCriteria()

    ''' <summary>
    ''' Default setup is the last note only, newest first. DateFilter is left as Nothing, so no date
    ''' filter exists in this case.
    ''' </summary>
    Public Sub New()
        IsLastNoteOnly = True
        Dim displaydate As Framework.ComponentModel.DBFieldDescriptor = ACTExpo.NoteFieldManager.GetDisplayDateFieldDescriptor
        ' ReDim with upper bound 0 gives a one-element array, filled at index 0.
        ReDim SortCriteria(0)
        SortCriteria(0) = New Framework.Notes.NoteSortCriteria(displaydate, System.ComponentModel.ListSortDirection.Descending)

    End Sub
    ''' <summary>
    ''' IsLastNoteOnly is not set here, so it keeps the Boolean default False. The selection
    ''' argument is read only for Customized ranges.
    ''' </summary>
    Public Sub New(ByVal dataRangeType As Framework.DateFilterCriteria.DateRange, ByVal selection As SelectionRange, ByVal sort As System.ComponentModel.ListSortDirection)
        Dim displaydate As Framework.ComponentModel.DBFieldDescriptor = ACTExpo.NoteFieldManager.GetDisplayDateFieldDescriptor
        ReDim SortCriteria(0)
        SortCriteria(0) = New Framework.Notes.NoteSortCriteria(displaydate, sort)
        ReDim DateFilter(0)
        ' A Customized range filters between the selection's Start and End. Any other range type
        ' is passed as the enum value, and the selection is ignored.
        If dataRangeType = Framework.DateFilterCriteria.DateRange.Customized Then
            _selectionRange = selection
            DateFilter(0) = New Framework.DateFilterCriteria(displaydate, _selectionRange.Start, _selectionRange.End)
        Else
            DateFilter(0) = New Framework.DateFilterCriteria(displaydate, dataRangeType)
        End If

    End Sub
End Class

Friend Class Plugin
    Implements IPlugin


    ''' <summary>
    ''' File dialog filter: the text before the pipe is shown, and the text after it matches both
    ''' .xlsx and .xlsm files.
    ''' </summary>
    Public Const EXCEL_DIALOG_EXT As String = "Excel File (*.xlsx;*.xlsm)|*.xlsx;*.xlsm"
    ''' <summary>
    ''' Shared add-on descriptor. It is used for error reporting, holds the Registration object and
    ''' is passed to the command.
    ''' </summary>
    Public Shared ThisAddon As New FenmelixAddon("Advanced Export To Excel", 655, FenmelixAddon.ActVersion.v17, Nothing, "http://www.addonvendor.example/products/2005/auto_data_entry.asp")
    Public Shared EmptyCol As New MultiTableField("Empty Column", ACTFunctions.TableType.None, True, "")
    Public Shared AddonCommandInterface As ACTExpo.Command
    Public Shared WithEvents ACTAPPL As ActApplication
    ''' <summary>
    ''' One-element arrays filled after logon. An element stays Nothing if the field descriptor is
    ''' missing or its lookup throws.
    ''' </summary>
    Friend Shared ProductNameSortCriteria(0) As Act.Shared.Collections.SortCriteria
    Friend Shared ContactNameSortCriteria(0) As Act.Shared.Collections.SortCriteria
    Private Shared AddonIcon As Icon
    ''' <summary>
    ''' Indexed as (view table type, tab table type), with bounds 0..4 and 0..9. A flag is set once
    ''' a button exists on that tab, so repeated ViewLoaded events add no duplicates. This class
    ''' never clears a flag.
    ''' </summary>
    Private Shared TabIconAlreadyAdded As Boolean(,) = New Boolean(4, 9) {}
    Private checked As Boolean


    ''' <summary>
    ''' Steps run in order, and the first exception skips the rest and is reported through
    ''' GlobalError.ShowError. If registration is never built, the later access checks have no
    ''' object to call.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
        Try
            ACTAPPL = actApp
            ' Work that needs a logged-in database is deferred to this handler.
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
            Dim GlobalErrorHandler As New ErrorHandler(ThisAddon)
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf GlobalErrorHandler.UnhandledException
            AddHandler Application.ThreadException, AddressOf GlobalErrorHandler.GlobalExceptionControl

            SpreadsheetInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
            ' ShowInterface and TabIcon_click check HasUserClearedAccess on this object, and
            ' AfterLogon calls InitializationAfterLogon on it.
            ThisAddon.Registration = New Fenmelix.ACTExpo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}, New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}, False)

        Catch ex As Exception
            GlobalError.ShowError(ThisAddon, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Callback handed to the command. It opens frmMain modally with no source grid and disposes it
    ''' once the dialog closes.
    ''' </summary>
    Public Sub ShowInterface(txt As String)

        If Not ThisAddon.Registration.HasUserClearedAccess Then Exit Sub
        Dim f As New frmMain()
        f.ShowDialog()
        f.Dispose()

    End Sub

    ''' <summary>
    ''' Removes the ViewLoaded handler and itself, so the AddHandler calls in the next AfterLogon do
    ''' not double up. Any error from ResetUser is swallowed.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(sender As Object, e As EventArgs)


        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        Try
            ThisAddon.Registration.ResetUser()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad

    End Sub
    ''' <summary>
    ''' Registration is initialised first. The icon is loaded before the command and handlers exist,
    ''' because tab buttons take their image from AddonIcon.
    ''' </summary>
    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)
        ThisAddon.Registration.InitializationAfterLogon()
        ' On a repeat logon, the previous icon is released before it is replaced.
        If AddonIcon IsNot Nothing Then AddonIcon.Dispose()
        ' The resource name is the assembly's simple name plus ".Icon.ico". For example, a
        ' FullName of "MyAddon, Version=…" gives "MyAddon.Icon.ico".
        Using iconStream As IO.Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().FullName.Split(","c)(0) & ".Icon.ico")
            AddonIcon = New Drawing.Icon(iconStream)
        End Using
        ' The command gets its own Icon instance from the same resource, and ShowInterface as its
        ' action.
        AddonCommandInterface = New ACTExpo.Command(ACTAPPL, ThisAddon, New Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().FullName.Split(","c)(0) & ".Icon.ico")), AddressOf ShowInterface)
        ' The command is hidden in the four main record views, where detail-tab buttons are added
        ' instead by ViewLoaded.
        AddonCommandInterface.ShouldShowMenuItem(ViewType.ContactView) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.OpportunityView) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.CompanyView) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.GroupView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.ContactView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.OpportunityView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.CompanyView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.GroupView) = False

        ' The command is shown in the list-style views for history, activities, opportunity
        ' products and notes.
        AddonCommandInterface.ShouldShowMenuItem(ViewType.HistoryView) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.ActivityView) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.OpportunityProductView) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.NoteView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.HistoryView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.ActivityView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.OpportunityProductView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.NoteView) = True

        AddonCommandInterface.ShouldShowMenuItem(ViewType.SecondaryContactsView) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.AttachmentView) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.OpportunityPartnerView) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.PricelistView) = False


        ' Relationships and Fields views show both the menu item and the toolbar button, unlike
        ' the other secondary views above.
        AddonCommandInterface.ShouldShowMenuItem(ViewType.RelationshipsView) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.FieldsView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.SecondaryContactsView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.AttachmentView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.OpportunityPartnerView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.PricelistView) = False


        AddonCommandInterface.ShouldShowToolbarButton(ViewType.RelationshipsView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.FieldsView) = True

        ' Subscribed only after the command exists, because ACTAPP_ViewLoaded calls into
        ' AddonCommandInterface.
        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff

        Try
            ' Lookup failures are ignored and leave the criterion Nothing, so later users of
            ' ProductNameSortCriteria must allow for that.
            Dim productnamedf As Framework.ComponentModel.DBFieldDescriptor = ACTAPPL.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptor("TBL_PRODUCTSERVICE.NAME", True)
            If productnamedf IsNot Nothing Then
                ProductNameSortCriteria(0) = New Act.Shared.Collections.SortCriteria(productnamedf, System.ComponentModel.ListSortDirection.Ascending)
            End If
        Catch ex As Exception

        End Try
        Try
            Dim contactnamedf As Framework.ComponentModel.DBFieldDescriptor = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME", True)
            If contactnamedf IsNot Nothing Then
                ContactNameSortCriteria(0) = New Act.Shared.Collections.SortCriteria(contactnamedf, System.ComponentModel.ListSortDirection.Ascending)
            End If
        Catch ex As Exception

        End Try
        ' LAST_REPORT and LAST_EXPORT are indexed by TableType, and are refilled from AppSettings
        ' for seven table types on each logon.
        LAST_REPORT(ACTExpo.ACTFunctions.TableType.Contact) = AppSettings.LAST_REPORT_CONTACT
        LAST_REPORT(ACTExpo.ACTFunctions.TableType.Company) = AppSettings.LAST_REPORT_COMPANY
        LAST_REPORT(ACTExpo.ACTFunctions.TableType.Group) = AppSettings.LAST_REPORT_GROUP
        LAST_REPORT(ACTExpo.ACTFunctions.TableType.Opportunity) = AppSettings.LAST_REPORT_OPP
        LAST_REPORT(ACTExpo.ACTFunctions.TableType.Activity) = AppSettings.LAST_REPORT_ACTIVITY
        LAST_REPORT(ACTExpo.ACTFunctions.TableType.History) = AppSettings.LAST_REPORT_HISTORY
        LAST_REPORT(ACTExpo.ACTFunctions.TableType.Note) = AppSettings.LAST_REPORT_NOTE


        LAST_EXPORT(ACTExpo.ACTFunctions.TableType.Contact) = AppSettings.LAST_EXPORT_CONTACT
        LAST_EXPORT(ACTExpo.ACTFunctions.TableType.Company) = AppSettings.LAST_EXPORT_COMPANY
        LAST_EXPORT(ACTExpo.ACTFunctions.TableType.Group) = AppSettings.LAST_EXPORT_GROUP
        LAST_EXPORT(ACTExpo.ACTFunctions.TableType.Opportunity) = AppSettings.LAST_EXPORT_OPP
        LAST_EXPORT(ACTExpo.ACTFunctions.TableType.Activity) = AppSettings.LAST_EXPORT_ACTIVITY
        LAST_EXPORT(ACTExpo.ACTFunctions.TableType.History) = AppSettings.LAST_EXPORT_HISTORY
        LAST_EXPORT(ACTExpo.ACTFunctions.TableType.Note) = AppSettings.LAST_EXPORT_NOTE

    End Sub
    ''' <summary>
    ''' Runs on every view change, passing the view type reported by GetCurrentViewType to the
    ''' command.
    ''' </summary>
    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, e As ViewEventArgs)

        'Add the command button on the toolbar and the menu item to the dropdown of the existing Act buttons
        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))

        ' Only these four view types get tab buttons; every other view gets just the command.
        Select Case ACTFunctions.GetViewType(ACTAPPL.CurrentView)
            Case ViewType.ContactView
                AddIconsToDetailView(TableType.Contact)
            Case ViewType.CompanyView
                AddIconsToDetailView(TableType.Company)
            Case ViewType.OpportunityView
                AddIconsToDetailView(TableType.Opportunity)
            Case ViewType.GroupView
                AddIconsToDetailView(TableType.Group)
        End Select

    End Sub
    ''' <summary>
    ''' Each of the four views gets buttons on its history, opportunity, activity and note tabs.
    ''' Contact views also get them on secondary contacts and relationships.
    ''' </summary>
    Private Sub AddIconsToDetailView(tt As TableType)
        Dim dv As DetailsView = New DetailsView(ACTAPPL.CurrentView)

        If dv IsNot Nothing Then
            AddIconToTab(dv.HistoryActTab, tt, TableType.History)
            AddIconToTab(dv.OpportunityActTab, tt, TableType.Opportunity)
            AddIconToTab(dv.ActivitiesActTab, tt, TableType.Activity)
            AddIconToTab(dv.NotesActTab, tt, TableType.Note)
            If tt = TableType.Contact Then
                AddIconToTab(dv.SecondaryContactsActTab, tt, TableType.Contact)
                ' TableType.None gives relationships a flag slot separate from secondary contacts,
                ' which uses Contact. AddIconToTab still records Contact in the button's
                ' SourceDetails.
                AddIconToTab(dv.RelationshipsActTab, tt, TableType.None)
            End If
        End If
    End Sub

    Private Sub AddIconToTab(ByVal acttab As ActTab, ttView As TableType, ttTab As TableType)
        ' The flag is set only after a button is actually added, so a tab without a toolstrip is
        ' retried on the next view load.
        If Not TabIconAlreadyAdded(ttView, ttTab) Then
            If acttab IsNot Nothing AndAlso acttab.Toolstrip IsNot Nothing Then
                Dim b As New System.Windows.Forms.ToolStripButton
                ' Maps the None slot back to Contact, so frmMain treats the relationships grid as
                ' contact data.
                If ttTab = TableType.None Then
                    b.Tag = New SourceDetails(acttab.TheGrid, ttView, TableType.Contact)
                Else
                    b.Tag = New SourceDetails(acttab.TheGrid, ttView, ttTab)
                End If

                b.ToolTipText = ThisAddon.Name
                b.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
                ' Depends on AddonIcon having been loaded in ACTAPP_AfterLogon.
                b.Image = Bitmap.FromHicon(AddonIcon.Handle)
                AddHandler b.Click, AddressOf TabIcon_click
                acttab.Toolstrip.Items.Add(b)
                TabIconAlreadyAdded(ttView, ttTab) = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' The button's Tag carries the grid and table types given to AddIconToTab. That SourceDetails
    ''' is passed to frmMain once the access check passes.
    ''' </summary>
    Private Sub TabIcon_click(ByVal sender As Object, e As EventArgs)

        Dim sd As SourceDetails = CType(sender, System.Windows.Forms.ToolStripButton).Tag
        If Not ThisAddon.Registration.HasUserClearedAccess Then Exit Sub
        Dim f As New frmMain(sd)
        f.ShowDialog()
        f.Dispose()

    End Sub

End Class
