' Holds the shared add-on object used for registration, names and version.
Imports Fenmelix.AlleVo
Module modAddon
    Public ThisAddon As New FenmelixAddon _
        ("Advanced Layout Tools", 810, "CopyToClipboard Button", FenmelixAddon.ActVersion.v17, Nothing, "")
End Module
