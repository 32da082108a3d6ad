' Stand-in for the note-taking service's user store client (Fenmelix.EvernoteConnect.Evernote.EDAM.UserStore)
' that 067 calls after sign-in: the signed-in user and the address of that user's note store, over the
' Thrift binary protocol.
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Protocol
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Error

Namespace Evernote.EDAM.UserStore

    Public Class UserStore

        Public Class getUser_args
            Inherits TStructBase
            <Field(1)> Public Property AuthenticationToken As String
        End Class

        Public Class getUser_result
            Inherits TStructBase
            <Field(0)> Public Property Success As User
            <Field(1)> Public Property UserException As EDAMUserException
            <Field(2)> Public Property SystemException As EDAMSystemException
        End Class

        Public Class getNoteStoreUrl_args
            Inherits TStructBase
            <Field(1)> Public Property AuthenticationToken As String
        End Class

        Public Class getNoteStoreUrl_result
            Inherits TStructBase
            <Field(0)> Public Property Success As String
            <Field(1)> Public Property UserException As EDAMUserException
            <Field(2)> Public Property SystemException As EDAMSystemException
        End Class

        Public Class Client
            Private ReadOnly iprot_, oprot_ As TProtocol

            ''' <summary>
            ''' One protocol serves both directions. The client that Thrift generates also has a
            ''' constructor that takes separate input and output protocols.
            ''' </summary>
            Public Sub New(ByVal prot As TProtocol)
                iprot_ = prot
                oprot_ = prot
            End Sub

            Public Function getUser(ByVal authenticationToken As String) As User
                Dim result = [Call](Of getUser_result)("getUser", New getUser_args With {.AuthenticationToken = authenticationToken})
                If result.Success IsNot Nothing Then Return result.Success
                If result.UserException IsNot Nothing Then Throw result.UserException
                If result.SystemException IsNot Nothing Then Throw result.SystemException
                Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getUser failed: unknown result")
            End Function

            Public Function getNoteStoreUrl(ByVal authenticationToken As String) As String
                Dim result = [Call](Of getNoteStoreUrl_result)("getNoteStoreUrl", New getNoteStoreUrl_args With {.AuthenticationToken = authenticationToken})
                If result.Success IsNot Nothing Then Return result.Success
                If result.UserException IsNot Nothing Then Throw result.UserException
                If result.SystemException IsNot Nothing Then Throw result.SystemException
                Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getNoteStoreUrl failed: unknown result")
            End Function

            Private Function [Call](Of T As {TBase, New})(ByVal name As String, ByVal args As TBase) As T
                oprot_.WriteMessageBegin(New TMessage(name, TMessageType.Call, 0))
                args.Write(oprot_)
                oprot_.WriteMessageEnd()
                oprot_.Transport.Flush()
                Dim msg = iprot_.ReadMessageBegin()
                If msg.Type = TMessageType.Exception Then
                    Dim x = TApplicationException.Read(iprot_)
                    iprot_.ReadMessageEnd()
                    Throw x
                End If
                Dim result As New T()
                result.Read(iprot_)
                iprot_.ReadMessageEnd()
                Return result
            End Function
        End Class
    End Class
End Namespace
