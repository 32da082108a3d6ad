' Holds the one shared add-on object that the group box code uses.
Option Strict On
Option Explicit On

Module modAddon

    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "GroupBox", Fenmelix.AlleVo.FenmelixAddon.ActVersion.v17, Nothing, "")

End Module
