Public Class frmSegmentConditions

    Public Sub New(ByVal status As CampaignStatus)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If status.SendSettings.ConditionSyntaxes.Count > 0 Then
            ' One condition per line, with a trailing line break.
            For Each condition As String In status.SendSettings.ConditionSyntaxes
                Me.TextBox1.Text &= condition & vbCrLf
            Next
        End If
        Me.TextBox1.SelectionStart = Me.TextBox1.Text.Length
        ' Focus starts on the button, not the read-only text.
        Me.ActiveControl = Me.Button1
    End Sub
End Class
