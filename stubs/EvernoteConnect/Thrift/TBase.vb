' Stand-in for the Thrift run-time's base types that 051 names (Fenmelix.EvernoteConnect.Thrift): a
' struct that reads and writes itself, a processor that answers one call, and the error a peer sends
' instead of a result.
Imports Fenmelix.EvernoteConnect.Thrift.Protocol

Namespace Thrift

    Public Interface TBase
        Sub Read(ByVal iprot As TProtocol)
        Sub Write(ByVal oprot As TProtocol)
    End Interface

    Public Interface TProcessor
        Function Process(ByVal iprot As TProtocol, ByVal oprot As TProtocol) As Boolean
    End Interface

    ''' <summary>A failure outside a service's declared errors: its message (field 1) and type (field 2).</summary>
    Public Class TApplicationException
        Inherits Exception

        ''' <summary>
        ''' Stops at ProtocolError. The Thrift library also defines InvalidTransform (8),
        ''' InvalidProtocol (9) and UnsupportedClientType (10), which Read here casts to unnamed
        ''' values.
        ''' </summary>
        Public Enum ExceptionType
            Unknown = 0
            UnknownMethod = 1
            InvalidMessageType = 2
            WrongMethodName = 3
            BadSequenceID = 4
            MissingResult = 5
            InternalError = 6
            ProtocolError = 7
        End Enum

        Public ReadOnly Property Type As ExceptionType

        Public Sub New()
        End Sub

        Public Sub New(ByVal type As ExceptionType, ByVal message As String)
            MyBase.New(message)
            Me.Type = type
        End Sub

        Public Shared Function Read(ByVal iprot As TProtocol) As TApplicationException
            Dim message As String = Nothing
            Dim type = ExceptionType.Unknown
            iprot.ReadStructBegin()
            Do
                Dim field = iprot.ReadFieldBegin()
                If field.Type = TType.Stop Then Exit Do
                If field.ID = 1 AndAlso field.Type = TType.String Then
                    message = iprot.ReadString()
                ElseIf field.ID = 2 AndAlso field.Type = TType.I32 Then
                    type = CType(iprot.ReadI32(), ExceptionType)
                Else
                    TProtocolUtil.Skip(iprot, field.Type)
                End If
                iprot.ReadFieldEnd()
            Loop
            iprot.ReadStructEnd()
            Return New TApplicationException(type, message)
        End Function

        Public Sub Write(ByVal oprot As TProtocol)
            oprot.WriteStructBegin(New TStruct("TApplicationException"))
            If Not String.IsNullOrEmpty(Message) Then
                oprot.WriteFieldBegin(New TField("message", TType.String, 1))
                oprot.WriteString(Message)
                oprot.WriteFieldEnd()
            End If
            oprot.WriteFieldBegin(New TField("type", TType.I32, 2))
            oprot.WriteI32(Type)
            oprot.WriteFieldEnd()
            oprot.WriteFieldStop()
            oprot.WriteStructEnd()
        End Sub
    End Class
End Namespace
