Namespace My
    ''' <summary>
    ''' The program's start: it shows frmMain and ends when frmMain closes.
    ''' </summary>
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.Fenmelix.MailChimpTableManager.frmMain
        End Sub
    End Class
End Namespace
