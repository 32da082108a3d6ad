Imports System.IO

Namespace ACTExpo.Registration
    ''' <summary>
    ''' Registration by server name: ServerName.dat in the add-on's data folder holds, one a line,
    ''' the add-on code and the encrypted name of the server the add-on is registered for. The user
    ''' is registered when one line names this computer.
    ''' </summary>
    Friend Class RegByServerName

        Shared Function isRegByServer(ByVal Addon As FenmelixAddon) As Boolean
            Return File.Exists(Addon.DataFolder & "\ServerName.dat")
        End Function

        Shared Function Registered(ByVal Reg As AddonRegistration) As Boolean
            Dim RegFilePath As String = Reg.Addon.DataFolder & "\ServerName.dat"
            If Not File.Exists(RegFilePath) Then Return False
            For Each line In File.ReadAllLines(RegFilePath)
                If line.Length > 3 Then
                    Dim RegisteredItem As String = RegNumberItems.GetRegisteredItem(Reg.Crypto.DecryptString(line.Substring(3)))
                    If RegisteredItem <> String.Empty AndAlso String.Equals(RegisteredItem, My.Computer.Name, StringComparison.OrdinalIgnoreCase) Then Return True
                End If
            Next
            Return False
        End Function

    End Class
End Namespace
