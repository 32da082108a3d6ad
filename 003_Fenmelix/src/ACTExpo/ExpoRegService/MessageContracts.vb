Imports System.ServiceModel
Imports System.Runtime.Serialization

Namespace ACTExpo.ExpoRegService

    ''' <summary>SOAP request and response of GetLicenseByEmail: a document/literal wrapped message whose body holds its parameters.</summary>
    <MessageContract(IsWrapped:=False)>
    Public Class GetLicenseByEmailRequest
        ''' <summary>
        ''' Since IsWrapped is False, this member is the only thing in the body, so its Name and
        ''' Namespace alone set the element the service receives; changing either changes the
        ''' message on the wire.
        ''' </summary>
        <MessageBodyMember(Name:="GetLicenseByEmail", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetLicenseByEmailRequestBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetLicenseByEmailRequestBody
        ''' <summary>
        ''' Order writes email, then username, then actversion, and the reader expects that same
        ''' sequence; with EmitDefaultValue:=False, a field left Nothing is left out of the XML
        ''' rather than sent empty.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public email As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public username As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public actversion As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetLicenseByEmailResponse
        <MessageBodyMember(Name:="GetLicenseByEmailResponse", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetLicenseByEmailResponseBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetLicenseByEmailResponseBody
        ''' <summary>
        ''' If the reply holds no result element, this field stays Nothing, so a caller must check
        ''' it before reading the license.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetLicenseByEmailResult As ExpoLicense
    End Class

    ''' <summary>SOAP request and response of GetLicenseByTransactionCode: a document/literal wrapped message whose body holds its parameters.</summary>
    <MessageContract(IsWrapped:=False)>
    Public Class GetLicenseByTransactionCodeRequest
        ''' <summary>
        ''' Same shape as GetLicenseByEmail, but the body carries only two parameters,
        ''' transactioncode and then username, with no actversion.
        ''' </summary>
        <MessageBodyMember(Name:="GetLicenseByTransactionCode", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetLicenseByTransactionCodeRequestBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetLicenseByTransactionCodeRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public transactioncode As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public username As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetLicenseByTransactionCodeResponse
        <MessageBodyMember(Name:="GetLicenseByTransactionCodeResponse", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetLicenseByTransactionCodeResponseBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetLicenseByTransactionCodeResponseBody
        ''' <summary>
        ''' As with the other replies, a missing result element leaves this field Nothing instead of
        ''' raising an error.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetLicenseByTransactionCodeResult As ExpoLicense
    End Class

    ''' <summary>SOAP request and response of GetUpgradedLicense: a document/literal wrapped message whose body holds its parameters.</summary>
    <MessageContract(IsWrapped:=False)>
    Public Class GetUpgradedLicenseRequest
        <MessageBodyMember(Name:="GetUpgradedLicense", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetUpgradedLicenseRequestBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetUpgradedLicenseRequestBody
        ''' <summary>
        ''' The old license number goes first, followed by username and actversion, matching the
        ''' service's parameter order.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public oldlicensenumber As String
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public username As String
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public actversion As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetUpgradedLicenseResponse
        <MessageBodyMember(Name:="GetUpgradedLicenseResponse", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetUpgradedLicenseResponseBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetUpgradedLicenseResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetUpgradedLicenseResult As ExpoLicense
    End Class

    ''' <summary>SOAP request and response of GetLicenseByNumber: a document/literal wrapped message whose body holds its parameters.</summary>
    <MessageContract(IsWrapped:=False)>
    Public Class GetLicenseByNumberRequest
        <MessageBodyMember(Name:="GetLicenseByNumber", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetLicenseByNumberRequestBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetLicenseByNumberRequestBody
        ''' <summary>
        ''' The only parameter; if licensenumber is Nothing, the GetLicenseByNumber element goes out
        ''' with no children at all.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public licensenumber As String
    End Class

    <MessageContract(IsWrapped:=False)>
    Public Class GetLicenseByNumberResponse
        <MessageBodyMember(Name:="GetLicenseByNumberResponse", [Namespace]:="http://fenmelix.com/", Order:=0)>
        Public Body As GetLicenseByNumberResponseBody
    End Class

    <DataContract([Namespace]:="http://fenmelix.com/")>
    Public Class GetLicenseByNumberResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetLicenseByNumberResult As ExpoLicense
    End Class

    ''' <summary>A list of strings as the service sends it.</summary>
    <CollectionDataContract(Name:="ArrayOfString", [Namespace]:="http://fenmelix.com/", ItemName:="string")>
    Public Class ArrayOfString
        Inherits System.Collections.Generic.List(Of String)
    End Class

End Namespace
