' Wraps a payload array in a message object whose ArrayType tag records whether it holds strings
' or bytes. ArrayMessage keeps the array as Object and offers late-bound indexing and Length over
' it. StringArrayMessage and ByteArrayMessage shadow Value and Item with typed versions over the
' same field. Their parameterless constructors set the tag, and every other constructor chains to
' them. The byte variant can also load a whole file as its payload.
Imports System.IO

Namespace Messaging
''' <summary>Base class for ArrayMessage</summary>
''' <remarks>Derive this class to add refined accessors to Value</remarks>
Public MustInherit Class ArrayMessage

    ''' <summary>
    ''' The single storage for the payload; the subclasses read and write it directly.
    ''' </summary>
    Protected LValue As Object
    Protected LArrayType As MessageType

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


    ''' <summary>
    ''' Indexing is late-bound on an Object, so it works for either array kind but fails while
    ''' LValue is Nothing.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As Object
        Get
            Return LValue(Index)
        End Get
        Set(ByVal Value As Object)
            LValue(Index) = Value
        End Set
    End Property

    Public ReadOnly Property Length() As Integer
        Get
            Return CType(LValue, Array).Length
        End Get

    End Property

End Class

''' <summary>Represents transported data as an Array of String</summary>
Public Class StringArrayMessage
    Inherits ArrayMessage

    ''' <summary>
    ''' Shadows, not Overrides: through an ArrayMessage reference the base Object version is used,
    ''' but both read the same LValue.
    ''' </summary>
    Public Shadows Property Value() As String()
        Get
            Return CType(LValue, String())
        End Get
        Set(ByVal Value As String())
            LValue = Value
        End Set
    End Property

    Default Public Shadows Property Item(ByVal Index As Integer) As String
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

    ''' <summary>
    ''' ParamArray allows New StringArrayMessage("OK"); Me.New runs first so the type tag is set
    ''' before the payload.
    ''' </summary>
    Public Sub New(ByVal ParamArray Value() As String)
        Me.New()
        LValue = Value
    End Sub

End Class

''' <summary>Represents transported data as an Array of Bytes</summary>
Public Class ByteArrayMessage
    Inherits ArrayMessage

    Public Shadows Property Value() As Byte()
        Get
            Return CType(LValue, Byte())
        End Get
        Set(ByVal Value As Byte())
            LValue = Value
        End Set
    End Property

    Default Public Shadows Property Item(ByVal Index As Integer) As Byte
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

        Using MyBinary As FileStream = System.IO.File.OpenRead(File)
        ' A VB array bound is the upper index, so Length - 1 gives exactly Length bytes; for
        ' example, a 10-byte file gives MyDataBuffer(9), which holds 10 bytes.
        Dim MyDataBuffer(CType(MyBinary.Length() - 1, Integer)) As Byte
        MyBinary.Read(MyDataBuffer, 0, CInt(MyBinary.Length))

        ' Using closes the file stream after the buffer is stored.
        LValue = MyDataBuffer
        End Using

    End Sub

End Class

End Namespace
