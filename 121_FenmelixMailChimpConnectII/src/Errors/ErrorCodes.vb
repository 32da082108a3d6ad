' Maps numeric service error codes to symbolic names and, for a few codes, to user-facing
' messages. GetErrorCodeString runs three Select Case blocks in turn, and each block's empty Case
' Else falls through to the next one. The first match returns, and a code found in none of the
' blocks returns Nothing. GetFriendlyMessage covers only a handful of list membership codes and
' also returns Nothing for any other code.
Namespace Errors
Public Class ErrorCodes
	''' <summary>
	''' The blocks hold account codes (100s), JSON-RPC codes (negative numbers and 0), and list,
	''' campaign and option codes (200 to 556). No value appears in two blocks, so the block order
	''' changes no result. For example, 214 misses the first two blocks and returns
	''' List_AlreadySubscribed, while 110, which falls in a gap, returns Nothing.
	''' </summary>
	Public Shared Function GetErrorCodeString(code As Integer) As String
		Select Case code
			Case 100
				Return "User_Unknown"
			Case 101
				Return "User_Disabled"
			Case 102
				Return "User_DoesNotExist"
			Case 103
				Return "User_NotApproved"
			Case 104
				Return "Invalid_ApiKey"
			Case 105
				Return "User_UnderMaintenance"
			Case 106
				Return "Invalid_AppKey"
			Case 107
				Return "Invalid_IP"
			Case 108
				Return "User_DoesExist"
			Case 109
				Return "User_InvalidRole"
			Case 120
				Return "User_InvalidAction"
			Case 121
				Return "User_MissingEmail"
			Case 122
				Return "User_CannotSendCampaign"
			Case 123
				Return "User_MissingModuleOutbox"
			Case 124
				Return "User_ModuleAlreadyPurchased"
			Case 125
				Return "User_ModuleNotPurchased"
			Case 126
				Return "User_NotEnoughCredit"
			Case 127
				Return "MC_InvalidPayment"
			' An empty Case Else does nothing, so control continues to the next Select Case; this
			' is how a code reaches the later blocks.
			Case Else
		End Select

		Select Case code ' JSON RPC Error Codes
			Case -99
				Return "Unknown_Exception"
			Case -98
				Return "Request_TimedOut"
			Case -90
				Return "XML_RPC2_Exception"
			Case -50
				Return "Too_Many_Connections"
			Case -32601
				Return "ServerError_MethodUnknown"
			Case -32602
				Return "ServerError_InvalidParameters"
			' Zero is a real code here, so a default Integer passed in yields Parse_Exception
			' rather than Nothing.
			Case 0
				Return "Parse_Exception"
			Case Else
		End Select

		Select Case code ' Other Codes
			Case 200
				Return "List_DoesNotExist"
			Case 210
				Return "List_InvalidInterestFieldType"
			Case 211
				Return "List_InvalidOption"
			Case 212
				Return "List_InvalidUnsubMember"
			Case 213
				Return "List_InvalidBounceMember"
			Case 214
				Return "List_AlreadySubscribed"
			Case 215
				Return "List_NotSubscribed"
			Case 220
				Return "List_InvalidImport"
			Case 221
				Return "MC_PastedList_Duplicate"
			Case 222
				Return "MC_PastedList_InvalidImport"
			Case 230
				Return "Email_AlreadySubscribed"
			Case 231
				Return "Email_AlreadyUnsubscribed"
			Case 232
				Return "Email_NotExists"
			Case 233
				Return "Email_NotSubscribed"
			Case 250
				Return "List_MergeFieldRequired"
			Case 251
				Return "List_CannotRemoveEmailMerge"
			Case 252
				Return "List_Merge_InvalidMergeID"
			Case 253
				Return "List_TooManyMergeFields"
			Case 254
				Return "List_InvalidMergeField"
			Case 270
				Return "List_InvalidInterestGroup"
			Case 310
				Return "Campaign_InvalidAbsplit"
			Case 311
				Return "Campaign_InvalidContent"
			Case 312
				Return "Campaign_InvalidOption"
			Case 313
				Return "Campaign_InvalidStatus"
			Case 314
				Return "Campaign_NotSaved"
			Case 315
				Return "Campaign_InvalidSegment"
			Case 316
				Return "Campaign_InvalidRss"
			Case 317
				Return "Campaign_InvalidAuto"
			Case 318
				Return "MC_ContentImport_InvalidArchive"
			Case 319
				Return "Campaign_BounceMissing"
			Case 330
				Return "Invalid_EcommOrder"
			Case 350
				Return "Absplit_UnknownError"
			Case 351
				Return "Absplit_UnknownSplitTest"
			Case 352
				Return "Absplit_UnknownTestType"
			Case 353
				Return "Absplit_UnknownWaitUnit"
			Case 354
				Return "Absplit_UnknownWinnerType"
			Case 355
				Return "Absplit_WinnerNotSelected"
			Case 500
				Return "Invalid_Analytics"
			Case 501
				Return "Invalid_DateTime"
			Case 502
				Return "Invalid_Email"
			Case 503
				Return "Invalid_SendType"
			Case 504
				Return "Invalid_Template"
			Case 505
				Return "Invalid_TrackingOptions"
			Case 506
				Return "Invalid_Options"
			Case 507
				Return "Invalid_Folder"
			Case 508
				Return "Invalid_URL"
			Case 550
				Return "Module_Unknown"
			Case 551
				Return "MonthlyPlan_Unknown"
			Case 552
				Return "Order_TypeUnknown"
			Case 553
				Return "Invalid_PagingLimit"
			Case 554
				Return "Invalid_PagingStart"
			Case 555
				Return "Max_Size_Reached"
			Case 556
				Return "MC_SearchException"
			Case Else
		End Select
		Return Nothing
	End Function

	''' <summary>
	''' Returns text only for 212, 213, 215 and 250; every other code returns Nothing, so callers
	''' need their own fallback message.
	''' </summary>
	Public Shared Function GetFriendlyMessage(code As Integer) As String
		Select Case code
			Case 212
				Return "This e-mail has already been unsubscribed."
			Case 213
				Return "This e-mail is permanently bouncing messages."
			Case 215
				Return "This e-mail is not subscribed to the list: either it was never in the list or has been unsubscribed."
			' 214 matches a case with no body, so control leaves the Select and returns Nothing,
			' just as an unlisted code would.
			Case 214 ' Already subscribed
			Case 250
				Return "Missing a value in a field required by your MailChimp list."
			Case Else
		End Select

		Return Nothing
	End Function

End Class
End Namespace

Namespace Errors
    ''' <summary>The service's error codes the plug-in (035) tells apart.</summary>
    Public Enum GenericErrors
        ''' <summary>A merge field the list requires has no value.</summary>
        Error250 = 250
    End Enum
End Namespace
