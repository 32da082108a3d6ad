' Holds the shared add-on descriptor and the template-folder setting, whose default folder lies
' under that add-on's data folder.
Option Strict On
Option Explicit On

Imports Fenmelix.AlleVo
Imports Fenmelix.AlleVo.ApplicationSettings
Module modAddon

    Public ThisAddon As New FenmelixAddon("Advanced Excel Templates", 928, FenmelixAddon.ActVersion.VERSION_137, "", "")


    Friend TEMPLATE_FOLDER As New StringSetting("DefaultTemplateLocation", ThisAddon.DataFolder & "\Templates")

End Module
