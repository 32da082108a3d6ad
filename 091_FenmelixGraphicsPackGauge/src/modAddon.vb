''' <summary>
''' Holds the shared add-on instance and the list of connected gauges.
''' </summary>
Module modAddon
    Public ThisAddon As AlleVo.FenmelixAddon = New AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "Gauge")
    Public Gauges As New List(Of Component.Gauge)
End Module
