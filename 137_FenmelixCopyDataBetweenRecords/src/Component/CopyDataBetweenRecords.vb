' A list view for an Act! record layout that lists records related to the current record, such as
' a contact's opportunities or a group's contacts. When an item is chosen, by a click or
' automatically, it writes the item's ID into the bound field, copies the paired source fields
' into the current record and saves it. OnConnected hooks the layout list's currency manager,
' whose position and list changes call RecordChanged. RecordChanged starts a background worker
' whose LoadRecords fills the list on the UI thread through GetListOfNamesForDropdown and, when
' automatic update is on, calls UpdateData after AutoUpdateDelay. A window monitor and a
' one-second timer cause further reloads, and the sort criteria, second-column field, field pairs,
' list count and static contact list are each computed on first use and kept in fields.
Imports Act.Shared.Collections
Imports Fenmelix.AlleVo
Imports Act.Framework.ComponentModel
Imports Fenmelix.ActWinMonitoring
Imports Act.Framework.MutableEntities
Imports Act.Framework.Contacts
Imports Act.Framework.Serialization
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.Phones
Imports Act.Framework.Opportunities
Imports Act.Framework.Users
Imports Fenmelix.AlleVo.ACTFunctions
Imports Act.UI


Namespace Component
    <System.ComponentModel.Designer(GetType(ControlDesigner))> _
    <Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute()> _
    <System.ComponentModel.ToolboxItemFilter("Standard")> _
    <Act.Shared.ComponentModel.Tabable(True)> _
    <Act.Shared.ComponentModel.CustomControl(True)> _
    Partial Public Class CopyDataBetweenRecords
        Inherits System.Windows.Forms.ListView
        Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl


        ''' <summary>
        ''' The layout's list component: its Connected event runs OnConnected, and its
        ''' MutableEntityList is the list the currency manager tracks.
        ''' </summary>
        Dim dSource As MutableEntityListComponent

        ''' <summary>
        ''' Currency manager for the layout's list. Its Current is the record being edited and the
        ''' target of every copy, and its PositionChanged and ListChanged events drive the reloads.
        ''' </summary>
        Dim ListManager As CurrencyManager

        ''' <summary>
        ''' Field of the current record that stores the chosen item's ID as text. LoadRecords reads
        ''' it to reselect that item and UpdateData writes it. While it is Nothing, RecordChanged
        ''' starts no load.
        ''' </summary>
        Private _FieldForSelectedItemID As DBFieldDescriptor

        Private m_FileName As String
        Private m_Text As String

        Private DBPath As String
        Private DBIndex As Integer
        Private bRegistered As Boolean
        Private IsDirty As Boolean = False
        Private bAlreadyDisplayed As Boolean = False
        Private Table As ACTFunctions.TableType

        Private _SourceRecordType As TypeOfRecord

        Private _DetailedSourceRecordType As TypeOfDetailedSourceRecord

        Private _TargetRecordType As TypeOfRecord

        Private _Pairs As String

        ''' <summary>
        ''' Source-to-target field map, built by GetField_FieldPairs on the first read of
        ''' FieldFieldPairs and then kept.
        ''' </summary>
        Private _Field_Field As Dictionary(Of DBFieldDescriptor, DBFieldDescriptor)

        Private _refID As String

        ''' <summary>
        ''' Count of contacts for the two fixed-list source kinds, kept as text after the first
        ''' successful count. LoadRecords compares it with the shown item count to decide between
        ''' reselecting and rebuilding.
        ''' </summary>
        Private _ListCount As String

        ''' <summary>
        ''' Reports window openings; ActWinMonitor_WindowOpen uses these to reload after a related
        ''' form has been opened.
        ''' </summary>
        Private WithEvents ActWinMonitor As OpenWindowsMonitor

#Region "column width functions"
        Private _SecondColumnFieldName As String

        Private _SecondColumnText As String

        Private _FirstColumnWidth As Integer

        Private _SecondColumnWidth As Integer
        ''' <summary>
        ''' Descriptor behind the second column, resolved lazily by SecondColumnField from
        ''' SecondColumnFieldName.
        ''' </summary>
        Friend _SecondColumnField As DBFieldDescriptor

        Private bRightclick As Boolean
#End Region

        ''' <summary>
        ''' Value of SecondColumnFieldName meaning the second column shows each associated contact's
        ''' relationship text instead of a field value; SecondColumnField then resolves no field.
        ''' </summary>
        Friend Const RELATIONSHIP As String = "_Relationship_"


        ''' <summary>
        ''' Holds the two sort-arrow icons; ColumnClick shows index 0 on an ascending column and
        ''' index 1 on a descending one.
        ''' </summary>
        Private imgList As New ImageList

        Private _AutoResizeColumns As Boolean = True
        Private _AutoSelectUniqueItem As Boolean = False
        ''' <summary>
        ''' Runs LoadRecords off the UI thread. RecordChanged replaces it with a fresh worker on
        ''' every reload.
        ''' </summary>
        Private WithEvents bw As New System.ComponentModel.BackgroundWorker
        ''' <summary>
        ''' Held by a worker while it loads, so two workers never clear and fill the list at once.
        ''' </summary>
        Private bwLock As New Object

        Private _DoNotAutomaticallyUpdateTargetFields As Boolean
        ''' <summary>
        ''' Counts design-mode assignments of DoNotAutomaticallyUpdateTargetFields;
        ''' countAutoUpdateDelay and countAutoSelectUnique play the same role for their properties.
        ''' </summary>
        Private countUpdateTargetFields As Integer = 0

        Private _AutoUpdateDelay As Integer
        Private countAutoUpdateDelay As Integer

        Private _PromptBeforeChanges As Boolean
        Private countAutoSelectUnique As Integer = 0


        Public Sub New()
            ' Manifest resource names are prefixed with the assembly's simple name, which is the
            ' part of FullName before the first comma. For an assembly named "Sample,
            ' Version=...", this loads "Sample.ArrowColDown.ico".
            Dim up As Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(",")(0) & ".ArrowColDown.ico"))
            Dim down As Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(",")(0) & ".ArrowColUp.ico"))
            imgList.Images.Add(up)
            imgList.Images.Add(down)
            imgList.ImageSize = New Size(7, 8)

            ' The sort arrows are shown through the small image list, so it must be set here for
            ' ColumnClick's image indexes to point at them.
            Me.SmallImageList = imgList
            Me.FullRowSelect = True
            Me.GridLines = True
            Me.View = Windows.Forms.View.Details
            ' Keeps the chosen item highlighted after focus leaves the list. ClearTargetFields
            ' turns this off and UpdateData turns it back on.
            Me.HideSelection = False
            bw.WorkerSupportsCancellation = True
        End Sub

        <System.ComponentModel.Category("Appearance"), _
        System.ComponentModel.Description("If set to true, both columns are made the same width, ie. half the width of the list")> _
        Public Property AutoResizeColumns() As Boolean
            Get
                Return _AutoResizeColumns
            End Get
            Set(ByVal value As Boolean)
                _AutoResizeColumns = value
            End Set
        End Property


        <System.ComponentModel.Browsable(False)> _
        Public Property SecondColumnFieldName() As String
            Get
                Return _SecondColumnFieldName
            End Get
            Set(ByVal value As String)
                _SecondColumnFieldName = value

            End Set
        End Property

        <System.ComponentModel.Category("Appearance"), _
       System.ComponentModel.Description("Title of the second column")> _
        Public Property SecondColumnText() As String
            Get
                Return _SecondColumnText
            End Get
            Set(ByVal value As String)
                _SecondColumnText = value
                ' Before RecordChanged has created the columns, Columns(1) throws; the catch then
                ' keeps only the stored title.
                Try
                    Columns(1).Text = value
                Catch ex As Exception

                End Try
            End Set
        End Property
        ''' <summary>
        ''' Resolves SecondColumnFieldName against the field set of SourceRecordType and caches the
        ''' descriptor once a lookup succeeds. An empty name or RELATIONSHIP gives Nothing, and a
        ''' failed lookup leaves Nothing, so the next call tries again.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Function SecondColumnField() As DBFieldDescriptor
            If _SecondColumnField Is Nothing Then

                If _SecondColumnFieldName <> String.Empty AndAlso _SecondColumnFieldName <> RELATIONSHIP Then
                    Select Case SourceRecordType
                        Case TypeOfRecord.Contact

                            Try

                                _SecondColumnField = ActApplication.Instance.ActFramework.Contacts.GetFieldDescriptor(_SecondColumnFieldName, True)

                            Catch ex As Exception

                            End Try
                        Case TypeOfRecord.Company

                            Try
                                _SecondColumnField = ActApplication.Instance.ActFramework.Companies.GetFieldDescriptor(_SecondColumnFieldName, True)
                            Catch ex As Exception

                            End Try
                        Case TypeOfRecord.Group


                            Try
                                _SecondColumnField = ActApplication.Instance.ActFramework.Groups.GetFieldDescriptor(_SecondColumnFieldName, True)
                            Catch ex As Exception

                            End Try
                        Case TypeOfRecord.Opportunity


                            Try
                                _SecondColumnField = ActApplication.Instance.ActFramework.Opportunities.GetFieldDescriptor(_SecondColumnFieldName, True)
                            Catch ex As Exception

                            End Try
                    End Select
                End If
            End If
            Return _SecondColumnField
        End Function
        <System.ComponentModel.Category("Appearance"), _
         System.ComponentModel.Description("Ignored if AutoResizeColumns is set to true.")> _
        Public Property WidthOfFirstColumn() As Integer
            Get
                Return _FirstColumnWidth
            End Get
            Set(ByVal value As Integer)
                ' A width set before the columns exist is kept, and RecordChanged then creates
                ' the column with it.
                _FirstColumnWidth = value
                If Me.Columns.Count > 0 Then
                    Me.Columns(0).Width = value
                End If

            End Set
        End Property

        <System.ComponentModel.Category("Appearance"), _
         System.ComponentModel.Description("Ignored if AutoResizeColumns is set to true.")> _
        Public Property WidthOfSecondColumn() As Integer
            Get
                Return _SecondColumnWidth
            End Get
            Set(ByVal value As Integer)
                ' Same rule as WidthOfFirstColumn: the value is kept, and applied once the second
                ' column exists.
                _SecondColumnWidth = value
                If Me.Columns.Count > 1 Then
                    Me.Columns(1).Width = value
                End If

            End Set
        End Property

        <System.ComponentModel.Category("Behavior"), _
       System.ComponentModel.Description("Set to true if you don't want the tool to update the target fields every time a new record is displayed.)")> _
        Public Property DoNotAutomaticallyUpdateTargetFields() As Boolean
            Get
                Return _DoNotAutomaticallyUpdateTargetFields
            End Get
            Set(ByVal value As Boolean)
                _DoNotAutomaticallyUpdateTargetFields = value
                ' In design mode, the first assignment counts 1 and shows nothing, the second
                ' shows the restart message, and later ones show nothing. Outside design mode, the
                ' counter is reset to 0.
                If Me.DesignMode Then
                    countUpdateTargetFields += 1
                    If countUpdateTargetFields = 2 Then
                        MessageBox.Show("After you're done editing the layout, please restart Act!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    countUpdateTargetFields = 0
                End If
            End Set
        End Property

        <System.ComponentModel.Category("Behavior"), _
        System.ComponentModel.Description("The number of milliseconds before the record is updated, if DoNotAutomaticallyUpdateTargetFields is set to False")> _
        Public Property AutoUpdateDelay() As Integer
            Get
                Return _AutoUpdateDelay
            End Get
            Set(ByVal value As Integer)
                _AutoUpdateDelay = value
                If Me.DesignMode Then
                    countAutoUpdateDelay += 1
                    If countAutoUpdateDelay = 2 Then
                        MessageBox.Show("After you're done editing the layout, please restart Act!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    countAutoUpdateDelay = 0
                End If
            End Set
        End Property

        ''' <summary>
        ''' The inverse of DoNotAutomaticallyUpdateTargetFields. LoadRecords checks it both to
        ''' reselect the stored item and to copy data after AutoUpdateDelay.
        ''' </summary>
        Public ReadOnly Property AutoUpdateRecord()
            Get
                Return Not (_DoNotAutomaticallyUpdateTargetFields)
            End Get
        End Property

        <System.ComponentModel.Category("Behavior"), _
        System.ComponentModel.Description("Set to true if you want the user to confirm the copying of the data (to avoid accidental changes). Only works when user clicks.)")> _
        Public Property PromptBeforeChanges() As Boolean
            Get
                Return _PromptBeforeChanges
            End Get
            Set(ByVal value As Boolean)
                _PromptBeforeChanges = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property Pairs() As String
            Get

                Return _Pairs
            End Get
            Set(ByVal value As String)
                _Pairs = value
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing when Pairs is empty or Nothing, since VB compares a Nothing string equal
        ''' to ""; otherwise the parsing is left to modAddon.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Function GetName_FieldPairs() As Dictionary(Of String, DBFieldDescriptor)
            If Pairs <> String.Empty Then
                Return modAddon.GetName_FieldPairs(Me)
            Else
                Return Nothing
            End If
        End Function
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property FieldFieldPairs() As Dictionary(Of DBFieldDescriptor, DBFieldDescriptor)
            Get
                ' Built only once, so a later change to Pairs does not rebuild the map.
                If _Field_Field Is Nothing Then
                    _Field_Field = GetField_FieldPairs(Me)
                End If
                Return _Field_Field
            End Get
        End Property
        <System.ComponentModel.Browsable(False)> _
        Public Property SourceRecordType() As TypeOfRecord
            Get
                Return _SourceRecordType
            End Get
            Set(ByVal value As TypeOfRecord)
                _SourceRecordType = value

            End Set
        End Property
        <System.ComponentModel.Browsable(False)> _
        Public Property SourceDetailedRecordType() As TypeOfDetailedSourceRecord
            Get
                Return _DetailedSourceRecordType
            End Get
            Set(ByVal value As TypeOfDetailedSourceRecord)
                _DetailedSourceRecordType = value

            End Set
        End Property
        <System.ComponentModel.Browsable(False)> _
        Public Property TargetRecordType() As TypeOfRecord
            Get
                Return _TargetRecordType
            End Get
            Set(ByVal value As TypeOfRecord)
                _TargetRecordType = value

            End Set
        End Property
        <System.ComponentModel.Browsable(False)> _
        Public Property ReferenceID As String
            Get
                Return _refID
            End Get
            Set(ByVal value As String)
                _refID = value
            End Set
        End Property

        ''' <summary>
        ''' Shadows the inherited Columns only to hide it from the property grid; it returns the
        ''' very same collection.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Overloads ReadOnly Property Columns As ColumnHeaderCollection
            Get
                Return MyBase.Columns
            End Get
        End Property
        <System.ComponentModel.Category("Behavior"), _
       System.ComponentModel.Description("When set to true, if only one item is in the list, it is automatically selected and data copied to the target fields.")> _
        Public Property AutoSelectUniqueItem() As Boolean
            Get
                Return _AutoSelectUniqueItem
            End Get
            Set(ByVal value As Boolean)
                _AutoSelectUniqueItem = value
                If Me.DesignMode Then
                    countAutoSelectUnique += 1
                    If countAutoSelectUnique = 2 Then
                        MessageBox.Show("After you're done editing the layout, please restart Act!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    countAutoSelectUnique = 0
                End If
            End Set
        End Property
        ''' <summary>
        ''' Only Contacts_FromCompanies and Contacts_FromGroups produce a count, taken from the
        ''' contact list for the IDs in ReferenceID. Other kinds, an empty ReferenceID or a failed
        ''' lookup return Nothing. A found count is kept for every later read.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property ListCount As String
            Get
                If _ListCount Is Nothing Then
                    If SourceDetailedRecordType = TypeOfDetailedSourceRecord.Contacts_FromCompanies Then
                        If ReferenceID <> String.Empty Then
                            Dim ids As Guid() = GetIDs(ReferenceID)
                            If ids IsNot Nothing Then
                                Dim l As ContactList = GetStaticContactList(ids)
                                If l IsNot Nothing Then
                                    ' The Integer count is stored as text, so 7 contacts become
                                    ' "7". LoadRecords turns it back with CInt.
                                    _ListCount = l.Count
                                End If
                            End If

                        End If

                    ElseIf SourceDetailedRecordType = TypeOfDetailedSourceRecord.Contacts_FromGroups Then
                        If ReferenceID <> String.Empty Then
                            Dim ids As Guid() = GetIDs(ReferenceID)
                            If ids IsNot Nothing Then
                                Dim l As ContactList = GetStaticContactList(ids)
                                If l IsNot Nothing Then
                                    _ListCount = l.Count
                                End If
                            End If

                        End If
                    End If
                End If
                Return _ListCount
            End Get
        End Property
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "Copy Data Between Records"
            End Get
        End Property
        Public ReadOnly Property version() As String
            Get
                Return ThisAddon.Version
            End Get
        End Property
        ''' <summary>
        ''' Three shared flags report the control as a field, not as a label or a container, to code
        ''' that queries them by name.
        ''' </summary>
        Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
            Return False
        End Function

        Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
            Return True

        End Function


        Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
            Return False
        End Function
        ''' <summary>
        ''' Runs when the list component connects. It checks registration, rebinds to the currency
        ''' manager and loads at once.
        ''' </summary>
        Private Sub OnConnected()


            ' The first connection creates the registration and stops unless HasUserClearedAccess.
            ' Later connections stop unless the current user is authorized.
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.Registration = New AlleVo.Registration.AddonRegistration(ActApplication.Instance, ThisAddon, Keys, IV, False)
                ThisAddon.Registration.InitializationAfterLogon()
                If ThisAddon.Registration.HasUserClearedAccess = False Then
                    Exit Sub
                End If
            Else
                If ThisAddon.Registration.IsCurrentUserAuthorized = False Then
                    Exit Sub
                End If
            End If

            ' Uses And, not AndAlso, so all three tests run; none of them dereferences anything
            ' that could be Nothing.
            If dSource IsNot Nothing And Me.BindingContext IsNot Nothing And Me.DesignMode = False Then
                Try
                    If Me.dSource.MutableEntityList Is Nothing Then
                        Exit Sub
                    End If
                    ' The old PositionChanged and ListChanged handlers are removed before rebinding,
                    ' so a reconnection does not call them twice per change.
                    If ListManager IsNot Nothing Then
                        RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
                        RemoveHandler ListManager.ListChanged, AddressOf ListChanged
                    End If

                    Try

                        ' If this lookup throws, ListManager keeps its previous manager, and the
                        ' block below attaches that manager's handlers again.
                        ListManager = CType(BindingContext.Item(dSource.MutableEntityList), CurrencyManager)

                    Catch ex As Exception

                    End Try
                    If ListManager IsNot Nothing Then
                        AddHandler ListManager.PositionChanged, AddressOf RecordChanged
                        AddHandler ListManager.ListChanged, AddressOf ListChanged

                    End If

                    ' Loads the list for whatever record is current at connection time, without
                    ' waiting for a position change.
                    RecordChanged(Nothing, Nothing)
                Catch

                End Try
            End If


        End Sub

        ''' <summary>
        ''' A deletion always reloads. A Reset reloads only in the group-by view, and other change
        ''' types do not reload.
        ''' </summary>
        Private Sub ListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs)
            If e.ListChangedType = System.ComponentModel.ListChangedType.ItemDeleted Then
                RecordChanged(Nothing, Nothing)
            ElseIf GetCurrentViewType(ActApplication.Instance) = ACTFunctions.ViewType.GroupByView Then
                If e.ListChangedType = System.ComponentModel.ListChangedType.Reset Then
                    RecordChanged(Nothing, Nothing)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Common entry for every reload: position changes, deletions, resets, the window monitor,
        ''' the Update menu and connection. It reads ThisAddon.Registration without a null check, so
        ''' it expects OnConnected to have created it.
        ''' </summary>
        Private Sub RecordChanged(ByVal sender As Object, ByVal e As EventArgs)

            If ThisAddon.Registration.IsCurrentUserAuthorized = False Then
                Exit Sub
            End If
            ' The columns are made once, at the first reload. The first header is "Name", the
            ' second header is SecondColumnFieldName, and the widths come from the width
            ' properties, which are 0 if never set.
            If Me.Columns.Count = 0 Then

                Me.Columns.Add("Name")
                Me.Columns.Add(SecondColumnFieldName)
                Me.Columns(0).Width = WidthOfFirstColumn
                Me.Columns(1).Width = WidthOfSecondColumn

            End If
            Me.Text = ""
            ' Position -1 means no current record. An empty list or no position leaves the shown
            ' items untouched.
            If ListManager IsNot Nothing AndAlso ListManager.Count > 0 AndAlso ListManager.Position > -1 Then
                Dim o As Object = Nothing
                Try
                    o = ListManager.Current
                Catch ex As Exception

                End Try
                If (o IsNot Nothing) Then
                    ' Without a bound ID field, no worker starts and the list keeps its previous
                    ' items.
                    If _FieldForSelectedItemID IsNot Nothing Then
                        ' A running worker is not cancelled. Reassigning the WithEvents field
                        ' detaches its handlers, so only the new worker's completion is handled,
                        ' although the old LoadRecords keeps running. The new worker loads once
                        ' the old one's load has ended.
                        If bw.IsBusy = True Then bw = Nothing
                        bw = New System.ComponentModel.BackgroundWorker
                        bw.WorkerSupportsCancellation = True
                        bw.RunWorkerAsync()
                        ' For these kinds, window openings are also watched, so that a matching
                        ' form followed by the main window causes a reload.
                        Select Case _DetailedSourceRecordType
                            Case TypeOfDetailedSourceRecord.Contacts_FromAssociated, TypeOfDetailedSourceRecord.Contacts_OfOpp, TypeOfDetailedSourceRecord.Companies_OfOpp, TypeOfDetailedSourceRecord.Contacts_OfGroup, TypeOfDetailedSourceRecord.Opportunities_OfGroup, TypeOfDetailedSourceRecord.Groups_OfOpp, TypeOfDetailedSourceRecord.Contacts_OfCompany, TypeOfDetailedSourceRecord.Opportunities_OfCompany, TypeOfDetailedSourceRecord.Opportunities_OfContact
                                InitializeActWinMonitor()

                            Case Else
                                'do nothing
                        End Select


                    End If


                End If
            End If
        End Sub
        ''' <summary>
        ''' Creates the monitor only once. Removing the handler before adding it keeps a single
        ''' WindowOpen subscription however often this runs; RemoveHandler of a handler that is not
        ''' attached does nothing.
        ''' </summary>
        Private Sub InitializeActWinMonitor()
            If ActWinMonitor Is Nothing Then
                ActWinMonitor = New OpenWindowsMonitor
            End If
            RemoveHandler ActWinMonitor.WindowOpen, AddressOf ActWinMonitor_WindowOpen
            AddHandler ActWinMonitor.WindowOpen, AddressOf ActWinMonitor_WindowOpen

        End Sub
        ''' <summary>
        ''' Gives the second-column text for an entity: dates in the short date format, other values
        ''' through ToString. No field, a Nothing value (ToString then throws) or a failed read
        ''' gives "".
        ''' </summary>
        Private Function GetSecondFieldValue(ByVal cn As Object) As String
            Dim s As String = ""
            If SecondColumnField IsNot Nothing Then
                If SecondColumnField.ACTFieldType = Act.Framework.Database.FieldDataType.Date Then
                    Try
                        Dim dt As Date = CType(SecondColumnField.GetValue(cn), Date)
                        s = Format(dt, "short date")
                    Catch ex As Exception

                    End Try
                Else
                    Try
                        s = SecondColumnField.GetValue(cn).ToString
                    Catch ex As Exception

                    End Try
                End If

            End If


            Return s
        End Function
        ''' <summary>
        ''' Builds one Record, with ID, display name and second-column text, per entity related to
        ''' currentRecord for the chosen source kind. Unknown matches no case and returns an empty
        ''' list. Any exception ends the Select and returns the records gathered so far. Both
        ''' callers run this on the UI thread.
        ''' </summary>
        Private Function GetListOfNamesForDropdown(ByVal currentRecord As Object) As List(Of Record)

            Dim alRes As New List(Of Record)

            Try

                Select Case _DetailedSourceRecordType
                    Case TypeOfDetailedSourceRecord.Contacts_FromAssociated
                        ' GetAssociatedContacts fills d with each contact's relationship text,
                        ' keyed by the contact ID as a string. It is read only when the second
                        ' column shows the relationship.
                        Dim d As New Dictionary(Of String, String)
                        Dim l As ContactList = AssociatedContacts.GetAssociatedContacts(CType(currentRecord, Contact), ActApplication.Instance, d)
                        If l IsNot Nothing Then
                            l.Sort(GetContactSort)
                            If l.Count > 0 Then
                                If SecondColumnFieldName = RELATIONSHIP Then
                                    For Each e As Contact In l
                                        Dim s As String = Nothing
                                        ' Every listed contact is expected in d. d.Item throws on
                                        ' a missing key, and the outer Catch then returns the
                                        ' records added so far.
                                        s = d.Item(e.ID.ToString)
                                        Dim R As New Record(e.ID, FormatName(e), s)
                                        alRes.Add(R)
                                    Next
                                Else


                                    For Each c As Contact In l
                                        Dim r As New Record(c.ID, FormatName(c), GetSecondFieldValue(c))

                                        alRes.Add(r)
                                    Next
                                End If
                            End If

                        End If
                        InitializeActWinMonitor()
                    Case TypeOfDetailedSourceRecord.Contacts_FromCompanies
                        If ReferenceID <> String.Empty Then
                            ' GetIDs turns ReferenceID into an ID array. GetStaticContactList
                            ' returns its kept list, which was sorted by GetContactSort when it
                            ' was built.
                            Dim ids As Guid() = GetIDs(ReferenceID)
                            If ids IsNot Nothing Then
                                Dim l As ContactList = GetStaticContactList(ids)
                                If l IsNot Nothing Then
                                    If l.Count > 0 Then
                                        For Each c As Contact In l
                                            Dim r As New Record(c.ID, FormatName(c), GetSecondFieldValue(c))

                                            alRes.Add(r)
                                        Next
                                    End If
                                End If

                            End If
                        End If
                    Case TypeOfDetailedSourceRecord.Contacts_FromGroups
                        If ReferenceID <> String.Empty Then
                            Dim ids As Guid() = GetIDs(ReferenceID)
                            If ids IsNot Nothing Then
                                Dim l As ContactList = GetStaticContactList(ids)
                                If l IsNot Nothing Then
                                    If l.Count > 0 Then
                                        For Each c As Contact In l
                                            Dim r As New Record(c.ID, FormatName(c), GetSecondFieldValue(c))

                                            alRes.Add(r)
                                        Next
                                    End If
                                End If

                            End If
                        End If

                    Case TypeOfDetailedSourceRecord.Opportunities_OfContact
                        ' currentRecord is typed Object, so .ID is late bound; in this case the
                        ' current record is used as a contact.
                        Dim ol As OpportunityList = ActApplication.Instance.ActFramework.Opportunities.GetOpportunitiesByContact(currentRecord.ID, GetOpportunitySort())
                        If ol IsNot Nothing Then

                            If ol.Count > 0 Then
                                For Each op As Opportunity In ol
                                    Dim r As New Record(op.ID, op.Name, GetSecondFieldValue(op))
                                    alRes.Add(r)
                                Next
                            End If

                        End If
                        InitializeActWinMonitor()

                    Case TypeOfDetailedSourceRecord.Company_OfContact
                        ' Lists only the first company found for the contact, unsorted. Count is
                        ' read with no Nothing check, so a Nothing list throws into the outer
                        ' Catch.
                        Dim co As CompanyList = ActApplication.Instance.ActFramework.Companies.GetCompaniesByStaticContact(CType(currentRecord, Contact), Nothing)
                        If co.Count > 0 Then
                            Dim r As New Record(co(0).ID, co(0).Name, GetSecondFieldValue(co(0)))
                            alRes.Add(r)

                        End If
                    Case TypeOfDetailedSourceRecord.Groups
                        Dim gl As GroupList = ActApplication.Instance.ActFramework.Groups.GetGroupsByStaticContact(CType(currentRecord, Act.Framework.Contacts.Contact), GetGroupSort())
                        If gl IsNot Nothing Then
                            If gl.Count > 0 Then
                                For Each g As Group In gl
                                    Dim r As New Record(g.ID, g.Name, GetSecondFieldValue(g))
                                    alRes.Add(r)
                                Next

                            End If
                        End If
                    Case TypeOfDetailedSourceRecord.GroupsWithDynamicGroups

                        Dim sgl As GroupList = ActApplication.Instance.ActFramework.Groups.GetGroupsByStaticContact(CType(currentRecord, Act.Framework.Contacts.Contact), GetGroupSort())

                        ' Dynamic-group membership is fetched separately from static membership
                        ' and merged below.
                        Dim dgl As GroupList = ActApplication.Instance.ActFramework.Groups.GetContactDynamicGroupMembership(CType(currentRecord, Act.Framework.Contacts.Contact), GetGroupSort())
                        Dim gl As GroupList = Nothing
                        Dim ids As New List(Of Guid)

                        ' If one list is empty, the other is used as it is; with both empty, gl
                        ' ends as the empty static list. Only when both hold groups are their IDs
                        ' merged and fetched again with the group sort, to get one order. For
                        ' example, static {A, B} and dynamic {C} give ids [A, B, C]. A group in
                        ' both lists adds its ID twice.
                        If sgl.Count = 0 Then gl = dgl
                        If dgl.Count = 0 Then gl = sgl
                        If gl Is Nothing Then
                            For Each g As Group In sgl
                                ids.Add(g.ID)
                            Next
                            For Each g As Group In dgl
                                ids.Add(g.ID)
                            Next

                            gl = ActApplication.Instance.ActFramework.Groups.GetGroupsByID(GetGroupSort, ids.ToArray)
                        End If


                        If gl IsNot Nothing Then
                            If gl.Count > 0 Then
                                For Each g As Group In gl
                                    Dim r As New Record(g.ID, g.Name, GetSecondFieldValue(g))
                                    alRes.Add(r)
                                Next

                            End If
                        End If
                    Case TypeOfDetailedSourceRecord.Contacts_OfOpp
                        Dim cl As ContactList = ActApplication.Instance.ActFramework.Contacts.GetContactsFromOpportunity(currentRecord.ID, GetContactSort())
                        If cl IsNot Nothing Then
                            If cl.Count > 0 Then
                                For Each c As Contact In cl
                                    Dim r As New Record(c.ID, FormatName(c), GetSecondFieldValue(c))
                                    alRes.Add(r)
                                Next

                            End If
                        End If
                        InitializeActWinMonitor()

                    Case TypeOfDetailedSourceRecord.Companies_OfOpp
                        Dim co As CompanyList = ActApplication.Instance.ActFramework.Companies.GetCompaniesByStaticOpportunity(CType(currentRecord, Opportunity), GetCompanySort())
                        If co IsNot Nothing Then
                            If co.Count > 0 Then
                                For Each c As Company In co
                                    Dim r As New Record(c.ID, c.Name, GetSecondFieldValue(c))
                                    alRes.Add(r)
                                Next

                            End If
                        End If

                        InitializeActWinMonitor()

                    Case TypeOfDetailedSourceRecord.Groups_OfOpp
                        Dim gl As GroupList = ActApplication.Instance.ActFramework.Groups.GetGroupsByStaticOpportunity(CType(currentRecord, Opportunity), GetGroupSort())
                        If gl IsNot Nothing Then
                            If gl.Count > 0 Then

                                For Each g As Group In gl
                                    Dim r As New Record(g.ID, g.Name, GetSecondFieldValue(g))
                                    alRes.Add(r)
                                Next
                            End If
                        End If
                        InitializeActWinMonitor()


                    Case TypeOfDetailedSourceRecord.Contacts_OfGroup
                        ' One-element array, because the lookup takes many group IDs; the contacts
                        ' company case below builds it the same way.
                        Dim ids() As Guid = {currentRecord.ID}
                        Dim cl As ContactList = ActApplication.Instance.ActFramework.Contacts.GetContactsFromGroups(ids, GetContactSort())
                        If cl IsNot Nothing Then
                            If cl.Count > 0 Then
                                For Each c As Contact In cl
                                    Dim r As New Record(c.ID, FormatName(c), GetSecondFieldValue(c))
                                    alRes.Add(r)
                                Next
                            End If
                        End If
                        InitializeActWinMonitor()

                    Case TypeOfDetailedSourceRecord.Opportunities_OfGroup
                        Dim ol As OpportunityList = ActApplication.Instance.ActFramework.Opportunities.GetOpportunitiesByGroup(currentRecord.ID, GetOpportunitySort())
                        If ol IsNot Nothing Then
                            If ol.Count > 0 Then
                                For Each op As Opportunity In ol
                                    Dim r As New Record(op.ID, op.Name, GetSecondFieldValue(op))
                                    alRes.Add(r)
                                Next
                            End If
                        End If
                        InitializeActWinMonitor()

                    Case TypeOfDetailedSourceRecord.Contacts_OfCompany
                        Dim ids() As Guid = {currentRecord.ID}
                        Dim cl As ContactList = ActApplication.Instance.ActFramework.Contacts.GetContactsFromCompanies(ids, GetContactSort())
                        If cl IsNot Nothing Then
                            If cl.Count > 0 Then
                                For Each c As Contact In cl
                                    Dim r As New Record(c.ID, FormatName(c), GetSecondFieldValue(c))
                                    alRes.Add(r)
                                Next

                            End If
                        End If
                        InitializeActWinMonitor()

                    Case TypeOfDetailedSourceRecord.Opportunities_OfCompany
                        Dim ol As OpportunityList = ActApplication.Instance.ActFramework.Opportunities.GetOpportunitiesByCompany(currentRecord.ID, GetOpportunitySort())
                        If ol IsNot Nothing Then
                            If ol.Count > 0 Then
                                For Each op As Opportunity In ol
                                    Dim r As New Record(op.ID, op.Name, GetSecondFieldValue(op))
                                    alRes.Add(r)
                                Next
                            End If
                        End If
                        InitializeActWinMonitor()


                End Select
            Catch ex As Exception
            End Try

            Return alRes
        End Function
        ''' <summary>
        ''' Builds "Last, First" when both names exist, for example "Smith, Ann". A first name alone
        ''' gives ", Ann", a last name alone gives "Smith", and neither name, or no contact, gives
        ''' Nothing.
        ''' </summary>
        Private Function FormatName(ByVal c As Contact) As String
            Dim s As String = Nothing
            If c IsNot Nothing Then
                If c.FirstName = String.Empty Then
                    If c.LastName <> String.Empty Then
                        s = c.LastName
                    End If
                Else
                    If c.LastName = String.Empty Then
                        s = ", " & c.FirstName
                    Else
                        s = c.LastName & ", " & c.FirstName
                    End If
                End If
            End If

            Return s
        End Function
        ''' <summary>
        ''' Keeps the control at least 4 by 4 pixels, so a request of 2 by 50 becomes 4 by 50.
        ''' </summary>
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
            If width < 4 Then width = 4
            If height < 4 Then height = 4
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

        Private m_SortingColumn As ColumnHeader
        Private bOpen As Boolean

        ''' <summary>
        ''' Clicking the column already sorted flips its order, read from its arrow image; any other
        ''' column starts ascending and clears the old column's arrow. The sort itself is done by
        ''' ListViewComparer for the clicked column index and order.
        ''' </summary>
        Private Sub CopyDataBetweenRecords_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles Me.ColumnClick
            ' The image list is restored if it was removed, because the arrow indexes below refer
            ' to it.
            If Me.SmallImageList Is Nothing Then
                Me.SmallImageList = imgList
            End If
            Dim clickedCol As ColumnHeader = Me.Columns(e.Column)
            Dim lsOrder As System.Windows.Forms.SortOrder

            If m_SortingColumn Is Nothing Then
                lsOrder = SortOrder.Ascending
            Else
                If clickedCol.Equals(m_SortingColumn) Then
                    ' ImageIndex 0 means the column is currently ascending, so this click switches
                    ' it to descending.
                    If m_SortingColumn.ImageIndex = 0 Then
                        lsOrder = SortOrder.Descending
                    Else
                        lsOrder = SortOrder.Ascending
                    End If
                Else
                    lsOrder = SortOrder.Ascending
                    m_SortingColumn.ImageIndex = -1
                    m_SortingColumn.TextAlign = HorizontalAlignment.Left
                End If
            End If
            m_SortingColumn = clickedCol

            If lsOrder = SortOrder.Ascending Then
                m_SortingColumn.ImageIndex = 0
                m_SortingColumn.TextAlign = HorizontalAlignment.Left
            Else
                m_SortingColumn.ImageIndex = 1
                m_SortingColumn.TextAlign = HorizontalAlignment.Left

            End If

            ' Setting ListViewItemSorter and calling Sort reorders the items already shown; a
            ' rebuild in LoadRecords adds items with this sorter still set.
            Me.ListViewItemSorter = New ListViewComparer(e.Column, lsOrder)
            Me.Sort()
        End Sub

        ''' <summary>
        ''' The right button rebuilds and shows the context menu. Any other button copies from the
        ''' item under the pointer as a manual update, which may prompt. A click on empty space
        ''' finds no item, and UpdateData returns at once.
        ''' </summary>
        Private Sub CopyDataBetweenRecords_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' The previous menu is disposed and all items are new, so the Click handlers added
                ' below are never attached twice to one item.
                If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
                ContextMenu1 = New System.Windows.Forms.ContextMenu
                Me.mnuClear = New System.Windows.Forms.MenuItem
                Me.mnuUpdate = New System.Windows.Forms.MenuItem
                Me.mnuSep = New System.Windows.Forms.MenuItem
                Me.mnuAbout = New System.Windows.Forms.MenuItem
                Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem

                Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuClear, Me.mnuUpdate, Me.mnuSep, Me.mnuOnlineHelp, Me.mnuAbout})

                ' 
                ' mnuClear
                ' 
                Me.mnuClear.Index = 0
                Me.mnuClear.Text = "Clear Target Fields"
                ' 
                ' mnuUpdate
                ' 
                Me.mnuUpdate.Index = 1
                Me.mnuUpdate.Text = "Update"
                ' 
                ' mnuSep
                ' 
                Me.mnuSep.Index = 2
                ' A MenuItem whose text is "-" is drawn as a separator line.
                Me.mnuSep.Text = "-"
                ' 
                ' mnuOnlineHelp
                ' 
                Me.mnuOnlineHelp.Index = 3
                Me.mnuOnlineHelp.Text = "Online help"
                ' 
                ' mnuAbout
                ' 
                Me.mnuAbout.Index = 4
                Me.mnuAbout.Text = "About..."
                AddHandler Me.mnuClear.Click, AddressOf ClearTargetFields
                AddHandler Me.mnuUpdate.Click, AddressOf ForceUpdate
                AddHandler Me.mnuOnlineHelp.Click, AddressOf OnlineHelp
                AddHandler Me.mnuAbout.Click, AddressOf Register
                ContextMenu1.Show(Me, New Point(e.X, e.Y))

            Else
                Dim item As ListViewItem = Nothing

                Try
                    item = Me.GetItemAt(e.X, e.Y)
                Catch ex As Exception

                End Try
                UpdateData(item, True)

            End If


        End Sub
        ''' <summary>
        ''' Clearing the items first makes the shown count 0, so LoadRecords rebuilds even a fixed
        ''' contact list whose kept ListCount would otherwise match.
        ''' </summary>
        Private Sub ForceUpdate(ByVal sender As Object, ByVal e As EventArgs)
            Me.Items.Clear()
            RecordChanged(Nothing, Nothing)

        End Sub
        ''' <summary>
        ''' Blanks the bound ID field and every target field from the pairs on the current record,
        ''' saving after each stage. Each write fails on its own without stopping the rest. It then
        ''' moves focus in the target record's view.
        ''' </summary>
        Private Sub ClearTargetFields(ByVal sender As Object, ByVal e As EventArgs)
            If _FieldForSelectedItemID IsNot Nothing Then
                If ListManager IsNot Nothing AndAlso ListManager.Current IsNot Nothing Then
                    Try
                        _FieldForSelectedItemID.SetValue(ListManager.Current, "")
                    Catch ex As Exception

                    End Try
                    Try
                        ListManager.Current.Update()
                    Catch ex As Exception

                    End Try
                    If FieldFieldPairs IsNot Nothing Then
                        Try
                            For Each fp As KeyValuePair(Of DBFieldDescriptor, DBFieldDescriptor) In FieldFieldPairs

                                Dim fromF As DBFieldDescriptor = fp.Key
                                Dim toF As DBFieldDescriptor = fp.Value
                                Try
                                    toF.SetValue(ListManager.Current, "")

                                Catch ex As Exception

                                End Try

                            Next
                            ListManager.Current.Update()

                        Catch ex As Exception

                        End Try


                    End If
                End If
            End If
            ' Lets the selection disappear once focus leaves the list; UpdateData sets
            ' HideSelection back to False on the next copy.
            Me.HideSelection = True
            Try
                ' Selects the name column in the view for TargetRecordType, then sends a
                ' Right-arrow keystroke to the window that has focus. Any failure is ignored.
                Select Case TargetRecordType
                    Case TypeOfRecord.Contact
                        ActApplication.Instance.UIContactManager.SelectContactColumn("TBL_CONTACT", "FULLNAME")
                        System.Windows.Forms.SendKeys.Send("{RIGHT}")
                    Case TypeOfRecord.Company
                        ActApplication.Instance.UICompanyManager.SelectCompanyColumn("TBL_COMPANY", "NAME")
                        System.Windows.Forms.SendKeys.Send("{RIGHT}")
                    Case TypeOfRecord.Group
                        ActApplication.Instance.UIGroupManager.SelectGroupColumn("TBL_GROUP", "NAME")
                        System.Windows.Forms.SendKeys.Send("{RIGHT}")
                    Case TypeOfRecord.Opportunity
                        ActApplication.Instance.UIOpportunityManager.SelectOpportunityColumn("TBL_OPPORTUNITY", "NAME")
                        System.Windows.Forms.SendKeys.Send("{RIGHT}")
                End Select
            Catch ex As Exception

            End Try
        End Sub

        Private Sub OnlineHelp(ByVal sender As Object, ByVal e As EventArgs)
            ThisAddon.OpenOnlineManual()
        End Sub
        ''' <summary>
        ''' Builds a new registration object on every call, replacing any existing one, and then
        ''' shows its About window.
        ''' </summary>
        Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)

            ThisAddon.Registration = New AlleVo.Registration.AddonRegistration(ActApplication.Instance, ThisAddon, Keys, IV, False)
            ThisAddon.Registration.InitializationAfterLogon()


            ThisAddon.Registration.ShowAboutWindow()
        End Sub

#Region "Data binding things"
        ''' <summary>
        ''' Binding point the layout uses for the field that stores the chosen item's ID; it reads
        ''' and writes _FieldForSelectedItemID.
        ''' </summary>
        Property FieldDescriptor() As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.FieldDescriptor
            Get

                Return _FieldForSelectedItemID

            End Get
            Set(ByVal Value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)

                _FieldForSelectedItemID = Value

            End Set

        End Property

        Property ListComponent() As MutableEntityListComponent Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.ListComponent
            Get


                Return dSource

            End Get
            Set(ByVal Value As MutableEntityListComponent)

                ' Each assignment of a non-Nothing component adds another Connected handler to
                ' that component.
                dSource = Value
                If dSource IsNot Nothing Then
                    AddHandler dSource.Connected, AddressOf OnConnected
                End If

            End Set

        End Property
        ' The host asks the kinds of field the control may be bound to: any.
        Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.GetFieldTypeFilter
            Return Nothing
        End Function

        ''' <summary>
        ''' With AutoResizeColumns, each column takes half the control width less 11. A width of 300
        ''' gives 150 - 11 = 139 for both. Otherwise the stored widths are reapplied. Nothing
        ''' happens before the columns exist.
        ''' </summary>
        Private Sub CopyDataBetweenRecords_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
            If Me.Columns.Count > 0 Then

                If AutoResizeColumns() Then

                    Me.Columns(0).Width = ((Me.Width / 2) - 11)
                    Me.Columns(1).Width = ((Me.Width / 2) - 11)
                Else
                    Me.Columns(0).Width = WidthOfFirstColumn
                    Me.Columns(1).Width = WidthOfSecondColumn

                End If
            End If

        End Sub

        ''' <summary>
        ''' For each watched source kind, one related form type sets bOpen. When the main window is
        ''' later reported open while bOpen is set, IfWindowClosedRefresh reloads. Other form types
        ''' and source kinds are ignored.
        ''' </summary>
        Private Sub ActWinMonitor_WindowOpen(ByVal sender As Object, ByVal e As EventOpenWindowsArgs)
            Select Case _DetailedSourceRecordType
                Case TypeOfDetailedSourceRecord.Contacts_FromAssociated
                    Select Case e.TypeOfForm
                        Case EventOpenWindowsArgs.FormType.SAGECRM_LIAISON
                            bOpen = True
                        Case EventOpenWindowsArgs.FormType.ACT_MAIN
                            IfWindowClosedRefresh()
                    End Select
                Case TypeOfDetailedSourceRecord.Contacts_OfOpp
                    Select Case e.TypeOfForm
                        Case EventOpenWindowsArgs.FormType.SAGECRM_CONTACTOP
                            bOpen = True
                        Case EventOpenWindowsArgs.FormType.ACT_MAIN
                            IfWindowClosedRefresh()
                    End Select
                Case TypeOfDetailedSourceRecord.Opportunities_OfContact, TypeOfDetailedSourceRecord.Companies_OfOpp, TypeOfDetailedSourceRecord.Groups_OfOpp, TypeOfDetailedSourceRecord.Opportunities_OfGroup, TypeOfDetailedSourceRecord.Opportunities_OfCompany
                    Select Case e.TypeOfForm
                        Case EventOpenWindowsArgs.FormType.SAGECRM_OPPORTUNITY
                            bOpen = True
                        Case EventOpenWindowsArgs.FormType.ACT_MAIN
                            IfWindowClosedRefresh()
                    End Select
                Case TypeOfDetailedSourceRecord.Contacts_OfCompany
                    Select Case e.TypeOfForm
                        Case EventOpenWindowsArgs.FormType.SAGECRM_COMPLIAISON
                            bOpen = True
                        Case EventOpenWindowsArgs.FormType.ACT_MAIN
                            IfWindowClosedRefresh()
                    End Select
                Case TypeOfDetailedSourceRecord.Contacts_OfGroup
                    Select Case e.TypeOfForm
                        Case EventOpenWindowsArgs.FormType.SAGECRM_GROUPMEMBER
                            bOpen = True
                        Case EventOpenWindowsArgs.FormType.ACT_MAIN
                            IfWindowClosedRefresh()
                    End Select
            End Select

        End Sub
        ''' <summary>
        ''' Clearing bOpen before reloading makes one reload per opening of the related form;
        ''' further main-window reports do nothing until the form opens again.
        ''' </summary>
        Private Sub IfWindowClosedRefresh()
            If bOpen = True Then
                bOpen = False
                RecordChanged(Nothing, Nothing)

            End If

        End Sub
        Private _staticContactList As ContactList


        ''' <summary>
        ''' Fetches the contacts of the given companies or groups, sorted by GetContactSort, only
        ''' while no list is kept. After that, every call returns the kept list and ignores ID.
        ''' Other source kinds return Nothing.
        ''' </summary>
        Private Function GetStaticContactList(ByVal ID() As Guid) As ContactList
            If _staticContactList Is Nothing Then

                Select Case SourceDetailedRecordType
                    Case TypeOfDetailedSourceRecord.Contacts_FromCompanies
                        _staticContactList = ActApplication.Instance.ActFramework.Contacts.GetContactsFromCompanies(ID, GetContactSort())
                    Case TypeOfDetailedSourceRecord.Contacts_FromGroups
                        _staticContactList = ActApplication.Instance.ActFramework.Contacts.GetContactsFromGroups(ID, GetContactSort())
                End Select


            End If
            Return _staticContactList
        End Function
        ''' <summary>
        ''' Sort criteria per record kind, each built once at first use and then returned unchanged.
        ''' </summary>
        Private _scContact() As SortCriteria
        Private _scCompany() As SortCriteria
        Private _scGroup() As SortCriteria
        Private _scOpp() As SortCriteria

        ''' <summary>
        ''' Sorts contacts by last name, then first name, then the second-column field when one
        ''' resolves. Because the array is built only once, a second-column field that resolves
        ''' later is not added.
        ''' </summary>
        Private Function GetContactSort() As SortCriteria()
            If _scContact Is Nothing Then
                ' ReDim (1) gives two slots, 0 and 1. ReDim Preserve (2) grows the array to three
                ' and keeps the first two.
                ReDim _scContact(1)

                Dim LastNameField As DBFieldDescriptor = Nothing
                Try
                    LastNameField = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.LASTNAME", True)

                Catch ex As Exception

                End Try

                Dim FirstNameField As DBFieldDescriptor = Nothing
                Try
                    FirstNameField = ActApplication.Instance.ActFramework.Contacts.GetFieldDescriptor("TBL_CONTACT.FIRSTNAME", True)
                Catch ex As Exception

                End Try


                _scContact(0) = New SortCriteria(LastNameField, System.ComponentModel.ListSortDirection.Ascending)
                _scContact(1) = New SortCriteria(FirstNameField, System.ComponentModel.ListSortDirection.Ascending)
                If Not (SecondColumnField() Is Nothing) Then
                    ReDim Preserve _scContact(2)
                    _scContact(2) = New SortCriteria(SecondColumnField, System.ComponentModel.ListSortDirection.Ascending)

                End If
            End If
            Return _scContact
        End Function
        ''' <summary>
        ''' Sorts companies by name, then by the second-column field if any. If the name lookup
        ''' fails, slot 0 stays Nothing.
        ''' </summary>
        Private Function GetCompanySort() As SortCriteria()
            If _scCompany Is Nothing Then
                ReDim _scCompany(0)

                Dim NameField As DBFieldDescriptor = Nothing
                Try

                    NameField = ActApplication.Instance.ActFramework.Companies.GetFieldDescriptor("TBL_COMPANY.NAME", True)

                Catch ex As Exception

                End Try


                If Not (NameField Is Nothing) Then _scCompany(0) = New SortCriteria(NameField, System.ComponentModel.ListSortDirection.Ascending)
                If Not (SecondColumnField() Is Nothing) Then
                    ReDim Preserve _scCompany(1)
                    _scCompany(1) = New SortCriteria(SecondColumnField, System.ComponentModel.ListSortDirection.Ascending)

                End If
            End If
            Return _scCompany
        End Function
        ''' <summary>
        ''' Sorts groups by name, then by the second-column field if any. Slot 0 is filled even when
        ''' the name lookup failed.
        ''' </summary>
        Private Function GetGroupSort() As SortCriteria()
            If _scGroup Is Nothing Then
                ReDim _scGroup(0)

                Dim NameField As DBFieldDescriptor = Nothing
                Try

                    NameField = ActApplication.Instance.ActFramework.Groups.GetFieldDescriptor("TBL_GROUP.NAME", True)
                Catch ex As Exception

                End Try


                _scGroup(0) = New SortCriteria(NameField, System.ComponentModel.ListSortDirection.Ascending)

                If Not (SecondColumnField() Is Nothing) Then
                    ReDim Preserve _scGroup(1)
                    _scGroup(1) = New SortCriteria(SecondColumnField, System.ComponentModel.ListSortDirection.Ascending)

                End If
            End If
            Return _scGroup
        End Function
        ''' <summary>
        ''' Sorts opportunities by name, then by the second-column field when it is present and
        ''' differs from the name field.
        ''' </summary>
        Private Function GetOpportunitySort() As SortCriteria()
            If _scOpp Is Nothing Then
                ReDim _scOpp(0)
                Dim oppName As DBFieldDescriptor = Nothing
                Try
                    oppName = ActApplication.Instance.ActFramework.Opportunities.GetFieldDescriptor("TBL_OPPORTUNITY.NAME", True)
                Catch ex As Exception

                End Try

                If Not (oppName Is Nothing) Then _scOpp(0) = New SortCriteria(oppName, System.ComponentModel.ListSortDirection.Ascending)


                If Not (SecondColumnField() Is Nothing) AndAlso SecondColumnField.Name <> "TBL_OPPORTUNITY.NAME" Then ' don't re sort by name
                    ReDim Preserve _scOpp(1)
                    _scOpp(1) = New SortCriteria(SecondColumnField, System.ComponentModel.ListSortDirection.Ascending)

                End If
            End If
            Return _scOpp
        End Function

        ''' <summary>
        ''' One-shot timer started by bw_RunWorkerCompleted; its Tick stops it and reloads.
        ''' </summary>
        Private WithEvents tmr As New Timer

        Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
            ' A worker that a later record change has replaced while it waited loads nothing.
            SyncLock bwLock
                If sender Is bw Then LoadRecords()
            End SyncLock

        End Sub


        ''' <summary>
        ''' Runs on the UI thread after a load and queries the related records again. If their count
        ''' differs from the shown items, it schedules one more load a second later; for example, 3
        ''' shown and 4 found starts the 1000 ms timer. A failed check schedules nothing.
        ''' </summary>
        Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
            Try

                If ListManager IsNot Nothing AndAlso ListManager.Current IsNot Nothing Then
                    If (Me.Items.Count <> GetListOfNamesForDropdown(ListManager.Current).Count) Then
                        tmr.Interval = 1000
                        tmr.Enabled = True
                    End If
                End If
            Catch ex As Exception

            End Try


        End Sub
        ''' <summary>
        ''' Stored ID text read at the last load, shared by the worker part of LoadRecords and its
        ''' UI-thread lambda.
        ''' </summary>
        Private selectedItemId As String
        ''' <summary>
        ''' Reads the current record and its stored ID on the calling thread, rebuilds or reselects
        ''' the items on the UI thread, then waits and copies when automatic update is on.
        ''' </summary>
        Private Sub LoadRecords()
            Dim currentRecord As Object = Nothing

            If ListManager IsNot Nothing AndAlso ListManager.Current IsNot Nothing Then
                currentRecord = ListManager.Current
            End If
            ' With no current record, the items and the record stay unchanged.
            If currentRecord Is Nothing Then Exit Sub


            Dim selId As Object = Nothing

            If _FieldForSelectedItemID IsNot Nothing Then

                Try
                    selId = _FieldForSelectedItemID.GetValue(currentRecord)

                Catch ex As Exception

                End Try
            End If
            selectedItemId = String.Empty
            If selId IsNot Nothing Then
                ' TryCast gives Nothing for a value that is not a string. VB compares a Nothing
                ' string equal to "", so no item is then matched.
                selectedItemId = TryCast(selId, String)
            End If

            ' Declared outside the lambda, so the item chosen inside the first Invoke is the one
            ' later passed to UpdateData.
            Dim newSelectedItem As ListViewItem = Nothing

            ' The list's items and selection are changed on the window's thread.
            Me.Invoke(Sub()
            ' For the two fixed-list kinds, when the shown count equals ListCount, the items are
            ' kept. With automatic update on, only the selection is recomputed; otherwise the
            ' selection is left as it is. Every other case clears and rebuilds. For example,
            ' ListCount "5" with 5 items keeps them, while 0 items after ForceUpdate rebuilds.
            If (SourceDetailedRecordType = TypeOfDetailedSourceRecord.Contacts_FromCompanies OrElse SourceDetailedRecordType = TypeOfDetailedSourceRecord.Contacts_FromGroups) AndAlso ListCount IsNot Nothing AndAlso (Items.Count = CInt(ListCount)) Then
                If CBool(Me.AutoUpdateRecord) Then 'if AutoUpdateRecord is true, make sure the right item gets selected

                    If selectedItemId <> String.Empty Then
                        Try

                            For Each it As ListViewItem In Me.Items

                                it.Selected = False
                                Dim r As Record = TryCast(it.Tag, Record)

                                ' IDs are compared as text with the stored value; every item is
                                ' deselected first, so at most the matching item ends up chosen.
                                If r.ID.ToString = selectedItemId Then

                                    newSelectedItem = it
                                End If
                            Next
                        Catch ex As Exception

                        End Try
                    Else
                        Try

                            For Each it As ListViewItem In Me.Items

                                it.Selected = False

                            Next
                        Catch ex As Exception

                        End Try

                    End If
                End If
            Else
                Try
                    Me.Items.Clear()

                Catch ex As Exception

                End Try
                Dim al As List(Of Record) = GetListOfNamesForDropdown(currentRecord)

                If al.Count > 0 Then
                    For Each r As Record In al

                        Dim it As New ListViewItem(r.Name)
                        it.SubItems.Add(r.SecondColumnText)

                        it.Tag = r 'save in tag for convenience.
                        If selectedItemId <> String.Empty Then
                            ' In a rebuild, the stored item is chosen only when automatic update
                            ' is on; otherwise the new list has no selection.
                            If r.ID.ToString = selectedItemId AndAlso CBool(AutoUpdateRecord) Then
                                newSelectedItem = it
                            End If
                        End If
                        Try
                            Me.Items.Add(it)

                        Catch ex As Exception

                        End Try

                    Next
                End If
            End If


            ' A single item with AutoSelectUniqueItem is selected even if the stored ID is empty
            ' or points elsewhere, and the copy below then uses it.
            If Me.Items.Count = 1 AndAlso AutoSelectUniqueItem = True Then
                Try
                    newSelectedItem = Me.Items(0)
                    newSelectedItem.Selected = True
                Catch ex As Exception

                End Try


            Else
                If Not (newSelectedItem Is Nothing) Then
                    newSelectedItem.Selected = True
                    newSelectedItem.EnsureVisible()
                Else
                    ' With no match, the first item is scrolled into view and nothing is selected,
                    ' so UpdateData receives Nothing and copies nothing.
                    If newSelectedItem Is Nothing AndAlso Items.Count > 0 Then
                        Try

                            Items(0).EnsureVisible()


                        Catch ex As Exception

                        End Try

                    End If
                End If
            End If
            End Sub)

            If CBool(Me.AutoUpdateRecord) Then
                ' Blocks the calling thread for AutoUpdateDelay milliseconds. That is usually the
                ' worker thread, but it is the UI thread for a timer reload. The copy into the
                ' record, whose fields the layout's controls show, runs on the UI thread.
                System.Threading.Thread.Sleep(Me.AutoUpdateDelay)
                ' currentRecord is passed so that UpdateData drops the copy if the user has moved
                ' to another record during the delay.
                Me.Invoke(Sub() UpdateData(newSelectedItem, False, currentRecord))
            End If
        End Sub
        ''' <summary>
        ''' Copies from the record behind selectedItem into the current record. It writes the item's
        ''' ID into the bound field, copies each field pair, then saves once. A Nothing item or no
        ''' current record does nothing. manualUpdate marks a click, which may ask for confirmation.
        ''' </summary>
        Private Sub UpdateData(ByVal selectedItem As ListViewItem, ByVal manualUpdate As Boolean, Optional ByVal currentRecord As Object = Nothing)
            If selectedItem Is Nothing Then Exit Sub

            Dim strErr As String

            Try
                If ListManager IsNot Nothing AndAlso ListManager.Current IsNot Nothing Then
                    If currentRecord Is Nothing Then
                        currentRecord = ListManager.Current
                    Else
                        ' IDs are compared as text. A mismatch means the currency manager moved
                        ' after the load began, so the copy is abandoned.
                        If currentRecord.ID.ToString <> ListManager.Current.id.ToString Then
                            Exit Sub
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
            If currentRecord Is Nothing Then Exit Sub
            ' Shows the selection again after ClearTargetFields has hidden it.
            HideSelection = False

            strErr = Nothing


            If _FieldForSelectedItemID IsNot Nothing Then
                Dim r As Record = TryCast(selectedItem.Tag, Record)
                If r IsNot Nothing Then
                    If manualUpdate Then
                        If PromptBeforeChanges Then
                            ' Button2 makes No the default answer, so pressing Enter cancels the
                            ' copy.
                            If MessageBox.Show("Are you sure you want To copy data from this record And overwrite all target fields?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                    End If
                    Dim o As Object
                    Try
                        ' A failed ID write is ignored and the field copy still goes ahead.
                        _FieldForSelectedItemID.SetValue(currentRecord, r.ID.ToString)

                    Catch ex As Exception

                    End Try
                    ' o is the source entity that Record's default member yields for
                    ' SourceRecordType. When it is Nothing, no fields are copied and no save is
                    ' made.
                    o = r(SourceRecordType, ActApplication.Instance)


                    If Not (o Is Nothing) Then

                        If FieldFieldPairs IsNot Nothing Then

                            For Each fp As KeyValuePair(Of DBFieldDescriptor, DBFieldDescriptor) In FieldFieldPairs

                                Dim fromF As DBFieldDescriptor = fp.Key
                                Dim toF As DBFieldDescriptor = fp.Value
                                If fromF IsNot Nothing AndAlso toF IsNot Nothing Then
                                    Dim value As Object = Nothing
                                    ' When both ends are phone fields, the value passes through
                                    ' the phone manager's descriptors, found by field name; if
                                    ' either is missing, that pair is skipped.
                                    If fromF.ACTFieldType = Act.Framework.Database.FieldDataType.Phone AndAlso toF.ACTFieldType = Act.Framework.Database.FieldDataType.Phone Then
                                        Dim ppSource As PhoneNumberFieldDescriptor = ActApplication.Instance.ActFramework.PhoneManager.GetPhoneNumberFieldDescriptor(fromF.Name)
                                        Dim ppTarget As PhoneNumberFieldDescriptor = ActApplication.Instance.ActFramework.PhoneManager.GetPhoneNumberFieldDescriptor(toF.Name)

                                        If ppSource IsNot Nothing AndAlso ppTarget IsNot Nothing Then
                                            ppTarget.SetValue(currentRecord, ppSource.GetValue(o))
                                        End If
                                    Else
                                        value = fromF.GetValue(o)
                                        Try
                                            ' A text value headed for the "Record Manager" target
                                            ' is matched to a user's display name, ignoring letter
                                            ' case. The manager is set only when a user matches
                                            ' and differs from the current one; an unknown name
                                            ' changes nothing.
                                            If toF.DisplayName = "Record Manager" AndAlso TypeOf value Is String AndAlso value.ToString <> String.Empty Then
                                                Dim ru As User = Nothing
                                                For Each u As User In ActApplication.Instance.ActFramework.Users.Users
                                                    If u.DisplayName.ToLower = CStr(value).ToLower Then
                                                        ru = u
                                                        Exit For
                                                    End If
                                                Next
                                                If Not ru Is Nothing AndAlso currentRecord.RecordManager <> ru.DisplayName Then
                                                    currentRecord.SetRecordManager(ru)
                                                End If
                                            Else
                                                ' Every other target gets the value converted to its
                                                ' field type by FormatDataForFieldWriting; a value
                                                ' that cannot be converted becomes Nothing.
                                                value = FormatDataForFieldWriting(toF, value)
                                                toF.SetValue(currentRecord, value)
                                            End If
                                        Catch ex As Exception

                                            ' Failures are reported, except the invalid-state
                                            ' message on the Record Manager target. A message
                                            ' identical to the previous one within this call is
                                            ' not shown twice.
                                            If ex.Message <> "Operation is not valid due to the current state of the object." OrElse toF.DisplayName <> "Record Manager" Then
                                                Dim s As String = ""
                                                If Not (value Is Nothing) Then
                                                    s = value.ToString
                                                End If
                                                Dim strTmp As String
                                                strTmp = String.Format("Unable To update {0} With value '{1}': {2}", toF.DisplayName, s, ex.Message)
                                                If strTmp <> strErr Then
                                                    MessageBox.Show(strTmp, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                                                End If

                                                strErr = strTmp

                                            End If
                                        End Try
                                    End If
                                End If
                            Next
                        End If
                        Try

                            ' One save covers the ID and all copied fields. A failure shows the
                            ' exception text.
                            currentRecord.update()
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "ACT!", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        End Try

                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Reads an optional "slot~number" form. "2~123" gives slot 2 and number "123", "1C~123"
        ''' gives slot 1 and number "123", and "123" alone gives slot 1 with the whole text. Parts
        ''' after a second "~" are ignored, and a slot that is not numeric makes CInt throw.
        ''' </summary>
        Friend Shared Sub SetPhoneFieldValue(ByVal f As DBFieldDescriptor, ByVal ACTRecord As Object, ByVal value As String)
            Dim v As String = value.ToString
            Dim slot As String = "1"
            Dim bClear As Boolean = False
            If value.Contains("~") Then
                Dim details() As String = value.ToString.Split("~")
                slot = details(0)
                v = details(1)
                If slot = "1C" Then
                    slot = "1"
                    bClear = True
                End If
            End If

            Fenmelix.ACTExpo.PhoneManager.SetPhone(ACTRecord, f.Name, v, CInt(slot), False)


        End Sub
        Private Sub tmr_Tick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr.Tick
            ' Disabled first, so the timer fires once per start.
            CType(sender, Timer).Enabled = False
            ' Runs on the UI thread, so here the AutoUpdateDelay sleep inside LoadRecords holds
            ' the UI thread.
            LoadRecords()


        End Sub
        ''' <summary>
        ''' Converts a value to the target field's type. YesNo uses CType, and a failure gives
        ''' Nothing. Number gives an Integer when numeric, rounded by CType, so "3.7" becomes 4.
        ''' Decimal and Currency give a Decimal, and the date kinds give a Date when IsDate holds. A
        ''' non-numeric or non-date value falls through to Nothing, and other field types pass
        ''' unchanged.
        ''' </summary>
        Public Shared Function FormatDataForFieldWriting(ByVal Field As DBFieldDescriptor, ByVal NewValue As Object) As Object
            Select Case Field.ACTFieldType
                Case Act.Framework.Database.FieldDataType.YesNo
                    Try
                        Return CType(NewValue, Boolean)
                    Catch ex As Exception
                        Return Nothing
                    End Try

                Case Act.Framework.Database.FieldDataType.Number
                    If IsNumeric(NewValue) Then
                        Return CType(NewValue, Integer)
                    End If
                Case Act.Framework.Database.FieldDataType.Decimal, Act.Framework.Database.FieldDataType.Currency
                    If IsNumeric(NewValue) Then
                        Return CType(NewValue, Decimal)
                    End If

                Case Act.Framework.Database.FieldDataType.Date, Act.Framework.Database.FieldDataType.DateTime, Act.Framework.Database.FieldDataType.Time, Act.Framework.Database.FieldDataType.AnnualEvent
                    If IsDate(NewValue) Then
                        Return CType(NewValue, Date)
                    End If


                Case Else
                    Return NewValue
            End Select
            Return Nothing

        End Function
#End Region


    End Class

End Namespace
