''' <summary>
''' The icon a Notifier shows once the trial is over and no code is registered (a blank placeholder
''' image); one instance, since the control tells that state by comparing its image with it.
''' </summary>
Friend Module UnregisteredIcon
    Friend ReadOnly unregIcon As Image = New Bitmap(GetType(UnregisteredIcon).Assembly.GetManifestResourceStream("Fenmelix.Notifier.Unregistered.png"))
End Module
