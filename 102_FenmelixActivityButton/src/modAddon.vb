''' <summary>
''' The button's add-on descriptor (the pack's, as its sibling History Button's): registration,
''' message titles, version and online help. The part names no host version.
''' </summary>
Module modAddon
    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "Activity Button")
End Module
