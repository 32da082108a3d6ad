' Checks whether the Act database has what the MailChimp features need by building the activity,
' campaign, list and result entity managers in turn. It stops at the first one that cannot be
' constructed.
Imports Act
Imports Act.Framework
Imports Fenmelix.ACTExpo
Imports Fenmelix.ServiceStack

Public Class ActDatabase
    ''' <summary>
    ''' Returns True only when all four managers construct. Otherwise it returns False, and
    ''' errorMessage names the failing table and the exception text. actFM is passed unchanged to
    ''' each constructor.
    ''' </summary>
    Public Shared Function IsDatabaseMCReady(Optional ByVal actFM As ActFramework = Nothing, Optional ByRef errorMessage As String = Nothing) As Boolean
        Dim activityTable As MCActivityEntityManager = Nothing
        Try
            activityTable = New MCActivityEntityManager(actFM)
        Catch ex As Exception
            errorMessage = "Unable to get Activity table: " & ex.Message
        End Try
        ' activityTable is Nothing here only when its constructor threw, so errorMessage has
        ' already been set.
        If activityTable Is Nothing Then
            Return False
        End If

        Dim campaignTable As MCCampaignEntityManager = Nothing
        Try
            campaignTable = New MCCampaignEntityManager(actFM)
        Catch ex As Exception
            errorMessage = "Unable to get Campaign table: " & ex.Message
        End Try
        If campaignTable Is Nothing Then
            Return False
        End If

        Dim listTable As MCListEntityManager = Nothing
        Try
            listTable = New MCListEntityManager(actFM)
        Catch ex As Exception
            errorMessage = "Unable to get List table: " & ex.Message
        End Try
        If listTable Is Nothing Then
            Return False
        End If

        Dim resultTable As MCResultEntityManager = Nothing
        Try
            resultTable = New MCResultEntityManager(actFM)
        Catch ex As Exception
            errorMessage = "Unable to get Result table: " & ex.Message
        End Try
        If resultTable Is Nothing Then
            Return False
        End If

        Return True
    End Function

End Class
