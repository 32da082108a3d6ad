''' <summary>
''' Deletes the custom table named in the INI section "Action" plus the given index (index "2" reads
''' [Action2]); an empty Name throws, and DisplayName falls back to Name.
''' </summary>
Public Class DeleteCustomTableAction
    Inherits CustomTableAction

    Public Property DisplayName As String

    Public Sub New(index As String)
        Dim section As String = String.Format("Action{0}", index)

        Name = ini.GetKeyValue(section, "Name")
        If Name = String.Empty Then Throw New Exception("No name provided")
        Description = ini.GetKeyValue(section, "Description")
        DisplayName = ini.GetKeyValue(section, "DisplayName", Name)
    End Sub

    Public Overrides Function Execute(ByRef errorMessage As String) As Boolean
        Return Me.DeleteTable(errorMessage)
    End Function
End Class
