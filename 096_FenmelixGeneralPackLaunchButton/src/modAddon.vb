''' <summary>
''' Creates the one shared add-on object that the button code reads.
''' </summary>
Friend Module modAddon
    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "Launch Button", Fenmelix.AlleVo.FenmelixAddon.ActVersion.v145, Nothing, "")
End Module
