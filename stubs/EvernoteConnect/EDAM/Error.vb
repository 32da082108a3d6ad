' Stand-in for the note-taking service's EDAM errors that 051 names
' (Fenmelix.EvernoteConnect.Evernote.EDAM.Error): thrown by a service, sent as a Thrift struct.
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Protocol

Namespace Evernote.EDAM.Error

    ''' <summary>
    ''' Five codes only. The service's EDAM definition has more and numbers these differently
    ''' (DATA_REQUIRED 5, INVALID_AUTH 8, DATA_CONFLICT 10), so a code read off the wire can land on
    ''' the wrong member or on none.
    ''' </summary>
    Public Enum EDAMErrorCode
        UNKNOWN = 1
        BAD_DATA_FORMAT = 2
        DATA_REQUIRED = 3
        INVALID_AUTH = 4
        DATA_CONFLICT = 5
    End Enum

    ''' <summary>The caller's request is wrong: the error's code and the field it concerns.</summary>
    Public Class EDAMUserException
        Inherits Exception
        Implements TBase
        <Field(1)> Public Property ErrorCode As EDAMErrorCode
        <Field(2)> Public Property Parameter As String
        Public Overrides ReadOnly Property Message As String
            Get
                Return ErrorCode.ToString() & If(Parameter Is Nothing, "", ": " & Parameter)
            End Get
        End Property
        Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
            TStructFields.Read(Me, iprot)
        End Sub
        Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
            TStructFields.Write(Me, oprot)
        End Sub
    End Class

    Public Class EDAMSystemException
        Inherits Exception
        Implements TBase
        <Field(1)> Public Property ErrorCode As EDAMErrorCode
        Public Overrides ReadOnly Property Message As String
            Get
                Return ErrorCode.ToString()
            End Get
        End Property
        Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
            TStructFields.Read(Me, iprot)
        End Sub
        Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
            TStructFields.Write(Me, oprot)
        End Sub
    End Class

    ''' <summary>No object of that kind (Identifier, e.g. "Note.guid") has that key.</summary>
    Public Class EDAMNotFoundException
        Inherits Exception
        Implements TBase
        <Field(1)> Public Property Identifier As String
        <Field(2)> Public Property Key As String
        Public Overrides ReadOnly Property Message As String
            Get
                Return "Not found: " & Identifier & " " & Key
            End Get
        End Property
        Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
            TStructFields.Read(Me, iprot)
        End Sub
        Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
            TStructFields.Write(Me, oprot)
        End Sub
    End Class
End Namespace
