''' <summary>
''' Shared add-on object supplying registration, name, version and online help.
''' </summary>
Module modAddon
    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "Browse and Open Document Buttons", CType(145, Fenmelix.AlleVo.FenmelixAddon.ActVersion), Nothing, "")
End Module
