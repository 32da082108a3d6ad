' Wraps the Act! custom sub-entity table EXPO_MCRESULTS, which holds MCResult rows attached to
' contacts. Construction first resolves a framework, then fetches the table's entity descriptor
' and a typed sub-entity manager. It then checks that every field in FieldList exists, and throws
' if any of these steps fails. All reads, writes and queries locate columns through
' GetFieldDescriptor, which matches a CustomField to the manager's descriptors by display name,
' ignoring case. The queries return a contact's rows either sorted by campaign date or filtered to
' one campaign ID.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.CustomEntities
Imports Act.Shared
Imports Act.Shared.Collections
Imports System.ComponentModel
Imports Fenmelix.ACTExpo.CustomDatabase


Public Class MCResultEntityManager

#Region "Constants and Fields"
        ''' <summary>
        ''' Passed to GetCustomEntityDescriptor, so it must equal the custom table's registered name
        ''' or construction fails.
        ''' </summary>
        Friend Const TableName As String = "EXPO_MCRESULTS"

        Private _actFM As ActFramework
        ''' <summary>
        ''' Set once by InitializeManager, but the public Manager setter can replace it, and that
        ''' changes every later field lookup and query.
        ''' </summary>
        Private _mgr As CustomSubEntityManager(Of MCResult)
        Private _ced As CustomEntityDescriptor

        ''' <summary>
        ''' GetFieldDescriptor matches these definitions only by their DisplayName, so editing a
        ''' display name here changes which table column the field resolves to.
        ''' </summary>
        Public Shared ListIdField As CustomField = New CustomField("LIST_ID", "List ID", "ListID", Act.Framework.Database.FieldDataType.Text)
        Public Shared CampaignIdField As CustomField = New CustomField("CAMPAIGN_ID", "Campaign ID", "CampaignID", Act.Framework.Database.FieldDataType.Text)
        Public Shared CampaignNameField As CustomField = New CustomField("CAMPAIGN_NAME", "Campaign Name", "CampaignName", Act.Framework.Database.FieldDataType.Text)
        Public Shared CampaignDateField As CustomField = New CustomField("CAMPAIGN_DATE", "Campaign Date", "CampaignDate", Act.Framework.Database.FieldDataType.DateAndTime)
        Public Shared EmailField As CustomField = New CustomField("EMAIL", "Email", "Email", Act.Framework.Database.FieldDataType.Text)

        Public Shared EmailSentField As CustomField = New CustomField("EMAIL_SENT", "Sent", "EmailSent", Act.Framework.Database.FieldDataType.CheckBox)
        Public Shared EmailHardBouncedField As CustomField = New CustomField("EMAIL_HARD_BOUNCED", "Hard", "EmailHardBounced", Act.Framework.Database.FieldDataType.CheckBox)
        Public Shared EmailSoftBouncedField As CustomField = New CustomField("EMAIL_SOFT_BOUNCED", "Soft", "EmailSoftBounced", Act.Framework.Database.FieldDataType.CheckBox)
        ''' <summary>
        ''' Unlike the other definitions, this one uses a five-argument constructor with the extra
        ''' value "Opened" before the data type.
        ''' </summary>
        Public Shared EmailOpenedCountField As CustomField = New CustomField("EMAIL_OPENED_COUNT", "Opened Count", "EmailOpenedCount", "Opened", Act.Framework.Database.FieldDataType.Numeric)

        Public Shared HistorySentCreatedField As CustomField = New CustomField("HISTORY_SENT_CREATED", "History Sent", "HistorySentCreated", Act.Framework.Database.FieldDataType.CheckBox)
        Public Shared HistoryHardCreatedField As CustomField = New CustomField("HISTORY_HARD_CREATED", "History Hard", "HistoryHardCreated", Act.Framework.Database.FieldDataType.CheckBox)
        Public Shared HistorySoftCreatedField As CustomField = New CustomField("HISTORY_SOFT_CREATED", "History Soft", "HistorySoftCreated", Act.Framework.Database.FieldDataType.CheckBox)
        Public Shared HistoryOpenedCreatedField As CustomField = New CustomField("HISTORY_OPENED_CREATED", "History Opened", "HistoryOpenedCreated", Act.Framework.Database.FieldDataType.CheckBox)

        Public Shared ClickCountField As CustomField = New CustomField("CLICK_COUNT", "Click Count", "ClickCount", Act.Framework.Database.FieldDataType.Numeric)

        ''' <summary>
        ''' Only fields in this list are checked by isTableComplete, so a new field left out here
        ''' will not be verified at construction.
        ''' </summary>
        Public Shared FieldList As List(Of CustomField) = New List(Of CustomField) From _
            {ListIdField, CampaignIdField, CampaignNameField, CampaignDateField, EmailField, EmailSentField, EmailHardBouncedField, _
             EmailSoftBouncedField, EmailOpenedCountField, HistorySentCreatedField, HistoryHardCreatedField, HistorySoftCreatedField, HistoryOpenedCreatedField, ClickCountField}

#End Region

#Region "Constructor and Initialization"
        ''' <summary>
        ''' Constructor. Get an instance of the MailChimp result manager using the framework
        ''' provided through the Act! Application.
        ''' </summary>
        Public Sub New()
            ' The parameterless form works only inside a running Act! application; otherwise it
            ' throws before any table access.
            If Act.UI.ActApplication.Instance Is Nothing Then
                Throw New Exception("Can't initialize the MCResultEntityManager. No framework provided through the Act! application.")
            End If
            Me._actFM = Act.UI.ActApplication.Instance.ActFramework
            InitializeManager()
        End Sub

        ''' <summary>
        ''' Constructor. Get an instance of the MailChimp result manager using the provided framework.
        ''' </summary>
        ''' <param name="actFM"></param>
        Public Sub New(ByVal actFM As ActFramework)
            ' A Nothing argument falls back to the application's framework, with the same
            ' exception when no application instance exists.
            If actFM Is Nothing Then
                If Act.UI.ActApplication.Instance Is Nothing Then
                    Throw New Exception("Can't initialize the MCResultEntityManager. No framework provided through the Act! application.")
                End If
                Me._actFM = Act.UI.ActApplication.Instance.ActFramework
            Else
                Me._actFM = actFM
            End If
            InitializeManager()
        End Sub

        ''' <summary>
        ''' Initialize the manager.
        ''' </summary>
        Private Sub InitializeManager()
            ' Exceptions are swallowed here, so a missing table leaves _ced as Nothing. The _mgr
            ' check below then raises the "Unable to get manager" exception instead.
            Try
                Me._ced = Me._actFM.CustomEntities.GetCustomEntityDescriptor(TableName)
            Catch ex As Exception
            End Try

            If (Me._ced IsNot Nothing) Then
                Me._mgr = _actFM.CustomEntities.GetSubEntityManager(Of MCResult)(Me._ced)
            End If

            If Me._mgr Is Nothing Then
                Throw New Exception("Can't initialize the MCResultEntityManager. Unable to get manager.")
            End If

            ' This must run after _mgr is set, because GetFieldDescriptor returns Nothing without
            ' a manager, which would make every field look missing.
            If Not isTableComplete Then
                Throw New Exception("The table exists but it is not complete.")
            End If

        End Sub

        ''' <summary>
        ''' Get or set the Custom Manager
        ''' </summary>
        Public Property Manager() As CustomSubEntityManager(Of MCResult)
            Get
                Return Me._mgr
            End Get
            Set(ByVal value As CustomSubEntityManager(Of MCResult))
                Me._mgr = value
            End Set
        End Property

        ''' <summary>
        ''' This checks that all the fields exist in the table.
        ''' </summary>
        Public ReadOnly Property isTableComplete() As Boolean
            Get
                ' Stops at the first field without a matching descriptor; an empty FieldList would
                ' give True.
                Dim result As Boolean = True

                For Each cf As CustomField In FieldList
                    Dim prop As DBFieldDescriptor = Me.GetFieldDescriptor(cf)
                    If prop Is Nothing Then
                        result = False
                        Exit For
                    End If
                Next

                Return result
            End Get
        End Property
#End Region

#Region "Getters and Setters"
        ''' <summary>
        ''' Returns Nothing when cf is Nothing or the column is not found, so callers cannot tell
        ''' those cases apart from a stored null value.
        ''' </summary>
        Friend Function GetFieldValue(ByVal cf As CustomField, ByVal result As MCResult) As Object
            Dim prop As DBFieldDescriptor = Nothing

            If cf IsNot Nothing Then
                prop = Me.GetFieldDescriptor(cf)
            End If

            If prop Is Nothing Then
                Return Nothing
            Else
                Return prop.GetValue(result)
            End If
        End Function

        ''' <summary>
        ''' Silently does nothing when cf is Nothing or the column is not found, so a misspelled
        ''' display name loses the write without an error.
        ''' </summary>
        Friend Sub SetFieldValue(ByVal cf As CustomField, ByVal result As MCResult, ByVal value As Object)
            Dim prop As DBFieldDescriptor = Nothing

            If cf IsNot Nothing Then
                prop = Me.GetFieldDescriptor(cf)
            End If

            If prop IsNot Nothing Then
                prop.SetValue(result, value)
            End If
        End Sub

        ''' <summary>
        ''' Grab the field descriptor given a customfield that is found in the results table
        ''' </summary>
        ''' <param name="cf"></param>
        Public Function GetFieldDescriptor(ByVal cf As CustomField) As DBFieldDescriptor
            ' Linear scan over the manager's descriptors, comparing lowercased display names. The
            ' first match wins, and cf.DisplayName is read on each pass, so cf must not be Nothing
            ' when any descriptor exists.
            Dim prop As DBFieldDescriptor = Nothing

            If Me.Manager IsNot Nothing Then
                For Each sp As DBFieldDescriptor In Me.Manager.GetFieldDescriptors()
                    If sp.DisplayName.ToLower = cf.DisplayName.ToLower Then
                        prop = sp
                        Exit For
                    End If
                Next
            End If

            Return prop
        End Function
#End Region

#Region "CRUD"
        ''' <summary>
        ''' Returns every result row for the contact, oldest campaign date first. The date
        ''' descriptor is looked up again on each call.
        ''' </summary>
        Public Function GetAllResultsList(ByVal contact As Act.Framework.Contacts.Contact) As CustomEntityList(Of MCResult)
            Dim campaignDateProp As DBFieldDescriptor = Me.GetFieldDescriptor(MCResultEntityManager.CampaignDateField)
            Return Me.Manager.GetCustomSubEntities(contact, New SortCriteria() {New SortCriteria(campaignDateProp, ListSortDirection.Ascending)})
        End Function

        ''' <summary>
        ''' Get the list of results for a given Contact and Campaign
        ''' </summary>
        ''' <param name="contact"></param>
        ''' <param name="campaignId"></param>
        Public Function GetCampaignResultList(ByVal contact As Act.Framework.Contacts.Contact, ByVal campaignId As String) As CustomEntityList(Of MCResult)
            ' Filters with an Equals comparison on the campaign ID text. Nothing is passed for
            ' sort criteria, so the row order is whatever the manager returns.
            Dim campaignProp As DBFieldDescriptor = Me.GetFieldDescriptor(MCResultEntityManager.CampaignIdField)
            Dim filters As New List(Of Act.Framework.ComparisonFilterCriteria) From _
                {New Act.Framework.ComparisonFilterCriteria(campaignProp, Act.Framework.ComparisonFilterCriteria.Operation.Equals, campaignId)}
            Return Me.Manager.GetCustomSubEntities(contact, Nothing, filters.ToArray)
        End Function

#End Region

    End Class
