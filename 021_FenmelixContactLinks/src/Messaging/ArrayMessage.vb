' Wraps an array payload in a message tagged with its element kind. The abstract base holds the
' array as an untyped object plus a MessageType tag. The string and byte subclasses set that tag
' in their parameterless constructors and shadow Value and the indexer with typed versions over
' the same field. The byte variant can also load a whole file's contents as its payload.
Namespace Messaging
Public MustInherit Class ArrayMessage

    Public ReadOnly Property ArrayType() As MessageType
        Get
            Return LArrayType
        End Get
    End Property

    Public Property Value() As Object
        Get
            Return LValue
        End Get
        Set(ByVal Value As Object)
            LValue = Value
        End Set
    End Property

    Protected LValue As Object
    Protected LArrayType As MessageType

    Default Public Property [Get](ByVal Index As Integer) As Object
        Get
            ' Indexing an Object is late-bound, so LValue must hold an array or this fails at run
            ' time.
            Return LValue(Index)
        End Get
        Set(ByVal Value As Object)
            LValue(Index) = Value
        End Set
    End Property

    Public ReadOnly Property Length() As Integer
        Get
            ' If no array has been stored, Length throws instead of returning zero.
            Return DirectCast(LValue, Array).Length
        End Get
    End Property

End Class

Public Class StringArrayMessage
    Inherits ArrayMessage

    ''' <summary>
    ''' Because this is Shadows, code holding an ArrayMessage reference still reaches the base
    ''' Object-typed Value.
    ''' </summary>
    Public Shadows Property Value() As String()
        Get
            Return LValue
        End Get
        Set(ByVal Value() As String)
            LValue = Value
        End Set
    End Property

    Default Public Shadows Property [Get](ByVal Index As Integer) As String
        Get
            Return LValue(Index)
        End Get
        Set(ByVal Value As String)
            LValue(Index) = Value
        End Set
    End Property

    Public Sub New()
        LArrayType = MessageType.StringArray
    End Sub

    Public Sub New(ByVal ParamArray Value() As String)
        ' Chaining to the parameterless constructor sets the StringArray tag before the array is
        ' stored.
        Me.New()
        LValue = Value
    End Sub
End Class

Public Class ByteArrayMessage
    Inherits ArrayMessage

    Public Shadows Property Value() As Byte()
        Get
            Return LValue
        End Get
        Set(ByVal Value() As Byte)
            LValue = Value
        End Set
    End Property

    Default Public Shadows Property [Get](ByVal Index As Integer) As Byte
        Get
            Return LValue(Index)
        End Get
        Set(ByVal Value As Byte)
            LValue(Index) = Value
        End Set
    End Property

    Public Sub New()
        LArrayType = MessageType.ByteArray
    End Sub

    Public Sub New(ByVal ParamArray Value() As Byte)
        Me.New()
        LValue = Value
    End Sub

    Public Sub New(ByVal File As String)
        Me.New()
        Dim FStream As IO.FileStream
        Dim FileByte() As Byte
        FStream = IO.File.OpenRead(File)

        Try
            ' The upper bound is Length - 1, so a 10-byte file gives indices 0 to 9, and an empty
            ' file gives a zero-length array.
            ReDim FileByte(CInt(FStream.Length - 1))
            FStream.Read(FileByte, 0, CInt(FStream.Length))
        Finally
            ' Finally closes the stream even if allocation or reading throws.
            FStream.Close()
        End Try

        LValue = FileByte
    End Sub
End Class
End Namespace
