Imports Fenmelix.AlleVo
''' <summary>
''' The button's add-on: its name titles the editor's messages.
''' </summary>
Module modAddon
    Public ThisAddon As New FenmelixAddon("Send To Evernote Button", 0, "Send To Evernote Button")
End Module
