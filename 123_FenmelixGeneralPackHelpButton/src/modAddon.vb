' Shared add-on object that HelpButton uses for registration, version and manual.
Imports Fenmelix.AlleVo

Module modAddon
    Public ThisAddon As New FenmelixAddon("Advanced Layout Tools", 810, "Help Button", FenmelixAddon.ActVersion.v14SP5, Nothing, "")
End Module
