''' <summary>
''' The add-on this control belongs to: the Advanced Layout Tools pack, sub-product PictureViewer.
''' </summary>
Module modAddon
    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "PictureViewer", Fenmelix.AlleVo.FenmelixAddon.ActVersion.CurrentVersion, Nothing, "")
End Module
