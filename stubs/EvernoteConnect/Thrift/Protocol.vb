' Stand-in for the Thrift run-time's protocol layer that 051 names (Fenmelix.EvernoteConnect.Thrift.Protocol):
' the binary protocol as Thrift writes it on the wire (strict message headers, big-endian numbers,
' length-prefixed UTF-8 strings), over any transport.
Namespace Thrift.Protocol

    Public Enum TType As Byte
        [Stop] = 0
        Void = 1
        Bool = 2
        [Byte] = 3
        [Double] = 4
        I16 = 6
        I32 = 8
        I64 = 10
        [String] = 11
        Struct = 12
        Map = 13
        [Set] = 14
        List = 15
    End Enum

    Public Enum TMessageType
        [Call] = 1
        Reply = 2
        Exception = 3
        Oneway = 4
    End Enum

    Public Structure TMessage
        Public Name As String
        Public Type As TMessageType
        Public SeqID As Integer
        Public Sub New(ByVal name As String, ByVal type As TMessageType, ByVal seqid As Integer)
            Me.Name = name : Me.Type = type : Me.SeqID = seqid
        End Sub
    End Structure

    Public Structure TStruct
        Public Name As String
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Structure

    Public Structure TField
        Public Name As String
        Public Type As TType
        Public ID As Short
        Public Sub New(ByVal name As String, ByVal type As TType, ByVal id As Short)
            Me.Name = name : Me.Type = type : Me.ID = id
        End Sub
    End Structure

    Public Structure TList
        Public ElementType As TType
        Public Count As Integer
        Public Sub New(ByVal elementType As TType, ByVal count As Integer)
            Me.ElementType = elementType : Me.Count = count
        End Sub
    End Structure

    Public Structure TSet
        Public ElementType As TType
        Public Count As Integer
        Public Sub New(ByVal elementType As TType, ByVal count As Integer)
            Me.ElementType = elementType : Me.Count = count
        End Sub
    End Structure

    Public Structure TMap
        Public KeyType As TType
        Public ValueType As TType
        Public Count As Integer
        Public Sub New(ByVal keyType As TType, ByVal valueType As TType, ByVal count As Integer)
            Me.KeyType = keyType : Me.ValueType = valueType : Me.Count = count
        End Sub
    End Structure

    Public Class TProtocolException
        Inherits Exception
        ''' <summary>
        ''' Holds only a message. The Thrift library's TProtocolException also carries a type code,
        ''' such as bad version or negative size, that callers can test.
        ''' </summary>
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>Reads and writes Thrift values on its transport.</summary>
    Public MustInherit Class TProtocol
        Public ReadOnly Property Transport As Transport.TTransport
        Protected Sub New(ByVal transport As Transport.TTransport)
            Me.Transport = transport
        End Sub
        Public MustOverride Sub WriteMessageBegin(ByVal message As TMessage)
        Public MustOverride Sub WriteMessageEnd()
        Public MustOverride Sub WriteStructBegin(ByVal struc As TStruct)
        Public MustOverride Sub WriteStructEnd()
        Public MustOverride Sub WriteFieldBegin(ByVal field As TField)
        Public MustOverride Sub WriteFieldEnd()
        Public MustOverride Sub WriteFieldStop()
        Public MustOverride Sub WriteListBegin(ByVal list As TList)
        Public MustOverride Sub WriteListEnd()
        Public MustOverride Sub WriteSetBegin(ByVal tset As TSet)
        Public MustOverride Sub WriteSetEnd()
        Public MustOverride Sub WriteMapBegin(ByVal map As TMap)
        Public MustOverride Sub WriteMapEnd()
        Public MustOverride Sub WriteBool(ByVal b As Boolean)
        Public MustOverride Sub WriteByte(ByVal b As SByte)
        Public MustOverride Sub WriteI16(ByVal i As Short)
        Public MustOverride Sub WriteI32(ByVal i As Integer)
        Public MustOverride Sub WriteI64(ByVal i As Long)
        Public MustOverride Sub WriteDouble(ByVal d As Double)
        Public MustOverride Sub WriteString(ByVal s As String)
        Public MustOverride Sub WriteBinary(ByVal b As Byte())
        Public MustOverride Function ReadMessageBegin() As TMessage
        Public MustOverride Sub ReadMessageEnd()
        Public MustOverride Function ReadStructBegin() As TStruct
        Public MustOverride Sub ReadStructEnd()
        Public MustOverride Function ReadFieldBegin() As TField
        Public MustOverride Sub ReadFieldEnd()
        Public MustOverride Function ReadListBegin() As TList
        Public MustOverride Sub ReadListEnd()
        Public MustOverride Function ReadSetBegin() As TSet
        Public MustOverride Sub ReadSetEnd()
        Public MustOverride Function ReadMapBegin() As TMap
        Public MustOverride Sub ReadMapEnd()
        Public MustOverride Function ReadBool() As Boolean
        Public MustOverride Function ReadByte() As SByte
        Public MustOverride Function ReadI16() As Short
        Public MustOverride Function ReadI32() As Integer
        Public MustOverride Function ReadI64() As Long
        Public MustOverride Function ReadDouble() As Double
        Public MustOverride Function ReadString() As String
        Public MustOverride Function ReadBinary() As Byte()
    End Class

    ''' <summary>Thrift's binary protocol: message headers carry the version word (strict), numbers are
    ''' big-endian, strings and binaries are an I32 length and their bytes.</summary>
    Public Class TBinaryProtocol
        Inherits TProtocol

        Private Const VERSION_1 As Integer = &H80010000
        Private Const VERSION_MASK As Integer = &HFFFF0000

        ''' <summary>
        ''' Has no strict-read or strict-write switches. It always writes the versioned header and
        ''' reads either form, as the library's TBinaryProtocol does with its default settings.
        ''' </summary>
        Public Sub New(ByVal transport As Transport.TTransport)
            MyBase.New(transport)
        End Sub

        Private Sub Put(ByVal ParamArray bytes As Byte())
            Transport.Write(bytes, 0, bytes.Length)
        End Sub

        Private Function Take(ByVal count As Integer) As Byte()
            Dim buffer(count - 1) As Byte
            Transport.ReadAll(buffer, 0, count)
            Return buffer
        End Function

        Private Sub PutBigEndian(ByVal value As Long, ByVal size As Integer)
            Dim bytes(size - 1) As Byte
            For i = size - 1 To 0 Step -1
                bytes(i) = CByte(value And &HFF)
                value >>= 8
            Next
            Put(bytes)
        End Sub

        Private Function TakeBigEndian(ByVal size As Integer) As Long
            Dim value As Long = 0
            For Each b In Take(size)
                value = (value << 8) Or b
            Next
            Return value
        End Function

        Public Overrides Sub WriteMessageBegin(ByVal message As TMessage)
            WriteI32(VERSION_1 Or CInt(message.Type))
            WriteString(message.Name)
            WriteI32(message.SeqID)
        End Sub
        Public Overrides Sub WriteMessageEnd()
        End Sub
        Public Overrides Sub WriteStructBegin(ByVal struc As TStruct)
        End Sub
        Public Overrides Sub WriteStructEnd()
        End Sub
        Public Overrides Sub WriteFieldBegin(ByVal field As TField)
            Put(field.Type)
            WriteI16(field.ID)
        End Sub
        Public Overrides Sub WriteFieldEnd()
        End Sub
        Public Overrides Sub WriteFieldStop()
            Put(TType.Stop)
        End Sub
        Public Overrides Sub WriteListBegin(ByVal list As TList)
            Put(list.ElementType)
            WriteI32(list.Count)
        End Sub
        Public Overrides Sub WriteListEnd()
        End Sub
        Public Overrides Sub WriteSetBegin(ByVal tset As TSet)
            Put(tset.ElementType)
            WriteI32(tset.Count)
        End Sub
        Public Overrides Sub WriteSetEnd()
        End Sub
        Public Overrides Sub WriteMapBegin(ByVal map As TMap)
            Put(map.KeyType, map.ValueType)
            WriteI32(map.Count)
        End Sub
        Public Overrides Sub WriteMapEnd()
        End Sub
        Public Overrides Sub WriteBool(ByVal b As Boolean)
            Put(If(b, CByte(1), CByte(0)))
        End Sub
        Public Overrides Sub WriteByte(ByVal b As SByte)
            Put(CByte(b And &HFF))
        End Sub
        Public Overrides Sub WriteI16(ByVal i As Short)
            PutBigEndian(i, 2)
        End Sub
        Public Overrides Sub WriteI32(ByVal i As Integer)
            PutBigEndian(i, 4)
        End Sub
        Public Overrides Sub WriteI64(ByVal i As Long)
            PutBigEndian(i, 8)
        End Sub
        Public Overrides Sub WriteDouble(ByVal d As Double)
            PutBigEndian(BitConverter.DoubleToInt64Bits(d), 8)
        End Sub
        Public Overrides Sub WriteString(ByVal s As String)
            WriteBinary(Text.Encoding.UTF8.GetBytes(s))
        End Sub
        Public Overrides Sub WriteBinary(ByVal b As Byte())
            WriteI32(b.Length)
            Put(b)
        End Sub

        Public Overrides Function ReadMessageBegin() As TMessage
            Dim size = ReadI32()
            If size < 0 Then
                If (size And VERSION_MASK) <> VERSION_1 Then Throw New TProtocolException("Bad version in ReadMessageBegin: " & size)
                Dim name = ReadString()
                Return New TMessage(name, CType(size And &HFF, TMessageType), ReadI32())
            End If
            ' An old (non-strict) header: the name's length first, then the type byte.
            Dim oldName = Text.Encoding.UTF8.GetString(Take(size))
            Dim type = CType(ReadByte(), TMessageType)
            Return New TMessage(oldName, type, ReadI32())
        End Function
        Public Overrides Sub ReadMessageEnd()
        End Sub
        Public Overrides Function ReadStructBegin() As TStruct
            Return New TStruct(Nothing)
        End Function
        Public Overrides Sub ReadStructEnd()
        End Sub
        Public Overrides Function ReadFieldBegin() As TField
            Dim type = CType(Take(1)(0), TType)
            If type = TType.Stop Then Return New TField(Nothing, type, 0)
            Return New TField(Nothing, type, ReadI16())
        End Function
        Public Overrides Sub ReadFieldEnd()
        End Sub
        Public Overrides Function ReadListBegin() As TList
            Dim type = CType(Take(1)(0), TType)
            Return New TList(type, ReadI32())
        End Function
        Public Overrides Sub ReadListEnd()
        End Sub
        Public Overrides Function ReadSetBegin() As TSet
            Dim type = CType(Take(1)(0), TType)
            Return New TSet(type, ReadI32())
        End Function
        Public Overrides Sub ReadSetEnd()
        End Sub
        Public Overrides Function ReadMapBegin() As TMap
            Dim types = Take(2)
            Return New TMap(CType(types(0), TType), CType(types(1), TType), ReadI32())
        End Function
        Public Overrides Sub ReadMapEnd()
        End Sub
        Public Overrides Function ReadBool() As Boolean
            Return Take(1)(0) = 1
        End Function
        Public Overrides Function ReadByte() As SByte
            Dim b As Integer = Take(1)(0)
            Return CSByte(If(b > 127, b - 256, b))
        End Function
        Public Overrides Function ReadI16() As Short
            Return CShort(TakeBigEndian(2) << 48 >> 48)
        End Function
        Public Overrides Function ReadI32() As Integer
            Return CInt(TakeBigEndian(4) << 32 >> 32)
        End Function
        Public Overrides Function ReadI64() As Long
            Return TakeBigEndian(8)
        End Function
        Public Overrides Function ReadDouble() As Double
            Return BitConverter.Int64BitsToDouble(TakeBigEndian(8))
        End Function
        Public Overrides Function ReadString() As String
            Return Text.Encoding.UTF8.GetString(ReadBinary())
        End Function
        Public Overrides Function ReadBinary() As Byte()
            Dim size = ReadI32()
            If size < 0 Then Throw New TProtocolException("Negative length: " & size)
            Return Take(size)
        End Function
    End Class

    Public NotInheritable Class TProtocolUtil
        ''' <summary>Reads and drops one value of the type (a whole struct, list, set or map).</summary>
        Public Shared Sub Skip(ByVal prot As TProtocol, ByVal type As TType)
            Select Case type
                Case TType.Bool : prot.ReadBool()
                Case TType.Byte : prot.ReadByte()
                Case TType.I16 : prot.ReadI16()
                Case TType.I32 : prot.ReadI32()
                Case TType.I64 : prot.ReadI64()
                Case TType.Double : prot.ReadDouble()
                Case TType.String : prot.ReadBinary()
                Case TType.Struct
                    prot.ReadStructBegin()
                    Do
                        Dim field = prot.ReadFieldBegin()
                        If field.Type = TType.Stop Then Exit Do
                        Skip(prot, field.Type)
                        prot.ReadFieldEnd()
                    Loop
                    prot.ReadStructEnd()
                Case TType.Map
                    Dim map = prot.ReadMapBegin()
                    For i = 1 To map.Count
                        Skip(prot, map.KeyType)
                        Skip(prot, map.ValueType)
                    Next
                    prot.ReadMapEnd()
                Case TType.Set
                    Dim tset = prot.ReadSetBegin()
                    For i = 1 To tset.Count
                        Skip(prot, tset.ElementType)
                    Next
                    prot.ReadSetEnd()
                Case TType.List
                    Dim list = prot.ReadListBegin()
                    For i = 1 To list.Count
                        Skip(prot, list.ElementType)
                    Next
                    prot.ReadListEnd()
                Case Else
                    Throw New TProtocolException("Unknown type " & CInt(type))
            End Select
        End Sub
    End Class
End Namespace
