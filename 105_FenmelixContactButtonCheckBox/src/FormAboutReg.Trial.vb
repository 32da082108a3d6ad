''' <summary>
''' The About/registration window as the General Pack controls open it: with the days left of the
''' trial (047's FormAboutReg holds the rest of the form).
''' </summary>
Partial Class FormAboutReg
    Public Sub New(ByVal AddonTitle As String, ByVal AddonVersion As String, ByVal RegistrationInfo As FenmelixRegistrationInfo, ByVal DaysRemain As Integer, Optional ByVal Status As Integer = 0)
        Me.New(AddonTitle, AddonVersion, RegistrationInfo)
        If Not RegistrationInfo.Registered Then
            lblVersion.Text &= If(DaysRemain >= 0, " - trial: " & DaysRemain & " days left", " - the trial has expired")
        End If
    End Sub
End Class
