Namespace CustomComponent

    Partial Class CompanyButtonCheckBox
        Inherits ToggleButton

        Private Panel1 As System.Windows.Forms.Panel
        Private rbOnReel As System.Windows.Forms.RadioButton
        Private rbOffReel As System.Windows.Forms.RadioButton

        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu

        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuManual As System.Windows.Forms.MenuItem

        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

#Region " Component Designer generated code "
        Private Sub InitializeComponent()
            Try

                rbOff.Visible = False
                rbOn.Visible = False
                GroupBox1.Visible = False
            Catch ex As Exception

            End Try
        End Sub    'InitializeComponent
#End Region

    End Class

End Namespace
