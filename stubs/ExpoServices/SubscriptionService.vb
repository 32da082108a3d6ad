' Part of the stand-in for the add-on maker's web services: the subscription service. It holds the
' accounts and their add-on subscriptions in memory, none at start, so every account is unknown and
' unpaid until a test's own call adds one; it answers GetAccount,
' GetSubscriptionListByAccountNumber and DeactivateSubscription from them.
Namespace ExpoServices
    Public Class SubscriptionService
        Public Shared ReadOnly Ns As XNamespace = "http://fenmelix.com/"

        Public Class Account
            Public Number, Email, FirstName, LastName As String
            Public Created As Date = Now
        End Class

        Public Class Subscription
            Public Id As Integer
            Public Account As Account
            Public AddonCode, SubProductName, Username As String
            Public SeatCount As Integer = 1
            Public ValidUntil As Date
            Public Created As Date = Now
        End Class

        Public ReadOnly Property Accounts As New List(Of Account)
        Public ReadOnly Property Subscriptions As New List(Of Subscription)

        ''' <summary>The result element of an operation's request, Nothing when it has none.</summary>
        Friend Function Answer(ByVal request As XElement) As XElement
            Dim arg = Function(name As String) CStr(request.Elements().FirstOrDefault(Function(e) e.Name.LocalName = name))
            SyncLock Me
                Select Case request.Name.LocalName
                    Case "GetAccount"
                        Dim a = Accounts.FirstOrDefault(Function(x) x.Number = arg("accountNumber"))
                        Return If(a Is Nothing, Nothing, AccountXml("GetAccountResult", a))
                    Case "GetSubscriptionListByAccountNumber"
                        Return New XElement(Ns + "GetSubscriptionListByAccountNumberResult",
                            From s In Subscriptions Where s.Account.Number = arg("accountNumber") Select SubscriptionXml(s))
                    Case "DeactivateSubscription"
                        Dim s = Subscriptions.FirstOrDefault(Function(x) x.Account.Number = arg("accountNumber") AndAlso x.AddonCode = arg("addonCode") AndAlso x.Username = arg("username"))
                        If s IsNot Nothing Then Subscriptions.Remove(s)
                        Return New XElement(Ns + "DeactivateSubscriptionResult", If(s Is Nothing, 0, s.Id))
                End Select
            End SyncLock
            Return Nothing
        End Function

        ' The elements in the order of the service's data contracts.
        Private Shared Function AccountXml(ByVal name As String, ByVal a As Account) As XElement
            Return New XElement(Ns + name, New XElement(Ns + "AccountNumber", a.Number), New XElement(Ns + "FirstName", a.FirstName),
                New XElement(Ns + "LastName", a.LastName), New XElement(Ns + "Email", a.Email),
                New XElement(Ns + "CreateDate", a.Created), New XElement(Ns + "EditDate", a.Created))
        End Function

        Private Shared Function SubscriptionXml(ByVal s As Subscription) As XElement
            Return New XElement(Ns + "AddonSubscription", New XElement(Ns + "Id", s.Id), New XElement(Ns + "AddonCode", s.AddonCode),
                New XElement(Ns + "SubProductName", s.SubProductName), New XElement(Ns + "Username", s.Username),
                New XElement(Ns + "SeatCount", s.SeatCount), New XElement(Ns + "CreateDate", s.Created),
                New XElement(Ns + "ValidUntil", s.ValidUntil), New XElement(Ns + "EditDate", s.Created),
                AccountXml("Account", s.Account), New XElement(Ns + "Active", s.ValidUntil > Now))
        End Function
    End Class
End Namespace
