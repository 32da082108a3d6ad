' Data-contract types for campaign payloads, where each DataMember name fixes the lowercase key
' used when an object is serialized or deserialized with a DataContract serializer. The classes
' share no state and hold no logic, so the property names on the .NET side can differ from the
' wire keys.
Imports System.Runtime.Serialization

Namespace Campaigns
    <DataContract>
    Public Class CampaignActionResult
        <DataMember(Name:="complete")> Public Property Complete As Boolean
    End Class

    <DataContract>
    Public Class CampaignAnalyticsOptions
        <DataMember(Name:="google")> Public Property Google As String
        <DataMember(Name:="clicktale")> Public Property Clicktale As String
        ''' <summary>
        ''' The serialized key is exactly "gooal", so any payload must use that spelling for the
        ''' value to bind.
        ''' </summary>
        <DataMember(Name:="gooal")> Public Property Gooal As String
    End Class

    <DataContract>
    Public Class CampaignContent
        <DataMember(Name:="html")> Public Property Html As String
        <DataMember(Name:="text")> Public Property Text As String
    End Class

    <DataContract>
    Public Class CampaignCreateContent
        <DataMember(Name:="html")> Public Property HTML As String
        ''' <summary>
        ''' With the default EmitDefaultValue, a Nothing dictionary or string is still written out
        ''' as a null member, not omitted.
        ''' </summary>
        <DataMember(Name:="sections")> Public Property Sections As Dictionary(Of String, String)
        <DataMember(Name:="text")> Public Property Text As String
        <DataMember(Name:="url")> Public Property Url As String
        <DataMember(Name:="archive")> Public Property Archive As String
        <DataMember(Name:="archive_type")> Public Property ArchiveType As String
    End Class

    <DataContract>
    Public Class RenameOption
        <DataMember(Name:="title")> Public Property Title As String
    End Class

    <DataContract()>
    Public Class CampaignCreateTrackingOptions
        ''' <summary>
        ''' These defaults apply to instances built with New, so by default opens and HTML clicks
        ''' are on and text clicks are off.
        ''' </summary>
        <DataMember(Name:="opens")> Public Property Opens As Boolean = True
        <DataMember(Name:="html_clicks")> Public Property HTMLClicks As Boolean = True
        <DataMember(Name:="text_clicks")> Public Property TextClicks As Boolean = False
    End Class

    <DataContract>
    Public Class CampaignError
        <DataMember(Name:="filter")> Public Property Filter As String
        <DataMember(Name:="value")> Public Property Value As String
        ''' <summary>
        ''' An Integer member reads as 0 when the key is absent.
        ''' </summary>
        <DataMember(Name:="code")> Public Property Code As Integer
        <DataMember(Name:="msg")> Public Property Message As String
    End Class

End Namespace
