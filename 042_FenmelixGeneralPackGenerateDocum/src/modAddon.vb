''' <summary>
''' Exposes one shared add-on descriptor through the ThisAddon field.
''' </summary>
Module modAddon

    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "Generate Document List", CType(145, Fenmelix.AlleVo.FenmelixAddon.ActVersion), Nothing, "")

End Module
