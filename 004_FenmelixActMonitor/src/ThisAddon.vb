''' <summary>
''' Holds the name and version the host is given for this addon, plus the registry key path
''' derived from the name.
''' </summary>
Public Class ThisAddon
	' When ACT! loads this addon, we receive this name. Use whatever seems appropriate.
	Private _Name As String

       ' Specify the version.
       Private _Version As String


       ' This caches whether this addon is currently registered.
       Private _IsCurrentlyRegistered As Boolean


	Sub New(ByVal Name As String, ByVal Version As String)
		' Set a few fields right away.
           _Name = Name
           _Version = Version

	End Sub

       ' Return this to ACT!.
       Public ReadOnly Property Name() As String
           Get
               Name = _Name

           End Get
       End Property


       ' Return this to ACT!.
       Public ReadOnly Property Version() As String
           Get
               Version = _Version

           End Get
       End Property

       ' This is where we can store data.
       Public ReadOnly Property Path() As String
           Get
               ' The folder sits under the running application's own directory, so its location
               ' follows wherever that application is installed.
               Path = My.Application.Info.DirectoryPath & "\Plugins\" & "Fenmelix"

           End Get
       End Property

	Public ReadOnly Property RegistryKey() As String
		Get
               ' Each name gets its own subkey, so instances created with different names keep
               ' separate settings.
               RegistryKey = "Software\Fenmelix\" & _Name

		End Get
	End Property


End Class
