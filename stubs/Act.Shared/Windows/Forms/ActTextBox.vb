' Stand-in for the host's Act.Shared.Windows.Forms.ActTextBox: the host's text box, the edit part of
' its composite fields (as the regarding box of the record-history dialog).
Namespace Act.Shared.Windows.Forms
    Public Class ActTextBox
        Inherits System.Windows.Forms.TextBox
    End Class
End Namespace
