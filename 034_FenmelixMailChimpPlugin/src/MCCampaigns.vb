' Maps one campaign record to typed properties: each shared CustomField names a column, and every
' getter or setter hands that definition to the base class. The base class looks up the column in
' the table named by Table on every access, so nothing is cached. Getters convert the result with
' CStr or CDate, so a missing column reads as Nothing for strings.
Imports Act.Framework.CustomEntities
Imports Act.Framework.Database

''' <summary>A record of the MC Campaigns table (EXPO_MCCAMPAIGNS): a campaign whose results were imported.</summary>
Friend Class MCCampaigns
    Inherits MCEntity

    Public Shared ReadOnly CampaignIDField As New CustomField("CAMPAIGN_ID", "Campaign ID", "CampaignID", FieldDataType.String)
    Public Shared ReadOnly CampaignNameField As New CustomField("CAMPAIGN_NAME", "Campaign Name", "Name", FieldDataType.String)
    Public Shared ReadOnly CampaignDateField As New CustomField("CAMPAIGN_DATE", "Campaign Date", "CampaignDate", FieldDataType.DateTime)
    Public Shared ReadOnly ListIDField As New CustomField("LIST_ID", "List ID", "ListID", FieldDataType.String)

    Public Sub New(ByVal state As CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub

    ''' <summary>
    ''' GetField and SetField use this value to resolve each definition. CAMPAIGN_ID, CAMPAIGN_DATE
    ''' and LIST_ID are also defined in MCResults, so this value is what keeps these reads on the
    ''' campaigns table.
    ''' </summary>
    Protected Overrides ReadOnly Property Table As CustomTables.TableType = CustomTables.TableType.Campaigns

    Public Property CampaignID As String
        Get
            Return CStr(GetField(CampaignIDField))
        End Get
        Set(ByVal value As String)
            SetField(CampaignIDField, value)
        End Set
    End Property

    Public Property Name As String
        Get
            Return CStr(GetField(CampaignNameField))
        End Get
        Set(ByVal value As String)
            SetField(CampaignNameField, value)
        End Set
    End Property

    Public Property CampaignDate As Date
        Get
            ' If the column is missing, GetField returns Nothing and CDate turns it into the
            ' default Date value instead of failing.
            Return CDate(GetField(CampaignDateField))
        End Get
        Set(ByVal value As Date)
            SetField(CampaignDateField, value)
        End Set
    End Property

    Public Property ListID As String
        Get
            Return CStr(GetField(ListIDField))
        End Get
        Set(ByVal value As String)
            SetField(ListIDField, value)
        End Set
    End Property
End Class
