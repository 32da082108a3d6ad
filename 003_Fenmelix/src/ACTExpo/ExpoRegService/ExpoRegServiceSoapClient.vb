' Calls a remote SOAP registration service that returns ExpoLicense objects, through a client
' built on ClientBase of the ExpoRegServiceSoap contract. Each operation comes in two forms. One
' is a contract member that takes a whole request message and hands it to the shared channel. The
' other is a public overload that takes plain strings, fills a request body, calls the contract
' member through the interface and unwraps the single result from the response body. The
' constructors only decide where endpoint settings come from, and the channel they set up is the
' state that all four operations share.
Imports System.CodeDom.Compiler
Imports System.ServiceModel
Imports System.ServiceModel.Channels

Namespace ACTExpo.ExpoRegService

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ExpoRegServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of ExpoRegService.ExpoRegServiceSoap)
        Implements ExpoRegService.ExpoRegServiceSoap
        
        ''' <summary>
        ''' Takes the binding and address from the application's configuration endpoint for this
        ''' contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks a named client endpoint from configuration, which matters when several endpoints
        ''' exist for the same contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the named endpoint's binding and behaviors but replaces its address with the one
        ''' passed here.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration at all, because the binding and the address both come from code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Hidden from editor member lists. It sends the prepared request over the channel, so
        ''' communication errors and SOAP faults are raised from this call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetLicenseByEmail(ByVal request As ExpoRegService.GetLicenseByEmailRequest) As ExpoRegService.GetLicenseByEmailResponse Implements ExpoRegService.ExpoRegServiceSoap.GetLicenseByEmail
            Return MyBase.Channel.GetLicenseByEmail(request)
        End Function
        
        ''' <summary>
        ''' The caller supplies only three strings and never builds the message types; this overload
        ''' wraps them into a request and returns just the license.
        ''' </summary>
        Public Function GetLicenseByEmail(ByVal email As String, ByVal username As String, ByVal actversion As String) As ExpoRegService.ExpoLicense
            Dim inValue As ExpoRegService.GetLicenseByEmailRequest = New ExpoRegService.GetLicenseByEmailRequest()
            inValue.Body = New ExpoRegService.GetLicenseByEmailRequestBody()
            inValue.Body.email = email
            inValue.Body.username = username
            inValue.Body.actversion = actversion
            ' Casting to the interface makes the call go through the contract member, whichever
            ' method of this class implements it.
            Dim retVal As ExpoRegService.GetLicenseByEmailResponse = CType(Me,ExpoRegService.ExpoRegServiceSoap).GetLicenseByEmail(inValue)
            Return retVal.Body.GetLicenseByEmailResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetLicenseByTransactionCode(ByVal request As ExpoRegService.GetLicenseByTransactionCodeRequest) As ExpoRegService.GetLicenseByTransactionCodeResponse Implements ExpoRegService.ExpoRegServiceSoap.GetLicenseByTransactionCode
            Return MyBase.Channel.GetLicenseByTransactionCode(request)
        End Function
        
        ''' <summary>
        ''' Same pattern as the e-mail lookup, but the request body carries only a transaction code
        ''' and a user name, with no version.
        ''' </summary>
        Public Function GetLicenseByTransactionCode(ByVal transactioncode As String, ByVal username As String) As ExpoRegService.ExpoLicense
            Dim inValue As ExpoRegService.GetLicenseByTransactionCodeRequest = New ExpoRegService.GetLicenseByTransactionCodeRequest()
            inValue.Body = New ExpoRegService.GetLicenseByTransactionCodeRequestBody()
            inValue.Body.transactioncode = transactioncode
            inValue.Body.username = username
            Dim retVal As ExpoRegService.GetLicenseByTransactionCodeResponse = CType(Me,ExpoRegService.ExpoRegServiceSoap).GetLicenseByTransactionCode(inValue)
            Return retVal.Body.GetLicenseByTransactionCodeResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetUpgradedLicense(ByVal request As ExpoRegService.GetUpgradedLicenseRequest) As ExpoRegService.GetUpgradedLicenseResponse Implements ExpoRegService.ExpoRegServiceSoap.GetUpgradedLicense
            Return MyBase.Channel.GetUpgradedLicense(request)
        End Function
        
        ''' <summary>
        ''' Sends the previous license number together with the user and version, and returns
        ''' whatever license the service sends back.
        ''' </summary>
        Public Function GetUpgradedLicense(ByVal oldlicensenumber As String, ByVal username As String, ByVal actversion As String) As ExpoRegService.ExpoLicense
            Dim inValue As ExpoRegService.GetUpgradedLicenseRequest = New ExpoRegService.GetUpgradedLicenseRequest()
            inValue.Body = New ExpoRegService.GetUpgradedLicenseRequestBody()
            inValue.Body.oldlicensenumber = oldlicensenumber
            inValue.Body.username = username
            inValue.Body.actversion = actversion
            Dim retVal As ExpoRegService.GetUpgradedLicenseResponse = CType(Me,ExpoRegService.ExpoRegServiceSoap).GetUpgradedLicense(inValue)
            Return retVal.Body.GetUpgradedLicenseResult
        End Function
        
        ''' <summary>
        ''' The Implements clause, not the method name, ties this member to the GetLicenseByNumber
        ''' operation, which leaves the plain name for the string overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ExpoRegService_ExpoRegServiceSoap_GetLicenseByNumber(ByVal request As ExpoRegService.GetLicenseByNumberRequest) As ExpoRegService.GetLicenseByNumberResponse Implements ExpoRegService.ExpoRegServiceSoap.GetLicenseByNumber
            Return MyBase.Channel.GetLicenseByNumber(request)
        End Function
        
        ''' <summary>
        ''' Takes only a license number, with no user or version, and relies on the interface cast
        ''' to reach the differently named contract member.
        ''' </summary>
        Public Function GetLicenseByNumber(ByVal licensenumber As String) As ExpoRegService.ExpoLicense
            Dim inValue As ExpoRegService.GetLicenseByNumberRequest = New ExpoRegService.GetLicenseByNumberRequest()
            inValue.Body = New ExpoRegService.GetLicenseByNumberRequestBody()
            inValue.Body.licensenumber = licensenumber
            Dim retVal As ExpoRegService.GetLicenseByNumberResponse = CType(Me,ExpoRegService.ExpoRegServiceSoap).GetLicenseByNumber(inValue)
            Return retVal.Body.GetLicenseByNumberResult
        End Function
    End Class
End Namespace
