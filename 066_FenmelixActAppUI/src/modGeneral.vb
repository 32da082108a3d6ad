' Holds the add-on descriptor and trace log for the whole module. TraceLog must stay declared
' after ThisAddon, because module fields initialise in order and TraceLog reads
' ThisAddon.DataFolder.
Imports Act.UI
Imports Act.Shared
Module modGeneral
    Public ThisAddon As New ACTExpo.FenmelixAddon("ActAppUI", 0, ACTExpo.FenmelixAddon.ActVersion.V2013, "", "")
    Public TraceLog As New ACTExpo.Files.TraceLog(ThisAddon, ThisAddon.DataFolder & "\Trace.log", True)
End Module
