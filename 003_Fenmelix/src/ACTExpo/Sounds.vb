Imports System.Runtime.InteropServices

Namespace ACTExpo
    ''' <summary>
    ''' Calls winmm PlaySound. The first overload reads the whole stream into a byte array and hands
    ''' it to this one.
    ''' </summary>
    Public Class Sounds
        Const SND_ASYNC As UInteger = &H1UI ' play asynchronously 
        Const SND_MEMORY As UInteger = &H4UI ' lpszSoundName points to a memory file 

        Public Shared Sub PlaySound(ByVal str As IO.Stream)
            ' Loads and Play the sound
            Dim bytStream() As Byte = Nothing

            ReDim bytStream(CInt(str.Length))
            str.Read(bytStream, 0, CInt(str.Length))

            ' Flags combine to 5 (0x1 Or 0x4), which plays an in-memory image asynchronously. The
            ' module handle is 0 because no resource is loaded.
            PlaySound(bytStream, 0, CInt(SND_ASYNC Or SND_MEMORY))
        End Sub

        <DllImport("winmm.dll", CharSet:=CharSet.Auto, SetLastError:=True, EntryPoint:="PlaySound")> _
        Public Shared Function PlaySound(ByVal data As Byte(), ByVal hmod As Integer, ByVal fdwSound As Integer) As Boolean
        End Function

    End Class

End Namespace
