' Creates the add-on object that both components share through ThisAddon.
Imports Fenmelix.AlleVo

Module modAddon
    Public ThisAddon As New FenmelixAddon("Advanced Layout Tools", 810, "Launch Query Button", FenmelixAddon.ActVersion.v14, Nothing, "")
End Module
