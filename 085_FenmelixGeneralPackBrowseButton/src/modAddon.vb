' Creates the shared add-on object used for registration, version, help and captions.
Option Strict On
Option Explicit On


Module modAddon

    Public ThisAddon As New AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "Browse and Open Document Buttons", _
            AlleVo.FenmelixAddon.ActVersion.Act2023, Nothing, "")

End Module
