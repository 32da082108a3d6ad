' Carries a string or byte array as a message payload, tagged with a MessageType so receivers can
' tell the two apart. The base class keeps the array as an untyped Object, and each subclass sets
' the tag in its parameterless constructor, which every other constructor chains to. Subclasses
' shadow Value and Item with typed versions over the same stored array. A byte message can also be
' filled from a file's contents.
Namespace Messaging

  Public MustInherit Class ArrayMessage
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
      Set(ByVal Data As Object)
        LValue = Data
      End Set
    End Property
    ''' <summary>
    ''' Indexing is late-bound on the stored object, so it works for either subclass's array.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As Object
      Get
        Return LValue(Index)
      End Get
      Set(ByVal Data As Object)
        LValue(Index) = Data
      End Set
    End Property
    ''' <summary>
    ''' Value must hold an array before Length is read.
    ''' </summary>
    Public ReadOnly Property Length() As Integer
      Get
        Return CType(LValue, Array).Length
      End Get
    End Property

  End Class

  Public Class StringArrayMessage : Inherits ArrayMessage

    ''' <summary>
    ''' Shadows, not Overrides: code holding an ArrayMessage reference sees the Object-typed base
    ''' property, though both read the same field.
    ''' </summary>
    Public Shadows Property Value() As String()
      Get
        Return DirectCast(LValue, String())
      End Get
      Set(ByVal Data As String())
        LValue = Data
      End Set
    End Property
    Default Public Shadows Property Item(ByVal Index As Integer) As String
      Get
        Return LValue(Index)
      End Get
      Set(ByVal Data As String)
        LValue(Index) = Data
      End Set
    End Property
    Public Sub New()
      LArrayType = MessageType.StringArray
    End Sub
    Public Sub New(ByVal ParamArray Value As String())
      ' Runs first so the tag is set before the payload is stored.
      Me.New()
      LValue = Value
    End Sub

  End Class

  Public Class ByteArrayMessage : Inherits ArrayMessage

    Public Shadows Property Value() As Byte()
      Get
        Return DirectCast(LValue, Byte())
      End Get
      Set(ByVal Data As Byte())
        LValue = Data
      End Set
    End Property
    Default Public Shadows Property Item(ByVal Index As Integer) As Byte
      Get
        Return LValue(Index)
      End Get
      Set(ByVal Data As Byte)
        LValue(Index) = Data
      End Set
    End Property
    Public Sub New()
      LArrayType = MessageType.ByteArray
    End Sub
    Public Sub New(ByVal ParamArray Value As Byte())
      Me.New()
      LValue = Value
    End Sub
    Public Sub New(ByVal File As String)
      Me.New()
      Dim bytes As Byte()
      Dim fs As IO.FileStream = IO.File.OpenRead(File)
      Try
        ' ReDim takes an upper bound, so a 10-byte file gives bytes(9), which is ten elements.
        ReDim bytes(CInt(fs.Length - 1))
        fs.Read(bytes, 0, CInt(fs.Length))
      Finally
        fs.Close()
      End Try
      LValue = bytes
    End Sub

  End Class

End Namespace
