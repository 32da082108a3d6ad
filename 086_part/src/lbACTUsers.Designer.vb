Partial Class lbACTUsers
    Inherits System.Windows.Forms.ListBox

    'Required for the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Required method for Windows Form Designer support
    '  do not modify the contents of this procedure
    '  with the built-in code editior
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

End Class
