' Part of the Thrift run-time stand-in: how the EDAM types below read and write themselves. Each
' property marked <Field(n)> is field n of the struct; its wire type follows from its .NET type
' (Boolean, SByte, Short, Integer or an enumeration, Long, Double, String, Byte() as binary, List(Of T),
' Dictionary(Of K, V), another struct). A field that is Nothing is not written.
Imports System.Reflection
Imports Fenmelix.EvernoteConnect.Thrift.Protocol

Namespace Thrift

    <AttributeUsage(AttributeTargets.Property)>
    Public Class FieldAttribute
        Inherits Attribute
        Public ReadOnly Property ID As Short
        Public Sub New(ByVal id As Short)
            Me.ID = id
        End Sub
    End Class

    ''' <summary>A struct whose fields are its marked properties.</summary>
    Public MustInherit Class TStructBase
        Implements TBase
        Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
            TStructFields.Read(Me, iprot)
        End Sub
        Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
            TStructFields.Write(Me, oprot)
        End Sub
    End Class

    Public Module TStructFields

        Private Function Fields(ByVal type As Type) As IEnumerable(Of PropertyInfo)
            Return type.GetProperties().Where(Function(p) p.GetCustomAttribute(Of FieldAttribute)() IsNot Nothing).OrderBy(Function(p) p.GetCustomAttribute(Of FieldAttribute)().ID)
        End Function

        Public Function WireType(ByVal type As Type) As TType
            If type Is GetType(Boolean) Then Return TType.Bool
            If type Is GetType(SByte) Then Return TType.Byte
            If type Is GetType(Short) Then Return TType.I16
            If type Is GetType(Integer) OrElse type.IsEnum Then Return TType.I32
            If type Is GetType(Long) Then Return TType.I64
            If type Is GetType(Double) Then Return TType.Double
            If type Is GetType(String) OrElse type Is GetType(Byte()) Then Return TType.String
            If type.IsGenericType AndAlso type.GetGenericTypeDefinition() Is GetType(List(Of )) Then Return TType.List
            If type.IsGenericType AndAlso type.GetGenericTypeDefinition() Is GetType(Dictionary(Of ,)) Then Return TType.Map
            If GetType(TBase).IsAssignableFrom(type) Then Return TType.Struct
            Throw New TProtocolException("No Thrift type for " & type.Name)
        End Function

        Public Sub Read(ByVal struct As Object, ByVal iprot As TProtocol)
            Dim byId = Fields(struct.GetType()).ToDictionary(Function(p) p.GetCustomAttribute(Of FieldAttribute)().ID)
            iprot.ReadStructBegin()
            Do
                Dim field = iprot.ReadFieldBegin()
                If field.Type = TType.Stop Then Exit Do
                Dim p As PropertyInfo = Nothing
                If byId.TryGetValue(field.ID, p) AndAlso WireType(p.PropertyType) = field.Type Then
                    p.SetValue(struct, ReadValue(iprot, p.PropertyType))
                Else
                    TProtocolUtil.Skip(iprot, field.Type)
                End If
                iprot.ReadFieldEnd()
            Loop
            iprot.ReadStructEnd()
        End Sub

        Public Sub Write(ByVal struct As Object, ByVal oprot As TProtocol)
            oprot.WriteStructBegin(New TStruct(struct.GetType().Name))
            For Each p In Fields(struct.GetType())
                Dim value = p.GetValue(struct)
                ' Integer, Long and Boolean properties are never Nothing, so they are always
                ' written; a fresh Note sends Created 0 and Active False. Structs that Thrift
                ' generates track which optional fields were set and leave the unset ones out.
                If value Is Nothing Then Continue For
                oprot.WriteFieldBegin(New TField(p.Name, WireType(p.PropertyType), p.GetCustomAttribute(Of FieldAttribute)().ID))
                WriteValue(oprot, p.PropertyType, value)
                oprot.WriteFieldEnd()
            Next
            oprot.WriteFieldStop()
            oprot.WriteStructEnd()
        End Sub

        Public Function ReadValue(ByVal iprot As TProtocol, ByVal type As Type) As Object
            Select Case WireType(type)
                Case TType.Bool : Return iprot.ReadBool()
                Case TType.Byte : Return iprot.ReadByte()
                Case TType.I16 : Return iprot.ReadI16()
                Case TType.I32 : Return If(type.IsEnum, [Enum].ToObject(type, iprot.ReadI32()), iprot.ReadI32())
                Case TType.I64 : Return iprot.ReadI64()
                Case TType.Double : Return iprot.ReadDouble()
                Case TType.String : Return If(type Is GetType(String), CObj(iprot.ReadString()), iprot.ReadBinary())
                Case TType.List
                    Dim list = CType(Activator.CreateInstance(type), IList)
                    Dim header = iprot.ReadListBegin()
                    For i = 1 To header.Count
                        list.Add(ReadValue(iprot, type.GetGenericArguments()(0)))
                    Next
                    iprot.ReadListEnd()
                    Return list
                Case TType.Map
                    Dim map = CType(Activator.CreateInstance(type), IDictionary)
                    Dim header = iprot.ReadMapBegin()
                    For i = 1 To header.Count
                        Dim key = ReadValue(iprot, type.GetGenericArguments()(0))
                        map(key) = ReadValue(iprot, type.GetGenericArguments()(1))
                    Next
                    iprot.ReadMapEnd()
                    Return map
                Case Else
                    Dim struct = CType(Activator.CreateInstance(type), TBase)
                    struct.Read(iprot)
                    Return struct
            End Select
        End Function

        Public Sub WriteValue(ByVal oprot As TProtocol, ByVal type As Type, ByVal value As Object)
            Select Case WireType(type)
                Case TType.Bool : oprot.WriteBool(CBool(value))
                Case TType.Byte : oprot.WriteByte(CSByte(value))
                Case TType.I16 : oprot.WriteI16(CShort(value))
                Case TType.I32 : oprot.WriteI32(CInt(value))
                Case TType.I64 : oprot.WriteI64(CLng(value))
                Case TType.Double : oprot.WriteDouble(CDbl(value))
                Case TType.String
                    If TypeOf value Is String Then oprot.WriteString(CStr(value)) Else oprot.WriteBinary(CType(value, Byte()))
                Case TType.List
                    Dim element = type.GetGenericArguments()(0)
                    Dim list = CType(value, IList)
                    oprot.WriteListBegin(New TList(WireType(element), list.Count))
                    For Each item In list
                        WriteValue(oprot, element, item)
                    Next
                    oprot.WriteListEnd()
                Case TType.Map
                    Dim keyType = type.GetGenericArguments()(0), valueType = type.GetGenericArguments()(1)
                    Dim map = CType(value, IDictionary)
                    oprot.WriteMapBegin(New TMap(WireType(keyType), WireType(valueType), map.Count))
                    For Each entry As DictionaryEntry In map
                        WriteValue(oprot, keyType, entry.Key)
                        WriteValue(oprot, valueType, entry.Value)
                    Next
                    oprot.WriteMapEnd()
                Case Else
                    CType(value, TBase).Write(oprot)
            End Select
        End Sub
    End Module
End Namespace
