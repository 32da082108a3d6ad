' Maps one per-contact campaign result to typed properties and provides a query for a contact's
' results of one campaign. Each property passes its shared CustomField to the base class, which
' resolves the column in the results table on every access. When a column is missing, string
' getters give Nothing, Boolean getters False and the Integer getter 0. The History flags are
' plain YesNo columns with no logic here, so their meaning is whatever the code that writes them
' decides.
Imports Act.Framework.Contacts
Imports Act.Framework.CustomEntities
Imports Act.Framework.Database
Imports Fenmelix.MailChimpConnect

''' <summary>
''' A record of the MC Campaign Results table (EXPO_MCRESULTS): what a campaign did for a contact
''' (sent, bounced, opened) and which of its histories were recorded.
''' </summary>
Friend Class MCResults
    Inherits MCEntity

    Public Shared ReadOnly ListIDField As New CustomField("LIST_ID", "List ID", "ListID", FieldDataType.String)
    Public Shared ReadOnly CampaignIDField As New CustomField("CAMPAIGN_ID", "Campaign ID", "CampaignID", FieldDataType.String)
    ''' <summary>
    ''' Uses the same column name as the CampaignNameField of MCCampaigns, but the third argument
    ''' here is CampaignName where MCCampaigns passes Name.
    ''' </summary>
    Public Shared ReadOnly CampaignNameField As New CustomField("CAMPAIGN_NAME", "Campaign Name", "CampaignName", FieldDataType.String)
    Public Shared ReadOnly CampaignDateField As New CustomField("CAMPAIGN_DATE", "Campaign Date", "CampaignDate", FieldDataType.DateTime)
    Public Shared ReadOnly EmailField As New CustomField("EMAIL", "Email", "Email", FieldDataType.String)
    Public Shared ReadOnly EmailSentField As New CustomField("EMAIL_SENT", "Sent", "EmailSent", FieldDataType.YesNo)
    Public Shared ReadOnly EmailHardBouncedField As New CustomField("EMAIL_HARD_BOUNCED", "Hard", "EmailHardBounced", FieldDataType.YesNo)
    Public Shared ReadOnly EmailSoftBouncedField As New CustomField("EMAIL_SOFT_BOUNCED", "Soft", "EmailSoftBounced", FieldDataType.YesNo)
    Public Shared ReadOnly EmailOpenedCountField As New CustomField("EMAIL_OPENED_COUNT", "Opened Count", "EmailOpenedCount", FieldDataType.Number)
    Public Shared ReadOnly HistorySentCreatedField As New CustomField("HISTORY_SENT_CREATED", "History Sent", "HistorySentCreated", FieldDataType.YesNo)
    Public Shared ReadOnly HistoryHardCreatedField As New CustomField("HISTORY_HARD_CREATED", "History Hard", "HistoryHardCreated", FieldDataType.YesNo)
    Public Shared ReadOnly HistorySoftCreatedField As New CustomField("HISTORY_SOFT_CREATED", "History Soft", "HistorySoftCreated", FieldDataType.YesNo)
    Public Shared ReadOnly HistoryOpenedCreatedField As New CustomField("HISTORY_OPENED_CREATED", "History Opened", "HistoryOpenedCreated", FieldDataType.YesNo)

    Public Sub New(ByVal state As CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub

    ''' <summary>
    ''' GetField and SetField use this value to resolve each definition. LIST_ID, CAMPAIGN_ID and
    ''' CAMPAIGN_DATE are also defined in MCCampaigns or MCLists, and this value decides that they
    ''' resolve in the results table.
    ''' </summary>
    Protected Overrides ReadOnly Property Table As CustomTables.TableType = CustomTables.TableType.Results

    ''' <summary>The contact's results of the campaign (Nothing without the results table).</summary>
    Public Shared Function GetCampaignResults(ByVal c As Contact, ByVal campaign As MailingCampaign) As CustomEntityList(Of MCResults)
        ' Looks up the CAMPAIGN_ID column first. If no descriptor is found, the method returns
        ' Nothing without querying, so callers must check for Nothing before iterating.
        Dim field = CustomTables.GetExistingFieldDescriptor(CampaignIDField, CustomTables.TableType.Results)
        If field Is Nothing Then Return Nothing
        ' Filters the contact's result records with an in-list criterion holding only the
        ' campaign's ID. For example, a campaign with ID "abc" returns just the rows whose
        ' CAMPAIGN_ID is "abc".
        Return MCResultsManager.GetCustomSubEntities(c, Nothing, {New Act.Framework.InFilterCriteria(field, {campaign.ID})})
    End Function

    Public Property ListID As String
        Get
            Return CStr(GetField(ListIDField))
        End Get
        Set(ByVal value As String)
            SetField(ListIDField, value)
        End Set
    End Property

    Public Property CampaignID As String
        Get
            Return CStr(GetField(CampaignIDField))
        End Get
        Set(ByVal value As String)
            SetField(CampaignIDField, value)
        End Set
    End Property

    Public Property CampaignName As String
        Get
            Return CStr(GetField(CampaignNameField))
        End Get
        Set(ByVal value As String)
            SetField(CampaignNameField, value)
        End Set
    End Property

    Public Property CampaignDate As Date
        Get
            Return CDate(GetField(CampaignDateField))
        End Get
        Set(ByVal value As Date)
            SetField(CampaignDateField, value)
        End Set
    End Property

    Public Property Email As String
        Get
            Return CStr(GetField(EmailField))
        End Get
        Set(ByVal value As String)
            SetField(EmailField, value)
        End Set
    End Property

    Public Property EmailSent As Boolean
        Get
            ' CBool turns a missing column (Nothing) into False, so an absent Sent column reads
            ' the same as a contact the campaign was not sent to.
            Return CBool(GetField(EmailSentField))
        End Get
        Set(ByVal value As Boolean)
            ' SetField uses the descriptor without checking it, so every setter needs its column
            ' to exist in the results table.
            SetField(EmailSentField, value)
        End Set
    End Property

    Public Property EmailHardBounced As Boolean
        Get
            Return CBool(GetField(EmailHardBouncedField))
        End Get
        Set(ByVal value As Boolean)
            SetField(EmailHardBouncedField, value)
        End Set
    End Property

    Public Property EmailSoftBounced As Boolean
        Get
            Return CBool(GetField(EmailSoftBouncedField))
        End Get
        Set(ByVal value As Boolean)
            SetField(EmailSoftBouncedField, value)
        End Set
    End Property

    Public Property EmailOpenedCount As Integer
        Get
            ' CInt rounds a fractional stored number to the nearest integer, sending halves to the
            ' even one: 2.5 reads as 2 and 3.5 as 4. A missing column reads as 0.
            Return CInt(GetField(EmailOpenedCountField))
        End Get
        Set(ByVal value As Integer)
            SetField(EmailOpenedCountField, value)
        End Set
    End Property

    Public Property HistorySentCreated As Boolean
        Get
            Return CBool(GetField(HistorySentCreatedField))
        End Get
        Set(ByVal value As Boolean)
            SetField(HistorySentCreatedField, value)
        End Set
    End Property

    Public Property HistoryHardCreated As Boolean
        Get
            Return CBool(GetField(HistoryHardCreatedField))
        End Get
        Set(ByVal value As Boolean)
            SetField(HistoryHardCreatedField, value)
        End Set
    End Property

    Public Property HistorySoftCreated As Boolean
        Get
            Return CBool(GetField(HistorySoftCreatedField))
        End Get
        Set(ByVal value As Boolean)
            SetField(HistorySoftCreatedField, value)
        End Set
    End Property

    Public Property HistoryOpenedCreated As Boolean
        Get
            Return CBool(GetField(HistoryOpenedCreatedField))
        End Get
        Set(ByVal value As Boolean)
            SetField(HistoryOpenedCreatedField, value)
        End Set
    End Property
End Class
