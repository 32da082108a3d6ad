Option Strict Off
Option Explicit On
Imports Fenmelix.AlleVo
Imports Act.Framework
''' <summary>
''' Module that creates the addon entry.
''' </summary>
Module modAddon
    ''' <summary>
    '''This stores the Addon Instance.
    ''' </summary>
    Public ThisAddon As New FenmelixAddon("Advanced Layout Tools", 810, "SubGroup or Division Treeview", Fenmelix.AlleVo.FenmelixAddon.ActVersion.v142, Nothing, "")
End Module
