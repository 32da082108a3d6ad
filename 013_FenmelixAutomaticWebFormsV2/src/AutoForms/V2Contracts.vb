Imports System.Runtime.Serialization

' Data contracts and enums of the second-generation service (the service's "fenmelix" schema names
' them).

Namespace AutoForms

    ''' <summary>
    ''' The GDPR status the service keeps for an account. The plug-in casts it to its own
    ''' Plugin.GDPRStatusEnum, so the members stand in the same order.
    ''' </summary>
    <DataContract(Name:="StatusEnum", [Namespace]:="fenmelix")>
    Public Enum StatusEnum
        <EnumMember()> Unknown = 0
        <EnumMember()> MissingTolerated = 1
        <EnumMember()> MissingPassed = 2
        <EnumMember()> Signed = 3
    End Enum

    ''' <summary>
    ''' State of an add-on subscription (Payment "P", BeyondTrust "B").
    ''' </summary>
    <DataContract(Name:="SubscriptionStatusEnum", [Namespace]:="fenmelix")>
    Public Enum SubscriptionStatusEnum
        <EnumMember()> DoesNotExist = 0
        <EnumMember()> Active = 1
        <EnumMember()> Expired = 2
    End Enum

    ''' <summary>
    ''' How a checkbox field shows its two values on the web form (frmCheckboxSettings).
    ''' </summary>
    <DataContract(Name:="DisplayTypeEnum", [Namespace]:="fenmelix")>
    Public Enum DisplayTypeEnum
        <EnumMember()> TrueFalse = 0
        <EnumMember()> YesNo = 1
        <EnumMember()> Custom = 2
    End Enum

    ''' <summary>
    ''' Whether a form's payments go to the payment provider's test or live account.
    ''' </summary>
    <DataContract(Name:="ModeEnum", [Namespace]:="fenmelix")>
    Public Enum ModeEnum
        <EnumMember()> Test = 0
        <EnumMember()> Live = 1
    End Enum

    ''' <summary>
    ''' Uploaded-record counts of one V2 form (GetListFormUploadCountV2).
    ''' </summary>
    <DataContract(Name:="FormUploadCountV2", [Namespace]:="fenmelix")>
    Public Class FormUploadCountV2
        <DataMember(IsRequired:=True, Order:=0)> Public Property AllCount As Integer
        <DataMember(IsRequired:=True, Order:=1)> Public Property ValidatedCount As Integer
        <DataMember(IsRequired:=True, Order:=2)> Public Property NotValidatedAndOlderThanDaysCount As Integer
        <DataMember(IsRequired:=True, Order:=3)> Public Property Days As Integer
        <DataMember(EmitDefaultValue:=False, Order:=4)> Public Property Form As AutoFormV2
    End Class

End Namespace

''' <summary>
''' The Stripe products of a form grouped by the form field they price (StripeProduct.ProductField).
''' </summary>
Public Class StripeProductDictionary
    Inherits Dictionary(Of String, List(Of AutoForms.StripeProduct))

    Public Sub New(ByVal products As List(Of AutoForms.StripeProduct))
        If products Is Nothing Then Return
        For Each product In products
            If Not ContainsKey(product.ProductField) Then Add(product.ProductField, New List(Of AutoForms.StripeProduct))
            Item(product.ProductField).Add(product)
        Next
    End Sub

    Public Function ToProductList() As List(Of AutoForms.StripeProduct)
        Return Values.SelectMany(Function(l) l).ToList()
    End Function
End Class
