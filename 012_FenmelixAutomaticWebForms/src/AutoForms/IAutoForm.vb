' Declares a WCF service contract of twelve operations that grant or revoke access to a query, a
' custom table or a form, for either a single username or a role. Every operation takes the
' caller's session ID as its first argument, then the principal, then the target, and returns a
' ServiceReturnResult. The six Remove operations mirror the six Grant operations one for one.
Imports System.ServiceModel
Imports Fenmelix.ActExpo

Namespace AutoForms
#Region "Public Service Contract"

''' <summary>
''' The namespace "fenmelix" is part of each operation's default SOAP action and matches the data
''' contracts' namespace, so changing it breaks clients built against this contract.
''' </summary>
<ServiceContract(Namespace:="fenmelix")> _
Public Interface IAutoForm


#Region "Grant Permissions"

    ''' <summary>
    ''' Under WCF's default naming, each method name becomes part of its operation's SOAP action, so
    ''' renaming any method here breaks existing clients just as changing the namespace would.
    ''' </summary>
    <OperationContract()> _
    Function GrantPermission_ThisUsernameForThisQuery(ByVal currentSessionID As String, ByVal UsernameToGrantPermissionTo As String, ByVal ThisQuery As String) As ServiceReturnResult

    ''' <summary>
    ''' Role variants keep the same argument order as the username variants, so only the meaning of
    ''' the second string differs.
    ''' </summary>
    <OperationContract()> _
    Function GrantPermission_ThisRoleForThisQuery(ByVal currentSessionID As String, ByVal RoleToGrantPermissionTo As String, ByVal ThisQuery As String) As ServiceReturnResult

    <OperationContract()> _
    Function GrantPermission_ThisUsernameForThisCustomTable(ByVal currentSessionID As String, ByVal UsernameToGrantPermissionTo As String, ByVal ThisCustomTable As String) As ServiceReturnResult

    <OperationContract()> _
    Function GrantPermission_ThisRoleForThisCustomTable(ByVal currentSessionID As String, ByVal RoleToGrantPermissionTo As String, ByVal ThisCustomTable As String) As ServiceReturnResult

    ''' <summary>
    ''' Forms are targeted by a form ID string, while queries and custom tables take the ThisQuery
    ''' or ThisCustomTable string.
    ''' </summary>
    <OperationContract()> _
    Function GrantPermission_ThisUsernameForThisForm(ByVal currentSessionID As String, ByVal UsernameToGrantPermissionTo As String, ByVal ThisFormID As String) As ServiceReturnResult

    <OperationContract()> _
    Function GrantPermission_ThisRoleForThisForm(ByVal currentSessionID As String, ByVal RoleToGrantPermissionTo As String, ByVal ThisFormID As String) As ServiceReturnResult

#End Region

#Region "Remove Permissions"

    ''' <summary>
    ''' Each Remove operation pairs with the Grant operation of the same suffix and takes its
    ''' arguments in the same order.
    ''' </summary>
    <OperationContract()> _
    Function RemovePermission_ThisUsernameForThisQuery(ByVal currentSessionID As String, ByVal UsernameToRevokePermissionFrom As String, ByVal ThisQuery As String) As ServiceReturnResult

    <OperationContract()> _
    Function RemovePermission_ThisRoleForThisQuery(ByVal currentSessionID As String, ByVal RoleToRevokePermissionFrom As String, ByVal ThisQuery As String) As ServiceReturnResult

    <OperationContract()> _
    Function RemovePermission_ThisUsernameForThisCustomTable(ByVal currentSessionID As String, ByVal UsernameToRevokePermissionFrom As String, ByVal ThisCustomTable As String) As ServiceReturnResult

    <OperationContract()> _
    Function RemovePermission_ThisRoleForThisCustomTable(ByVal currentSessionID As String, ByVal RoleToRevokePermissionFrom As String, ByVal ThisCustomTable As String) As ServiceReturnResult

    <OperationContract()> _
    Function RemovePermission_ThisUsernameForThisForm(ByVal currentSessionID As String, ByVal UsernameToRevokePermissionFrom As String, ByVal ThisFormID As String) As ServiceReturnResult

    ''' <summary>
    ''' WCF exposes only interface members marked with OperationContract, so any new operation added
    ''' here needs that attribute.
    ''' </summary>
    <OperationContract()> _
    Function RemovePermission_ThisRoleForThisForm(ByVal currentSessionID As String, ByVal RoleToRevokePermissionFrom As String, ByVal ThisFormID As String) As ServiceReturnResult

#End Region

End Interface

#End Region

End Namespace
