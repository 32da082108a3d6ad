' Holds the single shared add-on instance that Tab reads throughout.
Imports Fenmelix.AlleVo
Friend Module modAddon
    Public ThisAddon As New FenmelixAddon("Advanced Layout Tools", 810, "MultiTabs", FenmelixAddon.ActVersion.Act20XX, Nothing, "")
End Module
