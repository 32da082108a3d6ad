' Data-contract classes for report payloads: click details with per-member entries, the paging and
' sorting options for requesting them, per-URL click totals, and industry comparison rates. Each
' property wraps a private backing field and carries a DataMember name, which is the key read or
' written. Renaming a property leaves the wire format alone, but changing a Name string changes
' which key is used. Payload keys not named here are ignored when reading.
Imports System.Runtime.Serialization

Namespace Reports

#Region "Details References"
    ''' <summary>
    ''' Pairs a total count with one batch of per-member entries. Nothing in this class ties Total
    ''' to Data.Count.
    ''' </summary>
    <DataContract()>
    Public Class ClickDetails
        Private m_Total As Integer
        <DataMember(Name:="total")>
        Public Property Total() As Integer
            Get
                Return Me.m_Total
            End Get
            Set(value As Integer)
                Me.m_Total = value
            End Set
        End Property

        Private m_Data As List(Of DetailsData)
        <DataMember(Name:="data")>
        Public Property Data() As List(Of DetailsData)
            Get
                Return Me.m_Data
            End Get
            Set(value As List(Of DetailsData))
                Me.m_Data = value
            End Set
        End Property

    End Class

    <DataContract()>
    Public Class DetailsData

        ''' <summary>
        ''' Clicks is held as a String here, while Total.Clicks is an Integer, so any numeric use
        ''' needs a conversion by the reader.
        ''' </summary>
        Private m_Clicks As String
        <DataMember(Name:="clicks")>
        Public Property Clicks() As String
            Get
                Return Me.m_Clicks
            End Get
            Set(value As String)
                Me.m_Clicks = value
            End Set
        End Property

        ''' <summary>
        ''' The member entry reuses MemberInfo from the Lists namespace, so changes to that class
        ''' also change how this report is read.
        ''' </summary>
        Private m_Member As Fenmelix.MailChimpConnectII.Lists.MemberInfo
        <DataMember(Name:="member")>
        Public Property Member() As Fenmelix.MailChimpConnectII.Lists.MemberInfo
            Get
                Return Me.m_Member
            End Get
            Set(value As Fenmelix.MailChimpConnectII.Lists.MemberInfo)
                Me.m_Member = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Options sent with a click-detail request. Start and Limit page the results, and SortField
    ''' and SortDirection order them.
    ''' </summary>
    <DataContract()>
    Public Class ClickDetailOptions
        Private m_Start As Integer
        ''' <summary>
        ''' With the default EmitDefaultValue, an unset Start or Limit is written as 0 and an unset
        ''' sort string as null rather than being left out.
        ''' </summary>
        <DataMember(Name:="start")>
        Public Property Start() As Integer
            Get
                Return Me.m_Start
            End Get
            Set(value As Integer)
                Me.m_Start = value
            End Set
        End Property

        Private m_Limit As Integer
        <DataMember(Name:="limit")>
        Public Property Limit() As Integer
            Get
                Return Me.m_Limit
            End Get
            Set(value As Integer)
                Me.m_Limit = value
            End Set
        End Property

        Private m_SortField As String
        <DataMember(Name:="sort_field")>
        Public Property SortField() As String
            Get
                Return Me.m_SortField
            End Get
            Set(value As String)
                Me.m_SortField = value
            End Set
        End Property

        Private m_SortDirection As String
        <DataMember(Name:="sort_dir")>
        Public Property SortDirection() As String
            Get
                Return Me.m_SortDirection
            End Get
            Set(value As String)
                Me.m_SortDirection = value
            End Set
        End Property

    End Class

#End Region

    ''' <summary>
    ''' Here the key total holds a list of per-URL rows, not a count as in ClickDetails.
    ''' </summary>
    <DataContract()>
    Public Class Clicks

        Private m_Total As List(Of Total)
        <DataMember(Name:="total")>
        Public Property Total() As List(Of Total)
            Get
                Return Me.m_Total
            End Get
            Set(value As List(Of Total))
                Me.m_Total = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' One row per URL, with raw and unique click counts as Integer and their percentages as
    ''' Double.
    ''' </summary>
    <DataContract()>
    Public Class Total

        Private m_Url As String
        <DataMember(Name:="url")>
        Public Property Url() As String
            Get
                Return Me.m_Url
            End Get
            Set(value As String)
                Me.m_Url = value
            End Set
        End Property

        Private m_Clicks As Integer
        <DataMember(Name:="clicks")>
        Public Property Clicks() As Integer
            Get
                Return Me.m_Clicks
            End Get
            Set(value As Integer)
                Me.m_Clicks = value
            End Set
        End Property

        Private m_ClicksPercent As Double
        <DataMember(Name:="clicks_percent")>
        Public Property ClicksPercent() As Double
            Get
                Return Me.m_ClicksPercent
            End Get
            Set(value As Double)
                Me.m_ClicksPercent = value
            End Set
        End Property


        Private m_Unique As Integer
        <DataMember(Name:="unique")>
        Public Property Unique() As Integer
            Get
                Return Me.m_Unique
            End Get
            Set(value As Integer)
                Me.m_Unique = value
            End Set
        End Property

        Private m_UniquePercent As Double
        <DataMember(Name:="unique_percent")>
        Public Property UniquePercent() As Double
            Get
                Return Me.m_UniquePercent
            End Get
            Set(value As Double)
                Me.m_UniquePercent = value
            End Set
        End Property

        Private m_Tid As Integer
        <DataMember(Name:="tid")>
        Public Property Tid() As Integer
            Get
                Return Me.m_Tid
            End Get
            Set(value As Integer)
                Me.m_Tid = value
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Comparison rates for an industry type, all stored as Single, which keeps about seven
    ''' significant digits, fewer than the Double percentages in Total.
    ''' </summary>
    <DataContract()>
    Public Class Industry

        Private m_Type As String
        <DataMember(Name:="type")>
        Public Property Type() As String
            Get
                Return Me.m_Type
            End Get
            Set(value As String)
                Me.m_Type = value
            End Set
        End Property


        ''' <summary>
        ''' A rate missing from the payload stays at 0, which cannot be told apart from a reported
        ''' zero.
        ''' </summary>
        Private m_OpenRate As Single
        <DataMember(Name:="open_rate")>
        Public Property OpenRate() As Single
            Get
                Return Me.m_OpenRate
            End Get
            Set(value As Single)
                Me.m_OpenRate = value
            End Set
        End Property

        Private m_ClickRate As Single
        <DataMember(Name:="click_rate")>
        Public Property ClickRate() As Single
            Get
                Return Me.m_ClickRate
            End Get
            Set(value As Single)
                Me.m_ClickRate = value
            End Set
        End Property

        Private m_BounceRate As Single
        <DataMember(Name:="bounce_rate")>
        Public Property BounceRate() As Single
            Get
                Return Me.m_BounceRate
            End Get
            Set(value As Single)
                Me.m_BounceRate = value
            End Set
        End Property


        Private m_UnopenRate As Single
        <DataMember(Name:="unopen_rate")>
        Public Property UnopenRate() As Single
            Get
                Return Me.m_UnopenRate
            End Get
            Set(value As Single)
                Me.m_UnopenRate = value
            End Set
        End Property


        Private m_UnsubRate As Single
        <DataMember(Name:="unsub_rate")>
        Public Property UnsubRate() As Single
            Get
                Return Me.m_UnsubRate
            End Get
            Set(value As Single)
                Me.m_UnsubRate = value
            End Set
        End Property

        ''' <summary>
        ''' AbuseRate follows the same pattern as the other rates: a Single stored under its own
        ''' DataMember key.
        ''' </summary>
        Private m_AbuseRate As Single
        <DataMember(Name:="abuse_rate")>
        Public Property AbuseRate() As Single
            Get
                Return Me.m_AbuseRate
            End Get
            Set(value As Single)
                Me.m_AbuseRate = value
            End Set
        End Property

    End Class


End Namespace
