' The launcher that every document test shares (a pack's registration keeps the first host it saw),
' started and closed answering the windows that open meanwhile; the pack's trial starts anew.
<CollectionDefinition("Documents")>
Public Class DocumentsCollection
    Implements ICollectionFixture(Of DocumentsHost)
End Class

Public Class DocumentsHost
    Implements IDisposable

    Public Host As HostFixture

    Public Sub New()
        PackTrialUsed(Nothing)
        Answering(Sub() Host = New HostFixture())
        Host.App.Show()
    End Sub

    ''' <summary>A field of the contact records, by its column.</summary>
    Public Function ContactField(ByVal column As String) As Act.Framework.Contacts.ContactFieldDescriptor
        Return Host.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT." & column, True)
    End Function

    ''' <summary>A new executable file that leaves a file beside it, named as it is with ".done", when it runs.</summary>
    Public Shared Function Script(ByVal folder As String, ByVal name As String) As String
        Dim path = IO.Path.Combine(folder, name)
        IO.File.WriteAllText(path, "#!/bin/sh" & vbLf & "touch ""$0.done""" & vbLf)
        Diagnostics.Process.Start("chmod", "+x """ & path & """").WaitForExit()
        Return path
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Answering(Sub() Host.Dispose())
    End Sub
End Class
