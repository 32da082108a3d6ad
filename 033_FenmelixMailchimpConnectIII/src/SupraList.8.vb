Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

Partial Public Class SupraList
    Inherits SupraEntity(Of Models.List)

#Region "Actividades"

    Public Async Function GetActivitiesAsync() As Task(Of List(Of ListActivity))

        Dim value As List(Of ListActivity) = Nothing

        Try
            ' On failure the exception is kept in LastExceptions and Nothing is returned, so
            ' callers must check for Nothing.
            value = CType(Await Me.Manager.Activities.GetAllAsync(Me.Entity.Id, Nothing), List(Of ListActivity))
        Catch ex As Exception
            Me.LastExceptions.Add(ex)
        End Try

        Return value

    End Function

#End Region

#Region "Banderas de Actividad"

    Public Async Function FlagActContactsAsync(status As Mailchimp.Net.Models.StatusEnum, reporting As ProgressReporting, Optional actFM As Act.Framework.ActFramework = Nothing) As Task(Of AsyncResponse(Of List(Of Guid)))

        Dim asyncResp = New AsyncResponse(Of List(Of Guid))

        asyncResp.OutputObject = Await Task.Run(
            Function()

                Dim result As New List(Of Guid)

                Dim acted As Boolean

                ' Blocking on .Result here ties up the pool thread from Task.Run, not the caller's
                ' thread.
                Dim mamMembers = Me.GetMembersAsync(status).Result

                Dim inActExpoMembers = actFM.GetSupraMembers

                ' This exception is thrown inside Task.Run and surfaces to the caller through the
                ' Await.
                If inActExpoMembers Is Nothing Then Throw New ArgumentException("GetActExpoMembers devolvió valor nulo.")

                mamMembers.ToList.ForEach(
                Sub(mCimp)

                    ' Members are matched to contacts by ActExpoId. A member with no matching
                    ' contact gets the Acted flag set to False.
                    Dim inActExpo = inActExpoMembers.FirstOrDefault(Function(x) x.Entity.Id = mCimp.Entity.ActExpoId)

                    If inActExpo Is Nothing Then

                        acted = False

                    Else

                        acted = Act.Framework.ActFramework.__AppPalette.State.Contains(inActExpo.State)

                    End If

                    Dim _result = mCimp.SetByFlagAsync(List.FlagsEnum.Acted, acted).Result

                    ' Only members whose flag update returned Ok are reported. Failures are
                    ' recorded on the member itself, not on this list.
                    If _result = ContactStatusEnum.Ok Then result.Add(mCimp.Entity.Id) Else mCimp.LastExceptions.Add(New Exception(_result.ToString))

                    If acted Then mCimp.Log.AddEntry($"Bandera [ACTED] cambia a [{acted.ToString.ToUpper}]")

                End Sub)

                Return result

            End Function)

        Return asyncResp

    End Function

    Public Async Function GetCampaignsAsync(filter As SupraCampaign.FilterEnum, sort As SupraCampaign.SortEnum, reporting As ProgressReporting) As Task(Of AsyncResponse(Of List(Of SupraCampaign)))

        Dim value As New AsyncResponse(Of List(Of SupraCampaign))

        value.OutputObject = Await Task.Run(
        Function()
            Dim result = New List(Of SupraCampaign)

            Try

                Dim options As New CampaignRequest
                options.Status = CampaignStatusParse(filter)
                options.SortField = ListSortFieldParse(sort)
                options.SortDir = CampaignSortDirParse(sort)
                options.Limit = MaxRecords

                ' A single request returns at most MaxRecords campaigns. Later pages are not
                ' fetched.
                Dim response As IEnumerable(Of Models.Campaign) = Me.Manager.Campaigns.GetAllAsync(options, Me.Entity.Id.ToString).Result
                ' A null response gives an empty list, never Nothing.
                If response Is Nothing Then Return result

                result.AddRange(response.Select(Function(cp) cp.ToSupraCampaign(Me.Manager)))

            Catch ex As Exception

                Me.LastExceptions.Add(ex)

                reporting.AddLogEntry(ex.Message)

            End Try

            Return result

        End Function)

        Return value

    End Function

    Public Async Function GetCampaignsPageAsync(pageIndex As Integer, filter As SupraCampaign.FilterEnum, sort As SupraCampaign.SortEnum, reporting As ProgressReporting) As Task(Of AsyncResponse(Of SupraCampaignPagedList))

        Dim value As New AsyncResponse(Of SupraCampaignPagedList)

        value.OutputObject = Await Task.Run(
        Function()
            Dim result As New SupraCampaignPagedList

            Try

                Dim options As New CampaignRequest
                options.Status = CampaignStatusParse(filter)
                options.SortField = ListSortFieldParse(sort)
                options.SortDir = CampaignSortDirParse(sort)
                options.Limit = MaxRecords
                ' Pages are 1-based: page 1 gives offset 0, and with MaxRecords = 50, page 3 gives
                ' offset 100.
                options.Offset = (MaxRecords * (pageIndex - 1))

                Dim response As IEnumerable(Of Models.Campaign) = Me.Manager.Campaigns.GetAllAsync(options, Me.Entity.Id.ToString).Result
                If response Is Nothing Then Return result

                result.AddRange(response.Select(Function(cp) cp.ToSupraCampaign(Me.Manager)))

            Catch ex As Exception

                Me.LastExceptions.Add(ex)

                reporting.AddLogEntry(ex.Message)

            End Try

            Return result

        End Function)

        Return value

    End Function

    Public Async Function GetCampaignByIdAsync(campaignId As Object) As Task(Of SupraCampaign)

        Return Await Task.Run(
        Function()

            Dim result As SupraCampaign = Nothing

            Try

                ' Any error is swallowed without being recorded, so Nothing means either not found
                ' or failed.
                Dim response As Models.Campaign = Me.Manager.Campaigns.GetAsync(campaignId).Result
                If response Is Nothing Then Return result

                result = response.ToSupraCampaign(Me.Manager)

            Catch ex As Exception

            End Try

            Return result

        End Function)

    End Function

    Public Async Function ReplicateCampaignAsync(source As SupraCampaign, newTitle As String) As Task(Of SupraCampaign)

        Dim result As SupraCampaign = Nothing

        Dim response As ReplicateResponse = Nothing
        Dim re As Exception

        Dim campaign As Models.Campaign
        Dim nCampaign As Models.Campaign = Nothing

        Dim rex As Exception

        Try

            response = Await Me.Manager.Campaigns.ReplicateCampaignAsync(source.Entity.Id)

        Catch ex As Exception
            re = ex
        End Try

        ' A failed or empty replicate request returns Nothing. Otherwise the replica is read back
        ' by its own id, so the title change applies to the copy, not to the source.
        If response Is Nothing Then Return result Else campaign = Await Me.Manager.Campaigns.GetAsync(response.Id)

        campaign.Settings.Title = newTitle

        Try

            ' If the update fails, Nothing is returned even though the replica already exists
            ' under the source's title.
            nCampaign = Await Me.Manager.Campaigns.UpdateAsync(campaign.Id, campaign, Nothing)

        Catch ex As Exception

            rex = ex

        End Try

        If nCampaign IsNot Nothing Then result = nCampaign.ToSupraCampaign(Me)

        Return result

    End Function

#End Region

End Class
