' Creates the add-in descriptor the button uses for registration, version, and help.
#Region "Imports" 
Imports Act.Framework
#End Region

Friend Module modAddon
    Public ThisAddon As New AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "History Button", AlleVo.FenmelixAddon.ActVersion.V14_3, Nothing, "")

End Module
