' Exchanges topic-tagged string or byte-array messages with peers over TCP. Each connection starts
' with a plaintext handshake in which both sides send their RSA public key as XML: MakeConnection
' sends first and then reads, while ListenSub, polled by a timer, reads first and then replies.
' After the handshake, payloads are RC2-encrypted under a fresh key, and that key is RSA-encrypted
' with the peer's public key. Established connections live in a shared array guarded by
' ConnectionsLock, and a second timer runs ReceiveMessages to raise events, answer requests and
' count down idle time-outs. SendData and ReceiveMessage frame every transfer with a three-byte
' length and move it in 1024-byte chunks, and per-connection busy flags keep these transfers from
' overlapping.
Imports System.Text
Imports System.Net.Sockets
Imports System.IO
Imports System.Security.Cryptography.CryptoStream
Imports System.Security.Cryptography

Namespace Messaging
    Public Class Messenger
        ''' <summary>
        ''' Per-peer state. The three flags are set and cleared by SendData, ReceiveMessage and
        ''' SendRequest, so the polling timer and caller threads wait for each other instead of
        ''' using the same socket at once.
        ''' </summary>
        Private Class Connection
            Public HostId As String
            Public Connector As TcpClient
            Public Crypto As RSACryptoServiceProvider
            ''' <summary>
            ''' Idle countdown in ReceiveMessages ticks. It is reset to the messenger's TimeOut
            ''' after each successful receive, message send or answered request.
            ''' </summary>
            Public TimeOut As Short
            Public ExpectingReply As Boolean
            Public ReceivingMessage As Boolean
            Public SendingData As Boolean
            ''' <summary>
            ''' False while a request awaits its reply, so ReceiveMessages and other senders leave
            ''' the socket alone and SendRequest reads the reply itself.
            ''' </summary>
            Public ReadOnly Property ReadyToSend() As Boolean
                Get
                    Return Not (ExpectingReply Or ReceivingMessage Or SendingData)
                End Get
            End Property
            ''' <summary>
            ''' Ignores ExpectingReply, which lets SendRequest call ReceiveMessage for its reply
            ''' while its own flag is still set.
            ''' </summary>
            Public ReadOnly Property ReadyToReceive() As Boolean
                Get
                    Return Not (ReceivingMessage Or SendingData)
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Result of ParseMessage. Success stays False when ReceiveMessage gives up partway.
        ''' </summary>
        Private Structure MessageData
            Public Success As Boolean
            Public IsRequest As Boolean
            Public Topic As MessageTopic
            Public Message As ArrayMessage
        End Structure
        ''' <summary>
        ''' A handler sets Cancel to True to keep an idle connection alive; otherwise the connection
        ''' is broken.
        ''' </summary>
        Public Event ConnectionTimeOut(ByVal HostId As String, ByRef Cancel As Boolean)
        Public Event ConnectionMade(ByVal Remote As Boolean, ByRef HostId As String)
        ''' <summary>
        ''' Reply arrives preset to an empty message of the request's own kind, and whatever the
        ''' handler leaves in it is sent back under the same topic.
        ''' </summary>
        Public Event RequestReceived(ByVal HostId As String, ByVal Topic As MessageTopic, ByVal Message As ArrayMessage, ByRef Reply As ArrayMessage)
        Public Event MessageReceived(ByVal HostId As String, ByVal Topic As MessageTopic, ByVal Message As ArrayMessage)
        ''' <summary>
        ''' Bounds accepted by the Port setter, which is the dynamic/private port range.
        ''' </summary>
        Private Const MinPort As Integer = 49152
        Private Const MaxPort As Integer = 65535
        Public Id As String = "New Messenger"
        Public Crypto As New RSACryptoServiceProvider
        ''' <summary>
        ''' Counted in ticks of the receiving timer, whose period is 500 ms, so 120 gives about a
        ''' minute of silence before ConnectionTimeOut.
        ''' </summary>
        Public TimeOut As Short = 120
        ''' <summary>
        ''' Seconds SendRequest waits for a reply. ReceiveMessage multiplies it by ten to get its
        ''' wait, in seconds, for each chunk acknowledgement.
        ''' </summary>
        Public ReplyTimeOut As Short = 60
        ''' <summary>
        ''' Used both as the local listening port and as the remote port that MakeConnection dials.
        ''' </summary>
        Public LPort As Integer = 59169
        ''' <summary>
        ''' Declared after LPort, so the listener is built with LPort's initial value. The Port
        ''' setter replaces it when the value changes.
        ''' </summary>
        Private Listener As New TcpListener(LPort)
        ''' <summary>
        ''' Slot 0 is unused. Live connections occupy 1 to UBound, so UBound = 0 means there are
        ''' none, and every lookup starts at 1.
        ''' </summary>
        Private Connections(0) As Connection
        Private ConnectionsLock As New Object
        ''' <summary>
        ''' ListeningThread being Nothing also serves as the "not listening" state read by Listen
        ''' and ListenSub.
        ''' </summary>
        Private ListeningThread, ReceivingThread As Threading.Timer
        ''' <summary>
        ''' Returns False, the default, when the connect or the key exchange fails, and closes the
        ''' socket in both cases.
        ''' </summary>
        Public Function MakeConnection(ByVal Host As Host) As Boolean
            Dim NewConnection As New Connection, Data As MessageData, I As Short
            NewConnection.HostId = Host.Id
            NewConnection.TimeOut = TimeOut
            NewConnection.Connector = New TcpClient
            Try
                NewConnection.Connector.Connect(Host.Address, LPort)
            Catch ex As SocketException : NewConnection.Connector.Close() : Exit Function : End Try
            ' Sent unencrypted because no peer key is known yet; ListenSub on the peer reads this
            ' first and then answers with its own key.
            SendData(NewConnection, 0, False, Nothing, New StringArrayMessage(Crypto.ToXmlString(False)))
            ' NewConnection.Crypto is still Nothing here, so ReceiveMessage skips decryption for
            ' the peer's key.
            Data = ReceiveMessage(NewConnection)
            If Data.Success Then
                NewConnection.Crypto = New RSACryptoServiceProvider
                NewConnection.Crypto.FromXmlString(Data.Message(0))
                SyncLock ConnectionsLock
                    ' Appending under the lock keeps the new index from colliding with ListenSub
                    ' adding a connection from its timer thread.
                    I = UBound(Connections) + 1
                    ReDim Preserve Connections(I)
                    Connections(I) = NewConnection
                End SyncLock
                ' Started lazily by whichever of MakeConnection or ListenSub adds a connection
                ' first.
                If ReceivingThread Is Nothing Then ReceivingThread = New Threading.Timer(AddressOf ReceiveMessages, Nothing, 500, 500)
                RaiseEvent ConnectionMade(False, NewConnection.HostId)
                MakeConnection = True
            Else
                NewConnection.Connector.Close()
            End If
        End Function
        ''' <summary>
        ''' Index uses the same 1-based positions as HostNameToIndex, and out-of-range values are
        ''' ignored. Closing waits for any transfer or pending reply to finish, and later entries
        ''' then shift down by one, so index values held elsewhere move.
        ''' </summary>
        Public Function BreakConnection(ByVal Index As Integer)
            If Index < 1 Or Index > UBound(Connections) Then Exit Function
            SyncLock ConnectionsLock
                Do While Not Connections(Index).ReadyToSend : Threading.Thread.Sleep(100) : Loop
                Connections(Index).Connector.Close()
                Connections(Index).Connector = Nothing
                For I As Integer = Index To UBound(Connections) - 1
                    Connections(I) = Connections(I + 1)
                Next
                ReDim Preserve Connections(UBound(Connections) - 1)
            End SyncLock
        End Function
        Default Public Property ConnectionName(ByVal Index As Integer) As String
            Get
                Return Connections(Index).HostId
            End Get
            Set(ByVal NewName As String)
                Connections(Index).HostId = NewName
            End Set
        End Property
        ''' <summary>
        ''' Linear scan from slot 1 that stops at the first matching HostId. Returns 0, the default,
        ''' when the list is empty or nothing matches; BreakConnection treats 0 as out of range.
        ''' </summary>
        Public Function HostNameToIndex(ByVal Name As String) As Integer
            Dim I As Short = 1
            If UBound(Connections) = 0 Then Exit Function
            Do Until Connections(I).HostId = Name Or I = UBound(Connections) : I += 1 : Loop
            If Connections(I).HostId = Name Then HostNameToIndex = I
        End Function
        ''' <summary>
        ''' These overloads wrap the ParamArray in the matching ArrayMessage kind.
        ''' </summary>
        Public Function SendRequest(ByVal HostId As String, ByVal Topic As MessageTopic, ByVal ParamArray Message() As String) As Reply
            Return SendRequest(HostId, Topic, New StringArrayMessage(Message))
        End Function
        Public Function SendRequest(ByVal HostId As String, ByVal Topic As MessageTopic, ByVal ParamArray Message() As Byte) As Reply
            Return SendRequest(HostId, Topic, New ByteArrayMessage(Message))
        End Function
        ''' <summary>
        ''' Returns a default Reply when no connection matches, the send fails or nothing arrives in
        ''' time.
        ''' </summary>
        Public Function SendRequest(ByVal HostId As String, ByVal Topic As MessageTopic, ByVal Message As ArrayMessage) As Reply
            Dim I As Short = 1, Connection As Connection, Data As MessageData, Count As Short
            SyncLock ConnectionsLock
                If UBound(Connections) = 0 Then Exit Function
                ' Only the lookup runs under the lock; the send and the wait run outside it, so
                ' other threads can still reach the list.
                Do Until Connections(I).HostId = HostId Or I = UBound(Connections) : I += 1 : Loop
                If Not Connections(I).HostId = HostId Then Exit Function
                Connection = Connections(I)
            End SyncLock
            If SendData(Connection, Topic, True, Connection.Crypto, Message) Then
                ' Set after sending, so ReceiveMessages then skips this connection and leaves the
                ' reply for the read below.
                Connection.ExpectingReply = True
                ' With ReplyTimeOut at 60 this allows up to 600 polls of 100 ms, about 60 seconds.
                Do Until Connection.Connector.GetStream.DataAvailable Or Count >= ReplyTimeOut * 10
                    Threading.Thread.Sleep(100) : Count += 1
                Loop
                If Connection.Connector.GetStream.DataAvailable Then
                    Data = ReceiveMessage(Connection)
                    SendRequest.Success = Data.Success
                    SendRequest.Message = Data.Message
                    If SendRequest.Success Then Connection.TimeOut = TimeOut
                End If
            End If
            ' Reached on every path after the lookup, so a failed send or a time-out also hands
            ' the connection back to the timer.
            Connection.ExpectingReply = False
        End Function
        Public Function SendMessage(ByVal HostId As String, ByVal Topic As MessageTopic, ByVal ParamArray Message() As String) As Boolean
            Return SendMessage(HostId, Topic, New StringArrayMessage(Message))
        End Function
        Public Function SendMessage(ByVal HostId As String, ByVal Topic As MessageTopic, ByVal ParamArray Message() As Byte) As Boolean
            Return SendMessage(HostId, Topic, New ByteArrayMessage(Message))
        End Function
        ''' <summary>
        ''' Returns True once every chunk has been written, without waiting for any answer.
        ''' </summary>
        Public Function SendMessage(ByVal HostId As String, ByVal Topic As MessageTopic, ByVal Message As ArrayMessage) As Boolean
            Dim I As Short = 1, Connection As Connection
            If UBound(Connections) = 0 Then Exit Function
            Do Until Connections(I).HostId = HostId Or I = UBound(Connections) : I += 1 : Loop
            If Not Connections(I).HostId = HostId Then Exit Function
            Connection = Connections(I)
            SendMessage = SendData(Connection, Topic, False, Connection.Crypto, Message)
            If SendMessage Then Connection.TimeOut = TimeOut
        End Function
        ''' <summary>
        ''' Crypto is the peer's public key; passing Nothing sends plaintext, as the handshake does.
        ''' </summary>
        Private Function SendData(ByVal Connection As Connection, ByVal Topic As Short, ByVal IsRequest As Boolean, ByVal Crypto As RSACryptoServiceProvider, ByVal Message As ArrayMessage) As Boolean
            ' ReplyType is reused: first as the type digit, then as a loop index, then as the
            ' total frame length.
            Dim Data() As Byte, Header As String = Topic & " ", ReplyType As Integer, I As Short
            Dim RemClient As TcpClient = Connection.Connector
            Do Until Connection.ReadyToSend : Threading.Thread.Sleep(1000) : Loop
            Connection.SendingData = True
            ' Type digit: 0 is a string message, 1 a string request, 2 a byte message and 3 a byte
            ' request. ParseMessage reads the same digit.
            If Message.ArrayType = MessageType.ByteArray Then
                If IsRequest Then ReplyType = "3" Else ReplyType = "2"
            Else
                If IsRequest Then ReplyType = "1" Else ReplyType = "0"
            End If
            Header &= ReplyType
            If Message.ArrayType = MessageType.StringArray Then
                ' Each string is written as its length, a space and its text, with no separator.
                ' For example, a topic 5 request of "abc" gives "5 13 abc", where the 3 directly
                ' follows type digit 1.
                For ReplyType = 0 To Message.Length - 1 : Header &= Len(Message(ReplyType)) & " " & Message(ReplyType) : Next
                Data = System.Text.Encoding.ASCII.GetBytes(Header)
            Else
                ' Sized to the header length plus Value.Length, with header bytes first and raw
                ' bytes after them.
                ReDim Data(UBound(Message.Value) + Len(Header))
                Array.Copy(System.Text.Encoding.ASCII.GetBytes(Header), 0, Data, 0, Len(Header))
                Array.Copy(Message.Value, 0, Data, Len(Header), Message.Length)
            End If
            If Not Crypto Is Nothing Then
                ' A new RC2 provider has a random key and IV, so each message gets its own
                ' symmetric key.
                Dim DecryptorProvider As New RC2CryptoServiceProvider, DataStream As New MemoryStream
                Dim EncryptorStream As New CryptoStream(DataStream, DecryptorProvider.CreateEncryptor(DecryptorProvider.Key, DecryptorProvider.IV), CryptoStreamMode.Write)
                Dim DecryptorData(23) As Byte
                EncryptorStream.Write(Data, 0, Data.Length)
                EncryptorStream.FlushFinalBlock()
                Data = DataStream.ToArray
                ' Appends room for the RSA block. 128 bytes is the output size of a 1024-bit RSA
                ' key, and ReceiveMessage cuts exactly this many bytes from the end.
                ReDim Preserve Data(UBound(Data) + 128)
                Array.Copy(DecryptorProvider.Key, DecryptorData, 16)
                Array.Copy(DecryptorProvider.IV, 0, DecryptorData, 16, 8)
                ' RSA with PKCS#1 v1.5 padding (fOAEP False) encrypts 24 bytes: the 16-byte key
                ' followed by the 8-byte IV.
                Array.Copy(Crypto.Encrypt(DecryptorData, False), 0, Data, UBound(Data) - 127, 128)
            End If
            ReDim Preserve Data(UBound(Data) + 3)
            ' Shifts everything right by three to make room for the length prefix. Array.Copy
            ' handles overlapping source and destination within one array.
            Array.Copy(Data, 0, Data, 3, UBound(Data) - 2)
            ' The length includes the three prefix bytes themselves.
            ReplyType = Data.Length
            ' Digits are in base 255. For example, 1000 gives 0, then 3 (1000/255 = 3.9), then 235
            ' (1000 - 765); ReceiveMessage rebuilds 0*65025 + 3*255 + 235 = 1000.
            Data(0) = Math.Floor(ReplyType / 65025)
            Data(1) = Math.Floor(ReplyType / 255) Mod 255
            Data(2) = Math.Floor(ReplyType Mod 255)
            ' For 2500 bytes, I=1 writes 0-1023 and I=2 writes 1024-2047. I=3 writes the last 452,
            ' and the loop stops because 2499 < 3072.
            Do
                I += 1
                If I > 1 Then
                    Dim TimeOut As Double = Timer + 30
                    ' Before each chunk after the first, waits up to 30 seconds of Timer time for
                    ' the receiver's acknowledgement, then discards its bytes; their content is
                    ' not checked.
                    Do Until RemClient.GetStream.DataAvailable Or TimeOut < Timer : Threading.Thread.Sleep(100) : Loop
                    If Not RemClient.GetStream.DataAvailable Then Connection.SendingData = False : Exit Function
                    Do While RemClient.GetStream.DataAvailable : RemClient.GetStream.ReadByte() : Loop
                End If
                Try
                    RemClient.GetStream.Write(Data, (I - 1) * 1024, Math.Min(Data.Length - ((I - 1) * 1024), 1024))
                Catch ex As Exception
                    ' Every exit clears SendingData, so waiters in SendData, ReceiveMessage and
                    ' BreakConnection can proceed.
                    Connection.SendingData = False : Exit Function
                End Try
            Loop Until UBound(Data) < (I * 1024)
            SendData = True
            Connection.SendingData = False
        End Function
        Public Property Port() As Integer
            Get
                Return LPort
            End Get
            Set(ByVal NewValue As Integer)
                ' Unchanged or out-of-range values are ignored. While listening, the old listener
                ' is stopped and the new one started, so ListenSub keeps polling a running
                ' listener.
                If LPort = NewValue Or NewValue < MinPort Or NewValue > MaxPort Then Exit Property
                LPort = NewValue
                If Not ListeningThread Is Nothing Then Listener.Stop()
                Listener = New TcpListener(NewValue)
                If Not ListeningThread Is Nothing Then Listener.Start()
            End Set
        End Property
        Public Property Listen() As Boolean
            Get
                Return Not ListeningThread Is Nothing
            End Get
            Set(ByVal NewValue As Boolean)
                If Not NewValue Then
                    ' ListenSub checks this reference on each tick, so clearing it stops
                    ' connections from being accepted.
                    ListeningThread = Nothing
                    Listener.Stop()
                ElseIf ListeningThread Is Nothing Then
                    Listener.Start()
                    ' Polls once a second. ListenSub accepts only when a connection is Pending, so
                    ' AcceptTcpClient does not wait on the timer thread.
                    ListeningThread = New Threading.Timer(AddressOf ListenSub, Nothing, 100, 1000)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Responder side of the handshake, mirroring MakeConnection: it reads the caller's key and
        ''' then sends its own. HostId stays unset unless a ConnectionMade handler assigns it
        ''' through the ByRef argument.
        ''' </summary>
        Private Sub ListenSub(ByVal Obj As Object)
            If Not ListeningThread Is Nothing AndAlso Listener.Pending Then
                Dim NewClient As New Connection, Data As MessageData, I As Short
                NewClient.Connector = Listener.AcceptTcpClient
                NewClient.Connector.NoDelay = True
                NewClient.TimeOut = TimeOut
                Data = ReceiveMessage(NewClient)
                If Data.Success Then
                    NewClient.Crypto = New RSACryptoServiceProvider
                    NewClient.Crypto.FromXmlString(Data.Message(0))
                    If SendData(NewClient, 0, False, Nothing, New StringArrayMessage(Crypto.ToXmlString(False))) Then
                        ' Raised before the connection is stored, so a HostId set by the handler
                        ' is kept with it.
                        RaiseEvent ConnectionMade(True, NewClient.HostId)
                        SyncLock ConnectionsLock
                            I = UBound(Connections) + 1
                            ReDim Preserve Connections(I)
                            Connections(I) = NewClient
                        End SyncLock
                        If ReceivingThread Is Nothing Then ReceivingThread = New Threading.Timer(AddressOf ReceiveMessages, Nothing, 100, 500)
                    Else
                        NewClient.Connector.Close()
                    End If
                Else
                    NewClient.Connector.Close()
                End If
            End If
        End Sub
        Private Sub ReceiveMessages(ByVal Obj As Object)
            ' Arrays are references and ReDim Preserve elsewhere builds a new array, so this
            ' loop's bounds stay fixed while connections are added or removed.
            Dim Snapshot() As Connection = Connections
            Dim Indexer As Short, Cancel As Boolean
            For Indexer = 1 To UBound(Snapshot)
                ' Busy connections are skipped for this tick, and their countdown does not drop.
                If Snapshot(Indexer).ReadyToSend Then
                    If Snapshot(Indexer).TimeOut <= 0 Then
                        RaiseEvent ConnectionTimeOut(Snapshot(Indexer).HostId, Cancel)
                        If Cancel Then
                            Snapshot(Indexer).TimeOut = TimeOut
                        Else
                            BreakConnection(Indexer)
                        End If
                    ElseIf Not Snapshot(Indexer).Connector Is Nothing AndAlso Snapshot(Indexer).Connector.GetStream.DataAvailable Then
                        Dim Data As MessageData = ReceiveMessage(Snapshot(Indexer))
                        If Data.Success Then
                            If Data.IsRequest Then
                                Dim Reply As ArrayMessage
                                If Data.Message.ArrayType = MessageType.StringArray Then
                                    Reply = New StringArrayMessage("")
                                Else
                                    Reply = New ByteArrayMessage
                                End If
                                RaiseEvent RequestReceived(Snapshot(Indexer).HostId, Data.Topic, Data.Message, Reply)
                                SendData(Snapshot(Indexer), Data.Topic, False, Snapshot(Indexer).Crypto, Reply)
                            Else
                                RaiseEvent MessageReceived(Snapshot(Indexer).HostId, Data.Topic, Data.Message)
                            End If
                        End If
                        ' At most one message is handled per tick; the remaining connections wait
                        ' for the next tick.
                        Exit For
                    Else
                        ' Only idle ticks with no waiting data count toward the time-out.
                        Snapshot(Indexer).TimeOut -= 1
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Returns MessageData with Success False on any early exit, and every exit clears
        ''' ReceivingMessage.
        ''' </summary>
        Private Function ReceiveMessage(ByVal Recever As Connection) As MessageData
            Dim In_Buffer As Byte() = New Byte(1023) {}, Data() As Byte = New Byte(0) {}
            Dim RemStream As NetworkStream = Recever.Connector.GetStream
            Dim DataLen As Integer, Size As Short
            Do Until Recever.ReadyToReceive : Threading.Thread.Sleep(1000) : Loop
            Recever.ReceivingMessage = True
            Do
                If DataLen = 0 Then
                    ' Reads the 3-byte prefix, then the rest of the first 1024 bytes after it in
                    ' the same buffer, so In_Buffer matches the sender's first chunk including the
                    ' prefix.
                    If Not ReadChunk(RemStream, In_Buffer, 0, 3) Then Recever.ReceivingMessage = False : Exit Function
                    DataLen = In_Buffer(0) * 65025 + In_Buffer(1) * 255 + In_Buffer(2)
                    ReDim Data(DataLen - 1)
                    If Not ReadChunk(RemStream, In_Buffer, 3, Math.Min(DataLen, 1024) - 3) Then Recever.ReceivingMessage = False : Exit Function
                ElseIf Not ReadChunk(RemStream, In_Buffer, 0, Math.Min(DataLen, 1024)) Then
                    Recever.ReceivingMessage = False : Exit Function
                End If
                ' Chunk k lands at offset k*1024. For 2500 bytes, DataLen goes 2500, 1476, 452,
                ' -572, giving chunks of 1024, 1024 and 452 bytes.
                Array.Copy(In_Buffer, 0, Data, Size * 1024, Math.Min(DataLen, 1024))
                DataLen = DataLen - 1024
                Size += 1
                If DataLen > 0 Then
                    Dim Timer As Double = Microsoft.VisualBasic.Timer + (ReplyTimeOut * 10)
                    ' This is the acknowledgement SendData waits for. It is sent only when more
                    ' chunks follow, matching the sender, which waits only before chunks after the
                    ' first.
                    RemStream.Write(System.Text.Encoding.Unicode.GetBytes(Id), 0, Len(Id))
                    Do Until RemStream.DataAvailable Or Timer < Microsoft.VisualBasic.Timer : Threading.Thread.Sleep(100) : Loop
                    If Not RemStream.DataAvailable Then Recever.ReceivingMessage = False : Exit Function
                End If
            Loop While DataLen > 0
            ' Drops the three prefix bytes.
            Array.Copy(Data, 3, Data, 0, Data.Length - 3)
            ReDim Preserve Data(UBound(Data) - 3)
            ' Decrypts with the messenger's own RSA private key, because the sender used this
            ' side's public key from the handshake.
            If Not Recever.Crypto Is Nothing Then
                Dim CryptorStream As CryptoStream
                Dim DecryptorData(127), Key(15), Iv(7) As Byte
                Array.Copy(Data, UBound(Data) - 127, DecryptorData, 0, 128)
                DecryptorData = Crypto.Decrypt(DecryptorData, False)
                Array.Copy(DecryptorData, Key, 16)
                Array.Copy(DecryptorData, 16, Iv, 0, 8)
                ReDim Preserve Data(UBound(Data) - 128)
                Dim DataStream As New MemoryStream(Data)
                CryptorStream = New CryptoStream(DataStream, New RC2CryptoServiceProvider().CreateDecryptor(Key, Iv), CryptoStreamMode.Read)
                ' Builds a fresh array of the same length, because the MemoryStream wraps the old
                ' one. RC2 output is never shorter than its input, so the plaintext fits.
                ReDim Data(UBound(Data))
                Dim ReadLen As Integer
                DataLen = 0
                Do
                    ReadLen = CryptorStream.Read(Data, DataLen, Data.Length - DataLen)
                    DataLen += ReadLen
                Loop Until ReadLen = 0
                ReDim Preserve Data(DataLen - 1)
            End If
            ReceiveMessage = ParseMessage(Data)
            Recever.TimeOut = TimeOut
            Recever.ReceivingMessage = False
        End Function
        ''' <summary>
        ''' NetworkStream.Read can return fewer bytes than asked, so this loops until Count is
        ''' filled. A result of 0 means the peer closed, and the function returns False.
        ''' </summary>
        Private Function ReadChunk(ByVal RemStream As NetworkStream, ByVal Buffer() As Byte, ByVal Offset As Integer, ByVal Count As Integer) As Boolean
            Dim Got As Integer
            Do While Count > 0
                Got = RemStream.Read(Buffer, Offset, Count)
                If Got = 0 Then Return False
                Offset += Got : Count -= Got
            Loop
            Return True
        End Function
        ''' <summary>
        ''' Layout is a decimal topic, a space, one type digit, then the body. The topic text
        ''' converts implicitly to MessageTopic.
        ''' </summary>
        Private Function ParseMessage(ByVal Data() As Byte) As MessageData
            Dim I As Short, Size As Integer, Header As String
            Do Until Data(I) = Asc(" ") : Header &= Chr(Data(I)) : I += 1 : Loop
            ParseMessage.Topic = Header
            I = Data(I + 1)
            If I = Asc("1") Or I = Asc("3") Then ParseMessage.IsRequest = True
            ' Strips the topic, the space and the digit, which is Len(Header) + 2 bytes.
            Array.Copy(Data, Len(Header) + 2, Data, 0, Data.Length - Len(Header) - 2)
            ReDim Preserve Data(UBound(Data) - Len(Header) - 2)
            If I = Asc("0") Or I = Asc("1") Then
                ParseMessage.Message = New StringArrayMessage
                Header = System.Text.Encoding.ASCII.GetChars(Data)
                I = 0
                With CType(ParseMessage.Message, StringArrayMessage)
                    ' Each pass takes a length prefix, then that many characters. For example, "3
                    ' abc2 hi" yields "abc" with "2 hi" left, then "hi" with nothing left.
                    Do While Len(Header) > 2
                        ReDim Preserve .Value(I)
                        Size = CInt(Left(Header, InStr(Header, " ") - 1))
                        ParseMessage.Message(I) = Mid(Header, InStr(Header, " ") + 1, Size)
                        Header = Right(Header, Len(Header) - InStr(Header, " ") - Size)
                        I += 1
                    Loop
                End With
                ParseMessage.Success = True
            Else
                I = Asc("2") Or (I = Asc("3"))
                ' The byte body is kept exactly as received.
                ParseMessage.Message = New ByteArrayMessage(Data)
                ParseMessage.Success = True
            End If
            ParseMessage.Success = True
        End Function
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Id is also what ReceiveMessage writes back as the acknowledgement for each chunk.
        ''' </summary>
        Public Sub New(ByVal Id As String)
            Me.New()
            Me.Id = Id
        End Sub
    End Class
End Namespace
