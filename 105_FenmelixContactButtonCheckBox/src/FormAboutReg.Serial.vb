''' <summary>
''' The About window of the General Pack controls for a copy registered by its serial number (from
''' the pack's serial file): the serial stands where the registration code goes, and can't be edited.
''' </summary>
Partial Class FormAboutReg
    Public Sub New(ByVal AddonTitle As String, ByVal AddonVersion As String, ByVal SerialNumber As String)
        Me.New(AddonTitle, AddonVersion, New FenmelixRegistrationInfo())
        lblCode.Text = "Your serial number is:"
        txtCode.Text = SerialNumber
        txtCode.Enabled = False
    End Sub
End Class
