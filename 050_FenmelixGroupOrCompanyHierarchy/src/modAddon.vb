' Exposes one shared FenmelixAddon instance, built from fixed arguments, to all code in the
' project through this module.
Imports Fenmelix.AlleVo

Module modAddon
    ''' <summary>
    ''' As a module field this is created once and shared by every caller; its version comes from
    ''' the FenmelixAddon.ActVersion enumeration.
    ''' </summary>
    Public ThisAddon As New FenmelixAddon("Advanced Layout Tools",
                                                 810,
                                                 "Group or Company Hierarchy",
                                                 FenmelixAddon.ActVersion.Versione17,
                                                 Nothing,
                                                 "")
End Module
