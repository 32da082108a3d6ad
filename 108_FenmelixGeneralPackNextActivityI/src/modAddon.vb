' Holds the single shared add-on object that components reach through ThisAddon.
Option Explicit On
Option Infer Off
Option Strict On

Module modAddon

    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, _
     "Next Activity Indicator", _
     Fenmelix.AlleVo.FenmelixAddon.ActVersion.CurrentVersion, Nothing, "")

End Module
