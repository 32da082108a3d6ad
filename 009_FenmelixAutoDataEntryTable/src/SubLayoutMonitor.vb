' Keeps a form and a dictionary of its controls, which Monitor.TreatTopControl fills for the given
' table type; Dispose and Clear both empty that dictionary.
Imports Fenmelix.ACTExpo
Public Class SubLayoutMonitor
    Public Property Form As Form
    Private _controls As New Dictionary(Of String, Object)
    Sub New(ByVal form As Form, ByVal tableType As ACTFunctions.TableType)
        Me.Form = form
        Monitor.TreatTopControl(Me.Form, _controls, tableType)
    End Sub
    Public Sub Dispose()
        Me.Clear()
    End Sub
    Public Sub Clear()
        For i As Integer = 0 To _controls.Count - 1
            _controls.Item(i) = Nothing
        Next
        _controls.Clear()
    End Sub
End Class
