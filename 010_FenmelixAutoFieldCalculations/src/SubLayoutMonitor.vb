' Keeps a form and a controls dictionary that is passed to Monitor.TreatTopControl with the table
' type; Dispose and Clear empty that dictionary.
Imports Fenmelix.ACTExpo

Public Class SubLayoutMonitor
    Public Property Form As Form
    Dim _controls As New Dictionary(Of String, Object)

    Public Sub New(form As Form, tableType As ACTFunctions.TableType)
        Me.Form = form
        Monitor.TreatTopControl(Me.Form, _controls, tableType)
    End Sub

    Public Sub Dispose()
        Clear()
    End Sub

    Public Sub Clear()
        For i As Integer = 0 To _controls.Count - 1
            _controls(i) = Nothing
        Next
        _controls.Clear()
    End Sub
End Class
