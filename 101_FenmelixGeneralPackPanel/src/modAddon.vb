' Holds the shared FenmelixAddon instance that Panel uses for its version, online manual and
' registration.
Imports Fenmelix.AlleVo
' Nom    = Nom de l'addon
Module modAddon
    Public ThisAddon As New FenmelixAddon("Advanced Layout Tools", 810, "Panel",
                                                CType(145, FenmelixAddon.ActVersion),
                                                Nothing, "")
End Module
