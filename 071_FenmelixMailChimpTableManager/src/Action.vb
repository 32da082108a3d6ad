''' <summary>
''' One step of the settings file, the section [ActionN]: its Type names the table action to run,
''' DeleteTable or, by default, CreateTable.
''' </summary>
Public Class Action
    Public ReadOnly Property CustomTableAction As CustomTableAction

    Public Sub New(index As String)
        If String.Equals(ini.GetKeyValue("Action" & index, "Type"), "DeleteTable", StringComparison.OrdinalIgnoreCase) Then
            CustomTableAction = New DeleteCustomTableAction(index)
        Else
            CustomTableAction = New CreateCustomTableAction(index)
        End If
    End Sub
End Class

Module modActions
    ''' <summary>
    ''' The actions of the settings file, one per section named Action and a number, in the file's order.
    ''' </summary>
    Function GetAllActions() As List(Of Action)
        Dim result As New List(Of Action)
        For Each section In ini.GetSectionNames()
            If section.StartsWith("Action", StringComparison.OrdinalIgnoreCase) AndAlso IsNumeric(section.Substring(6)) Then
                result.Add(New Action(section.Substring(6)))
            End If
        Next
        Return result
    End Function
End Module
