' Stand-in for the host's Act.UI.LayoutDesigner.LayoutFileInfo: a layout by record type and name, as
' ApplicationState.LayoutLoaded reports it.
Namespace Act.UI.LayoutDesigner
    Public Class LayoutFileInfo
        Public ReadOnly Property layoutType As LayoutType
        Public ReadOnly Property layoutName As String

        Public Sub New(ByVal type As LayoutType, ByVal name As String)
            layoutType = type : layoutName = name
        End Sub

        Public Overrides Function ToString() As String
            Return layoutName
        End Function
    End Class
End Namespace
