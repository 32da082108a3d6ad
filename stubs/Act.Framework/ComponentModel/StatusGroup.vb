' Stand-in for the host's Act.Framework.ComponentModel.StatusGroup: the status field control of an
' opportunity layout, a group of four option buttons (open, won, lost, inactive).
Namespace Act.Framework.ComponentModel
    Public Class StatusGroup
        Inherits System.Windows.Forms.GroupBox

        Public Sub New()
            Text = "Status"
            Size = New System.Drawing.Size(300, 48)
            Dim x = 8
            For Each status In {"Open", "Won", "Lost", "Inactive"}
                Controls.Add(New System.Windows.Forms.RadioButton With {.Name = status.ToLowerInvariant() & "Radio", .Text = status, .Location = New System.Drawing.Point(x, 18), .AutoSize = True, .Checked = status = "Open"})
                x += 70
            Next
        End Sub
    End Class
End Namespace
