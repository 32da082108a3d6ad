Imports Fenmelix.ACTExpo
Namespace ACTExpo
Public Class AddonSubscriptionExt
    Inherits ExpoSubscription.AddonSubscription

    Public Property Saved As Date?

    Public Function WasSavedWithinLast7Days() As Boolean
        'Détecte dans la BD si la licence a été enregistrée depuis les 7 derniers jours

        If Saved Is Nothing Then
            'il s'aggit soit d'une tentative de spoofing ou ne n'est juste pas enregistrée
            Return True
        End If
        ' DateDiff with Day counts calendar-day boundaries crossed, so any result from 0 to 7
        ' passes. For example, saved Monday 23:59 and checked the following Monday 00:01 counts as
        ' 7 and returns True.
        Return DateDiff(DateInterval.Day, Saved.Value, Now) < 8
    End Function


    Public Function IsSerialNumber() As Boolean
        Return SeatCount > 0
    End Function

    ''' <summary>
    ''' The licence stays valid through the whole ValidUntil day and expires from the next local
    ''' date.
    ''' </summary>
    Public ReadOnly Property HasExpired() As Boolean
        Get
            Return ValidUntil.Date < Now.Date
        End Get
    End Property

End Class
End Namespace
