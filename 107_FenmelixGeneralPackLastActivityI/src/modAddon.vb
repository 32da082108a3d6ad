''' <summary>
''' Holds the add-on descriptor the indicator uses for version, registration and help.
''' </summary>
Module modAddon

    Public ThisAddon As New AlleVo.FenmelixAddon(
                "Advanced Layout Tools",
                810,
                "Last Activity Indicator",
                Fenmelix.AlleVo.FenmelixAddon.ActVersion.Act2023,
                Nothing,
                "")

End Module
