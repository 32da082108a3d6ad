' Carries the error list returned by a failed PerceptiveMCAPI call and sorts it into one coarse
' category.
Imports PerceptiveMCAPI.Types

Public Class MailChimpException
    Inherits Exception

    Public Property ErrorList As List(Of PerceptiveMCAPI.Types.Api_Error)

    Public Sub New(ByVal lstErrors As List(Of PerceptiveMCAPI.Types.Api_Error))
        MyBase.New()

        Me.ErrorList = lstErrors
    End Sub

    Public Enum ErrorType
        Other
        NoConnection
        InvalidAPI
        ' The names the plug-in (034) gives them.
        ConnectionError = NoConnection
        InvalidAPIKEY = InvalidAPI
    End Enum

    ''' <summary>
    ''' Checks every entry for code "ex" before any entry for "104", so a list holding both reports
    ''' NoConnection; an empty list gives Other.
    ''' </summary>
    Public Function MainError() As ErrorType
        For Each e As Api_Error In ErrorList
            If e.code = "ex" Then
                Return ErrorType.NoConnection
            End If
        Next

        For Each e As Api_Error In ErrorList
            If e.code = "104" Then
                Return ErrorType.InvalidAPI
            End If
        Next

        Return ErrorType.Other
    End Function
End Class
