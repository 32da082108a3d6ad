' Stand-in for the host's Act.Shared.ComponentModel.LayoutControlDesigner: the designer base of the
' controls placed on record layouts. The layout designer stand-in (ActHost.LayoutDesigner) hosts it;
' a newly placed control gets its defaults through OnSetComponentDefaults.
Namespace Act.Shared.ComponentModel
    Public Class LayoutControlDesigner
        Inherits System.Windows.Forms.Design.ControlDesigner

        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As IDictionary)
            OnSetComponentDefaults()
        End Sub

        Public Overrides Sub OnSetComponentDefaults()
        End Sub
    End Class
End Namespace
