' Listens on a fixed port and turns incoming array messages into navigation actions. The first
' element names the command, and the two show commands also take a string argument in the second
' element.
Imports Fenmelix.ContactLinks.Messaging


Module MessengerHandler

    Public WithEvents Messenger As New Messaging.Messenger()

    Const cPort As Integer = 55709


    Public Sub Listen()

        Messenger.Port = cPort
        Messenger.Listen = True

    End Sub

    Private Sub Messenger_MessageReceived(ByVal HostId As String, ByVal Topic As MessageTopic, ByVal Message As ArrayMessage) Handles Messenger.MessageReceived

        If Message Is Nothing OrElse Message.Value Is Nothing OrElse Message.Length = 0 Then
            Return
        End If

        ' TryCast yields Nothing for a non-string first element, which matches no Case, so such
        ' messages are ignored.
        Dim Command As String = TryCast(Message(0), String)

        Select Case Command
            Case "ShowContact"
                ' A show command missing its string argument is ignored.
                If Message.Length > 1 AndAlso TypeOf Message(1) Is String Then
                    ShowContacts(Message(1))
                End If
            Case "ShowCompany"
                If Message.Length > 1 AndAlso TypeOf Message(1) Is String Then
                    ShowCompanies(Message(1))
                End If
            Case "GoBack"
                GoBack()
            Case "GoBackCompany"
                GoBackCompany()
        End Select

    End Sub

End Module
