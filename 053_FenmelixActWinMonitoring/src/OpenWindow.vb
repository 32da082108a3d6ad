Imports System.Reflection

''' <summary>
''' Reads a member of an opened host window by its name: a field or property, public or not, of the
''' window's class or of its base classes.
''' </summary>
Public Class OpenWindow
    Public Shared Function GetPropertyValue(ByVal o As Object, ByVal name As String) As Object
        Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            Dim fi = t.GetField(name, flags)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            Dim pi = t.GetProperty(name, flags)
            If pi IsNot Nothing Then Return pi.GetValue(o, Nothing)
            t = t.BaseType
        End While
        Return Nothing
    End Function
End Class
