' Stand-in for the host's Act.UI.CommandHandler: called with the command's URN when it is run.
Namespace Act.UI
    Public Delegate Sub CommandHandler(ByVal urn As String)
End Namespace
