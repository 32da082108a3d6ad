''' <summary>
''' The host edition the add-on's descriptor names (FenmelixAddon's version of the host, as its number):
''' its layout button (103, the same add-on, code 928) is made for ACT 2011 to 2013.
''' </summary>
Public Enum Domain
    ManagementCenter = Fenmelix.ACTExpo.FenmelixAddon.ActVersion.ACT2011or12or13
End Enum
