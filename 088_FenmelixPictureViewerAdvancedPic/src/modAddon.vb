''' <summary>
''' Exposes one shared add-on descriptor, ThisAddon. Both branches of the addonEvaluation
''' conditional pass identical constructor arguments, so either build produces the same descriptor.
''' </summary>
Module modAddon
#If addonEvaluation Then
    Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "Advanced Picture Field", Fenmelix.AlleVo.FenmelixAddon.ActVersion.Act2005SP3, Nothing, "http://www.vendor.example/products/2005/adv_lot_general.asp")
#Else
   Public ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Advanced Layout Tools", 810, "Advanced Picture Field", Fenmelix.AlleVo.FenmelixAddon.ActVersion.Act2005SP3, Nothing, "http://www.vendor.example/products/2005/adv_lot_general.asp")
#End If
End Module
