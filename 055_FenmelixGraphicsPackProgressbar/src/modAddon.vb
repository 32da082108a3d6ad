''' <summary>
''' The progress bar's add-on descriptor (the pack's, as its sibling Gauge's), and the bars shown,
''' at most one per bound field, that the field monitor's shared change handler updates.
''' </summary>
Module modAddon
    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "ProgressBar")
    Public ProgressBars As New List(Of Component.Progressbar)
End Module
