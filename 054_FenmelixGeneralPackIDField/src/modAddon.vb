' Creates the single shared add-on object that supplies registration, version and online help.
Imports ActWin = Act.UI.ActApplication
Imports mini = Fenmelix.ACTExpo.ACTFunctions
Imports Act.Framework
Imports Fenmelix.AlleVo

Module modAddon
    Public ThisAddon As New FenmelixAddon("Advanced Layout Tools", 810, "ID Field", FenmelixAddon.ActVersion.v145, Nothing, "")
End Module
