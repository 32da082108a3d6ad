' Stand-in for the host's relationships manager (ActFramework.Associations): the managers of the
' relationships between two kinds of records; the stand-in knows contact-to-contact ones.
Namespace Act.Framework.Associations
    Public Class AssociationsManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>The manager of the relationships between the two kinds ("Contact", "Contact"); Nothing for others.</summary>
        Public Function GetAssociationManager(ByVal kind1 As String, ByVal kind2 As String) As AssociationManager
            If kind1 <> "Contact" OrElse kind2 <> "Contact" Then Return Nothing
            Return New AssociationManager(Framework, "TBL_CONTACT_CONTACT")
        End Function
    End Class
End Namespace
