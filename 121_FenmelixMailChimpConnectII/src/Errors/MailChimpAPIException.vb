' An exception that carries the service's parsed ApiError and an inner exception alongside the
' message; ErrorType classifies the failure from that error's Code.
Namespace Errors
Public Class MailChimpAPIException
	Inherits Exception

	Private m_MailChimpAPIError As ApiError

	Public Sub New(message As String, internalException As Exception, apiError As ApiError)
		MyBase.New(message)
		Me.InternalException = internalException
		Me.MailChimpAPIError = apiError
	End Sub

	Public Property MailChimpAPIError() As ApiError
		Get
			Return Me.m_MailChimpAPIError
		End Get
		Set(value As ApiError)
			m_MailChimpAPIError = value
		End Set
	End Property

	Private m_InternalException As Exception
	Public Property InternalException() As Exception
		Get
			Return m_InternalException
		End Get
		Set(value As Exception)
			m_InternalException = value
		End Set
	End Property

	''' <summary>
	''' UnknownError and NotAuthorized are aliases with the same values as NoConnection and
	''' InvalidAPI, so either name compares equal to its partner.
	''' </summary>
	Public Enum ErrorTypeEnum
		Other = 0
		NoConnection
		InvalidAPI
		' The names the plug-in (035) gives them.
		UnknownError = NoConnection
		NotAuthorized = InvalidAPI
	End Enum

	Public ReadOnly Property ErrorType() As ErrorTypeEnum
		Get
			' "104" is the code that ErrorCodes names Invalid_ApiKey. The ApiError must be set,
			' because reading this property with a Nothing error throws.
			If m_MailChimpAPIError.Code = "104" Then
				Return ErrorTypeEnum.InvalidAPI
			ElseIf m_MailChimpAPIError.Code = "ex" Then
				Return ErrorTypeEnum.NoConnection
			Else
				Return ErrorTypeEnum.Other
			End If
		End Get
	End Property

End Class
End Namespace
