Imports Fenmelix.AutoNumbers.Messaging

Module MessengerHandler

  ''' <summary>
  ''' The Listen summaries repeat this port number, so update them with it.
  ''' </summary>
  Private Const cPort As Integer = 55801


  Public WithEvents Messenger As New Messenger

  ''' <summary>Start listening to connections on port 55801</summary>
  Public Sub Listen()
    Messenger.Port = cPort
    Messenger.Listen = True
  End Sub

  ''' <summary>Handle incoming direct or broadcast requests on port 55801</summary>
  Private Sub Messenger_RequestReceived( _
   ByVal HostId As String, ByVal Topic As MessageTopic, _
   ByVal Message As ArrayMessage, ByRef Reply As ArrayMessage) _
   Handles Messenger.RequestReceived

    ' Every request is answered OK in its first slot, whatever Message(0) holds.
    Reply(0) = "OK" 'always reply OK for now
    Select Case Message(0)
      Case "NewCompany"
      Case "NewGroup"
    End Select

  End Sub

End Module
