' WCF service contract for a SOAP subscription service. It reads an account, lists the
' subscriptions under an account number and deactivates a subscription. Each operation appears
' twice, as a blocking method and as a Task-returning Async method with the same Action. WCF
' treats each such pair as one operation, so callers may use either form and the server receives
' the same message.
Option Strict Off
Option Explicit On


Namespace ExpoSubscription

    ''' <summary>
    ''' ConfigurationName is the key that the client endpoint's contract setting must use, so
    ''' renaming it breaks the configuration lookup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://fenmelix.com/", ConfigurationName:="ExpoSubscription.ExpoSubscriptionServiceSoap")>
    Public Interface ExpoSubscriptionServiceSoap

        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/GetAccount", ReplyAction:="*")>
        Function GetAccount(ByVal request As GetAccountRequest) As GetAccountResponse

        ''' <summary>
        ''' Because it shares its Action with GetAccount, this method is the task-based form of that
        ''' operation rather than a separate one.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/GetAccount", ReplyAction:="*")>
        Function GetAccountAsync(ByVal request As GetAccountRequest) As System.Threading.Tasks.Task(Of GetAccountResponse)

        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/GetSubscriptionListByAccountNumber", ReplyAction:="*")>
        Function GetSubscriptionListByAccountNumber(ByVal request As GetSubscriptionListByAccountNumberRequest) As GetSubscriptionListByAccountNumberResponse

        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/GetSubscriptionListByAccountNumber", ReplyAction:="*")>
        Function GetSubscriptionListByAccountNumberAsync(ByVal request As GetSubscriptionListByAccountNumberRequest) As System.Threading.Tasks.Task(Of GetSubscriptionListByAccountNumberResponse)

        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/DeactivateSubscription", ReplyAction:="*")>
        Function DeactivateSubscription(ByVal request As DeactivateSubscriptionRequest) As DeactivateSubscriptionResponse

        <System.ServiceModel.OperationContractAttribute(Action:="http://fenmelix.com/DeactivateSubscription", ReplyAction:="*")>
        Function DeactivateSubscriptionAsync(ByVal request As DeactivateSubscriptionRequest) As System.Threading.Tasks.Task(Of DeactivateSubscriptionResponse)

    End Interface

End Namespace
