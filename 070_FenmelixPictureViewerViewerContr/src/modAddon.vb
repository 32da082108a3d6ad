''' <summary>
''' The add-on this control belongs to (the Advanced Layout Tools pack, sub-product PictureViewer), and the
''' pictures the control shows (its own list, apart from the other viewers').
''' </summary>
Module modAddon
    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "PictureViewer", Fenmelix.AlleVo.FenmelixAddon.ActVersion.CurrentVersion, Nothing, "")
    Public vImages() As clsImage
End Module
