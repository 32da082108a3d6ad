''' <summary>The add-on's registry key last opened (its Application settings).</summary>
Module modStart
    Public Key As Microsoft.Win32.RegistryKey
End Module
