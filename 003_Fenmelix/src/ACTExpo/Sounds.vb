Imports System.Runtime.InteropServices

Namespace ACTExpo
    ''' <summary>
    ''' Calls winmm PlaySound. The first overload reads the whole stream into a byte array and hands
    ''' it to this one.
    ''' </summary>
    Public Class Sounds
        Const SND_ASYNC As UInteger = &H1UI ' play asynchronously 
        Const SND_MEMORY As UInteger = &H4UI ' lpszSoundName points to a memory file 

        ' Keeps the buffer of the sound now playing pinned until the next sound replaces it.
        Private Shared playingHandle As GCHandle
        Private Shared ReadOnly playLock As New Object()

        Public Shared Sub PlaySound(ByVal str As IO.Stream)
            ' Loads and Play the sound
            Dim bytStream() As Byte = Nothing

            ReDim bytStream(CInt(str.Length))
            str.Position = 0
            Dim total As Integer = 0
            Dim count As Integer
            Do
                count = str.Read(bytStream, total, CInt(str.Length) - total)
                total += count
            Loop While count > 0 AndAlso total < CInt(str.Length)

            ' Flags combine to 5 (0x1 Or 0x4), which plays an in-memory image asynchronously. The
            ' module handle is 0 because no resource is loaded.
            Dim newHandle As GCHandle = GCHandle.Alloc(bytStream, GCHandleType.Pinned)
            SyncLock playLock
                PlaySound(bytStream, 0, CInt(SND_ASYNC Or SND_MEMORY))
                If playingHandle.IsAllocated Then playingHandle.Free()
                playingHandle = newHandle
            End SyncLock
        End Sub

        <DllImport("winmm.dll", CharSet:=CharSet.Auto, SetLastError:=True, EntryPoint:="PlaySound")> _
        Public Shared Function PlaySound(ByVal data As Byte(), ByVal hmod As Integer, ByVal fdwSound As Integer) As Boolean
        End Function

    End Class

End Namespace
