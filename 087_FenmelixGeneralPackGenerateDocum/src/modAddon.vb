' Creates the one shared add-on object that the button and designer both use.
Imports Fenmelix.AlleVo

Module modAddon
	Public ThisAddon As New FenmelixAddon("Advanced Layout Tools", 810, "Generate Document Button", FenmelixAddon.ActVersion.ACT2014, Nothing, "")
End Module
