' The launcher's entry: ActHost.exe [database file] [user] [password] [host version]
Module Program
    <STAThread>
    Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        Dim database = If(args.Length > 0, args(0), IO.Path.Combine(folder, "ActDemo.pad"))
        Dim user = If(args.Length > 1, args(1), "Chris Huffman")
        Dim password = If(args.Length > 2, args(2), "")
        Dim version = If(args.Length > 3, args(3), Nothing)
        ' The add-on maker's web services stand in on this machine; the settings point the add-ons at them.
        ' So do the file-storage services (Dropbox, OneDrive) the storage add-ons use, the note-taking
        ' service the Evernote add-ons use, the MailChimp service, the web-forms service of the
        ' web-forms add-ons, and a BeyondTrust site (its address goes into 013's BeyondTrust settings).
        Using server = ExpoServices.ExpoServer.Start(), storage = StorageServices.StorageServer.Start(), notes = EvernoteServices.EvernoteServer.Start(), mailChimp = MailChimpService.MailChimpServer.Start(), webForms = WebFormsService.WebFormsServer.Start(),
              supportSite = BeyondTrust.BeyondTrustServer.Start()
            Console.WriteLine("BeyondTrust site: {0}", supportSite.Host)
            Dim host = Launcher.Start(folder, database, user, password, version)
            Console.WriteLine("Started {0} plug-ins and {1} layout controls.", host.Plugins.Count, host.LayoutControls.Count)
            Application.Run(host.App)
        End Using
    End Sub
End Module
