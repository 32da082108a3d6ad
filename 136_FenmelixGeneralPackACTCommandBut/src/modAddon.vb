' Declares the shared ThisAddon descriptor used by the button and dialog.
Imports Fenmelix.AlleVo

Module modAddon
    Public ThisAddon As New FenmelixAddon("Advanced Layout Tools", 810, "ACT! Command Button", FenmelixAddon.ActVersion.v16Plus, Nothing, "")
End Module
