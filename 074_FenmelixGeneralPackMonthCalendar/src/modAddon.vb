' Creates the single shared add-on descriptor that the controls and dialogs use for registration
' and naming.
Imports Fenmelix.AlleVo
Imports Act.Framework

Module modAddon
    Public ThisAddon As FenmelixAddon = New FenmelixAddon( _
       "Advanced Layout Tools", _
       810, _
       "Month Calendar", _
       FenmelixAddon.ActVersion.Ver2005, _
       Nothing, _
       "")
End Module
