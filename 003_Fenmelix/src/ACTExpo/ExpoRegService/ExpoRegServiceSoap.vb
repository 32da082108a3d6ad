' Describes the SOAP service contract that a WCF client uses to fetch license data through exactly
' four operations: lookup by email, by transaction code, by license number, and an
' upgraded-license request. Each operation takes one request message object and returns its
' matching response message, so callers wrap their parameters in those types. The
' ConfigurationName ties the contract to an endpoint entry in the application configuration. Each
' Action string is the SOAP action sent with that call.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports System.ServiceModel


Namespace ACTExpo.ExpoRegService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://fenmelix.com/", ConfigurationName:="ExpoRegService.ExpoRegServiceSoap")>  _
    Public Interface ExpoRegServiceSoap
        
        ''' <summary>
        ''' A ReplyAction of "*" lets the client accept a reply whatever action it carries.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/GetLicenseByEmail", ReplyAction:="*")>  _
        Function GetLicenseByEmail(ByVal request As GetLicenseByEmailRequest) As GetLicenseByEmailResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/GetLicenseByTransactionCode", ReplyAction:="*")>  _
        Function GetLicenseByTransactionCode(ByVal request As GetLicenseByTransactionCodeRequest) As GetLicenseByTransactionCodeResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/GetUpgradedLicense", ReplyAction:="*")>  _
        Function GetUpgradedLicense(ByVal request As GetUpgradedLicenseRequest) As GetUpgradedLicenseResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/GetLicenseByNumber", ReplyAction:="*")>  _
        Function GetLicenseByNumber(ByVal request As GetLicenseByNumberRequest) As GetLicenseByNumberResponse
    End Interface
    
End Namespace
