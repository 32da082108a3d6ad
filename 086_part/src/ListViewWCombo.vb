''' <summary>
''' Details view with full-row selection. It takes the focus on every scroll message before the base
''' handles it.
''' </summary>
Public Class ListViewWCombo

    Const WM_VSCROLL As Integer = 277
    Const WM_HSCROLL As Integer = 276

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Me.View = View.Details
        Me.FullRowSelect = True
    End Sub

    'In a listview with combos no cell is ever selected.  This is a work around for row selection.
    Protected Overrides Sub WndProc(ByRef msg As System.Windows.Forms.Message)
        If msg.Msg = WM_HSCROLL Or msg.Msg = WM_VSCROLL Then
            'Make sure the Listview never looses the focus
            Me.Focus()
        End If
        MyBase.WndProc(msg)
    End Sub
End Class
