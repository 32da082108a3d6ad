''' <summary>
''' Pairs a text to find with the text that replaces it.
''' </summary>
Public Class JsonStringHack
  Public Property ToBeReplaced As String
  Public Property Replacement As String
End Class
