<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.wbLogin = New System.Windows.Forms.WebBrowser
        Me.SuspendLayout()
        '
        'wbLogin
        '
        Me.wbLogin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbLogin.Location = New System.Drawing.Point(0, 0)
        Me.wbLogin.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbLogin.Name = "wbLogin"
        Me.wbLogin.Size = New System.Drawing.Size(654, 397)
        Me.wbLogin.TabIndex = 0
        Me.wbLogin.Url = New System.Uri("http://www.google.com", System.UriKind.Absolute)
        '
        'LoginForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(654, 397)
        Me.Controls.Add(Me.wbLogin)
        Me.Name = "LoginForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login Form"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wbLogin As System.Windows.Forms.WebBrowser
End Class
