Imports System.Reflection

Namespace Registration
    ''' <summary>
    ''' 003's registration of an add-on for the logged-on user, with the access gate the pack's
    ''' layout controls ask before they act.
    ''' </summary>
    Public Class AddonRegistration
        Inherits ACTExpo.Registration.AddonRegistration

        Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As ACTExpo.FenmelixAddon, ByVal Key() As Byte, ByVal IV() As Byte, ByVal isACCRegAllowed As Boolean)
            MyBase.New(ACTAPPL, Addon, Key, IV, isACCRegAllowed)
        End Sub

        ''' <summary>
        ''' As HasUserClearedAccess, but a user in trial is let through without a word until the
        ''' last three days of the trial; then, and once it is over, the trial window asks first.
        ''' An add-on made for a later host version is refused.
        ''' </summary>
        Public Function HasUserClearedAccessShowNagScreenOnlyLast3Days() As Boolean
            Dim pack As FenmelixAddon = TryCast(Addon, FenmelixAddon)
            If pack IsNot Nothing AndAlso Not pack(ACTAPPL) Then
                MessageBox.Show(String.Format("This add-on is designed to work with Act! v.{0} or later. Please go to http://www.addon-vendor.example/download to download the corresponding version of {1}.", pack.VersionofAct, Addon.Name))
                Return False
            End If
            If IsCurrentUserRegistered Then Return True
            If TrialDaysLeft() > 3 Then Return True

            Select Case New ACTExpo.Forms.FormTrial(ACTAPPL, Addon, Log).ShowDialog()
                Case DialogResult.Yes : Return True
                Case DialogResult.OK : Return IsCurrentUserRegistered
                Case Else : Return False
            End Select
        End Function

        ''' <summary>
        ''' The days left of the trial from 003's trial lock, which that library keeps to itself and
        ''' which is read here by reflection; a lock that refuses (tampering, clock set back) leaves none.
        ''' </summary>
        Private Function TrialDaysLeft() As Integer
            Try
                Dim lockType As Type = GetType(ACTExpo.FenmelixAddon).Assembly.GetType("Fenmelix.ACTExpo.Lock")
                Dim lock As Object = Activator.CreateInstance(lockType, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, New Object() {Addon}, Nothing)
                Return Addon.TrialDays - CInt(lockType.GetProperty("UsedDays").GetValue(lock, Nothing))
            Catch ex As TargetInvocationException
                Return 0
            End Try
        End Function

    End Class
End Namespace
