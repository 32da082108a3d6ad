' Creates the shared add-on object used for registration, version and help.
Option Strict On
Option Explicit On

Imports Fenmelix.AlleVo

Module modAddon
    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "Lookup Button", FenmelixAddon.ActVersion.ACT15, Nothing, String.Empty)
End Module
