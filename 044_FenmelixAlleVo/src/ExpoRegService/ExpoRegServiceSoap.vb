' WCF service contract for a SOAP licensing service. A client channel built on this interface
' sends one request object per call and blocks until the matching response arrives. Licenses can
' be looked up by email, by transaction code or by license number, and an upgraded license can be
' requested.
Option Strict Off
Option Explicit On

Namespace ExpoRegService

    ''' <summary>
    ''' ConfigurationName must match the contract setting of the client endpoint in the application
    ''' configuration. Namespace qualifies the SOAP messages.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://fenmelix.com/", ConfigurationName:="ExpoRegService.ExpoRegServiceSoap")>  _
    Public Interface ExpoRegServiceSoap

        ''' <summary>
        ''' Each Action URI is sent as the SOAP action header that selects the server operation, and
        ''' ReplyAction "*" accepts a reply with any action.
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
