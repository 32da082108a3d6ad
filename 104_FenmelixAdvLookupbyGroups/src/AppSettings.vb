' Declares the plugin's stored settings, each pairing a key name with its default value; other
' code reads and writes them through Plugin.ThisAddon.ApplicationSettings at user level. The five
' MRU entries default to Nothing, which MRU.GetCompleteMRUList treats as an empty slot.
Imports Fenmelix.ACTExpo

Module AppSettings
	'Undocumented setting which forces the window size in the application
	Public WIDTH As New ApplicationSettings.StringSetting("Width", "0")
	Public HEIGHT As New ApplicationSettings.StringSetting("Height", "0")
	Public WINDOWSTATE As New ApplicationSettings.StringSetting("WindowState", "0")
	Public DISPLAY_IN_LIST As New _
	ApplicationSettings.BooleanSetting("DisplayInList", True)
	''' <summary>
	''' Slot order is recency: MRU.AddMRU writes the newest value to index 0 and older ones after
	''' it.
	''' </summary>
	Public MRU() As ApplicationSettings.StringSetting = { _
		New ApplicationSettings.StringSetting("MRU1", Nothing), _
		New ApplicationSettings.StringSetting("MRU2", Nothing), _
		New ApplicationSettings.StringSetting("MRU3", Nothing), _
		New ApplicationSettings.StringSetting("MRU4", Nothing), _
		New ApplicationSettings.StringSetting("MRU5", Nothing)}

	Public ONLYTOPLEVEL As New _
		ApplicationSettings.BooleanSetting("OnlyTopLevel", False)

	Public NOCONTACTCOUNT As New _
		ApplicationSettings.BooleanSetting("NoContactCount", False)
	Public DONOTLOADTREEVIEW As New _
		ApplicationSettings.BooleanSetting("DoNotLoadTreeview", False)

	''' <summary>
	''' The default path is built from the addon data folder when the module's fields are
	''' initialized.
	''' </summary>
	Public SCHEMEFOLDER As New _
		ApplicationSettings.StringSetting("SchemeFolder", _
																	Plugin.ThisAddon.DataFolder & "\Stored Lookups")
	Public LOADLASTLOOKUP As New _
		ApplicationSettings.BooleanSetting("LoadLastLookup", True)
	Public NOSAVEPROMPT As New _
		ApplicationSettings.BooleanSetting("NoSavePrompt", False)


	Public DONOTUSEOLE As New _
		ApplicationSettings.BooleanSetting("DoNotUseOLE", False)

End Module
