Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class CustomerStatus

   ''' <summary>
   ''' The numbers are fixed explicitly, so existing members must keep their values.
   ''' </summary>
   Public Enum TypeOfRegistration
      NotFoundOnServer = 0
      NotRegisteredAnymoreUnused = 1 'when customer is not registered anymore but did use the software
      RegisteredCloseToRenew = 2
      RegisteredPaid = 3
      RegisteredTrial = 4
      NotRegisteredAnymore = 5 'when customer used to be registered and is not registered anymore until he buys again
   End Enum
   Public Enum TypeOfPaidAccount
      None
      Regular
      Pro
      ' The names the windows give the levels: the free (trial) account, the first paid level.
      FreeVersion = None
      Basic = Regular
      Standard = Regular
   End Enum
   Public Enum TypeOfAttachmentStatus
      OK
      OverQuota
   End Enum

   ''' <summary>
   ''' A new instance starts as not found on server with no paid account until filled in.
   ''' </summary>
   Public Property RegistrationType As TypeOfRegistration = TypeOfRegistration.NotFoundOnServer
   Public Property AccountType As TypeOfPaidAccount = TypeOfPaidAccount.None
   Public Property AddonSubscriptions As List(Of AddonSubscription)

   ''' <summary>
   ''' Ratio of attachment size used in the last 30 days to the quota; above 1 is OverQuota,
   ''' e.g. 120 of 100 gives 1.2. A zero quota always reads OverQuota (infinity when used, NaN when not).
   ''' </summary>
   Public ReadOnly Property AttachmentQuotaStatus As TypeOfAttachmentStatus
      Get
         Dim sizeUsed As Double
         ' On a connection failure sizeUsed stays 0, so the status reads OK.
         Try
            sizeUsed = Plugin.ServiceClient.GetAttachmentsSizeLast30Days(Plugin.CustomerUser.APIKey)
         Catch ex As Exception
            Plugin.TreatConnectionIssues(ex, False)
         End Try
         Dim ratio As Double = sizeUsed / Plugin.CustomerUser.AttachmentQuota
         If ratio > 1 OrElse Double.IsNaN(ratio) Then
            Return TypeOfAttachmentStatus.OverQuota
         Else
            Return TypeOfAttachmentStatus.OK
         End If
      End Get
   End Property

   Public Sub New()

   End Sub

   ''' <summary>
   ''' True only when an addon of that type has DateStart before now and DateEnd after now; both
   ''' bounds are exclusive.
   ''' </summary>
   Public ReadOnly Property HasActiveAddonSubscription(addonType As String) As Object
      Get
         ' A Nothing list or any other error is swallowed and the result is False.
         Try
            If AddonSubscriptions.Count > 0 Then
               For Each addonSub In AddonSubscriptions
                  If addonSub.AddonType = addonType Then
                     If addonSub.DateStart < Now AndAlso addonSub.DateEnd > Now Then
                        Return True
                     End If
                  End If
               Next
            End If
         Catch ex As Exception

         End Try
         Return False
      End Get
   End Property

End Class
