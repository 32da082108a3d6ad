' Holds one module-wide addon descriptor, created once from the constructor arguments below.
Option Strict On
Option Explicit On

Module modAddon

	Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "Information Bar", Fenmelix.AlleVo.FenmelixAddon.ActVersion.ACT145, Nothing, "")

End Module
