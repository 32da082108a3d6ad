Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports Act.Framework.Database

Namespace ACTExpo
''' <summary>
''' Class CurrentUserSecurity
'''  
''' </summary>
''' <remarks></remarks>

Public Class CurrentUserSecurity

    Private _currentUser As WindowsIdentity
    Private _currentPrincipal As WindowsPrincipal
    ''' <summary>
    ''' Initializes a new instance of the <see cref="CurrentUserSecurity" /> class.
    ''' </summary>
    Public Sub New()
        ' The identity is captured once here. Later checks use this user even if the thread
        ' afterwards runs under another identity.
        _currentUser = WindowsIdentity.GetCurrent()
        _currentPrincipal = New WindowsPrincipal(WindowsIdentity.GetCurrent())
    End Sub

    ''' <summary>
    ''' Gets the current user.
    ''' </summary>
    ''' <value>The current user.</value>
    Public ReadOnly Property CurrentUser As WindowsIdentity
        Get
            Return _currentUser
        End Get
    End Property

    ''' <summary>
    ''' Determines whether current user has access to directory with the specified rights.
    ''' </summary>
    ''' <param name="directory">The directory.</param>
    ''' <param name="right">The right.</param>
    ''' <returns><c>true</c> if current user has access to directory with the specified rights; otherwise, <c>false</c>.</returns>
    Public Function HasAccess(ByVal directory As DirectoryInfo, ByVal right As FileSystemRights) As Boolean
        ' Get the collection of authorization rules that apply to the given directory.
        Dim acl As AuthorizationRuleCollection = directory.GetAccessControl().GetAccessRules(True, True, GetType(SecurityIdentifier))
        Return HasFileOrDirectoryAccess(right, acl)
    End Function

    ''' <summary>
    ''' Determines whether current user has access to file with the specified rights.
    ''' </summary>
    ''' <param name="file">The file.</param>
    ''' <param name="right">The right.</param>
    ''' <returns><c>true</c> if current user has access to file with the specified rights; otherwise, <c>false</c>.</returns>
    Public Function HasAccess(ByVal file As FileInfo, ByVal right As FileSystemRights) As Boolean
        ' Get the collection of authorization rules that apply to the given file.
        Dim acl As AuthorizationRuleCollection = file.GetAccessControl().GetAccessRules(True, True, GetType(SecurityIdentifier))
        Return HasFileOrDirectoryAccess(right, acl)
    End Function

    ''' <summary>
    ''' Determines whether the current user has the specified rights according to the given rules.
    ''' </summary>
    ''' <param name="right">The right.</param>
    ''' <param name="acl">The authorization rules.</param>
    ''' <returns><c>true</c> if the current user has the specified rights; otherwise, <c>false</c>.</returns>
    Private Function HasFileOrDirectoryAccess(ByVal right As FileSystemRights, ByVal acl As AuthorizationRuleCollection) As Boolean
        ' Order of precedence: an explicit deny returns False at once, then an explicit allow
        ' returns True, then an inherited allow counts only if no inherited deny was seen. An
        ' empty rule collection gives False.
        Dim allow As Boolean = False
        Dim inheritedAllow As Boolean = False
        Dim inheritedDeny As Boolean = False

        For i As Integer = 0 To acl.Count - 1
            ' The cast to SecurityIdentifier holds because the rules were requested with
            ' SecurityIdentifier as the identity type.
            Dim currentRule As FileSystemAccessRule = DirectCast(acl(i), FileSystemAccessRule)
            ' If the current rule applies to the current user.
            If _currentUser.User.Equals(currentRule.IdentityReference) OrElse _currentPrincipal.IsInRole(DirectCast(currentRule.IdentityReference, SecurityIdentifier)) Then

                If currentRule.AccessControlType.Equals(AccessControlType.Deny) Then
                    ' A deny rule counts if it covers any requested bit. An allow rule counts only
                    ' if it covers every requested bit. For example, asking for Read Or Write
                    ' against an allow rule granting only Read gives Read, which is not equal to
                    ' the request, so that allow rule is ignored.
                    If (currentRule.FileSystemRights And right) <> 0 Then
                        If currentRule.IsInherited Then
                            inheritedDeny = True
                        Else
                            ' Non inherited "deny" takes overall precedence.
                            Return False
                        End If
                    End If
                ElseIf currentRule.AccessControlType.Equals(AccessControlType.Allow) Then
                    If (currentRule.FileSystemRights And right) = right Then
                        If currentRule.IsInherited Then
                            inheritedAllow = True
                        Else
                            allow = True
                        End If
                    End If
                End If
            End If
        Next

        If allow Then
            ' Non-inherited "allow" takes precedence over inherited rules.
            Return True
        End If
        ' Among inherited rules a deny wins over an allow, whatever their order in the list.
        Return inheritedAllow AndAlso Not inheritedDeny
    End Function
End Class
End Namespace
