''' <summary>
''' Data object and helpers
''' </summary>
Public Class CustomerStatus
    ''' <summary>
    ''' Members take implicit values from 0 in declaration order; inserting or reordering one
    ''' renumbers those after it.
    ''' </summary>
    Public Enum TypeOfRegistration
        NotFoundOnServer
        NotRegisteredAnymoreUnused
        RegisteredCloseToRenew
        RegisteredPaid
        RegisteredTrial
        NotRegisteredAnymore
    End Enum

    Public Enum TypeOfPaidAccount
        None
        Regular
        Pro
    End Enum

    Public Enum TypeOfAttachmentStatus
        OK
        OverQuota
    End Enum


    ''' <summary>
    ''' Are we registered?
    ''' </summary>
    Public Property RegistrationType As TypeOfRegistration = TypeOfRegistration.NotFoundOnServer

    Public Property AccountType As TypeOfPaidAccount = TypeOfPaidAccount.None

    Public ReadOnly Property AttachmentQuotaStatus() As TypeOfAttachmentStatus
        Get
            Dim s As Double
            Try
                s = Plugin.ServiceClient.GetAttachmentsSizeLast30Days(Plugin.CustomerUser.APIKey)
            Catch ex As Exception
                Plugin.TreatConnectionIssues(ex)
            End Try
            ' Each read calls the service again. If the call throws and TreatConnectionIssues
            ' returns, s is still 0 and the result is OK. The division is in Double: 600 against a
            ' quota of 500 gives 1.2, OverQuota; exactly 500 gives 1, still OK. A zero quota reads
            ' OverQuota (Infinity when used, NaN when not).
            Dim quotaPercent As Double = s / Plugin.CustomerUser.AttachmentQuota
            If quotaPercent > 1 OrElse Double.IsNaN(quotaPercent) Then
                Return TypeOfAttachmentStatus.OverQuota
            End If
            Return TypeOfAttachmentStatus.OK
        End Get
    End Property
End Class
