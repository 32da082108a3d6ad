''' <summary>
''' The add-on object the EBoard reads its version, registration and online help from, as each
''' layout control of the pack has one: the pack's name and code, its own name, the host version of
''' the pack's layout controls.
''' </summary>
Module modAddon
    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "EBoard", Fenmelix.AlleVo.FenmelixAddon.ActVersion.v145, Nothing, "")
End Module
