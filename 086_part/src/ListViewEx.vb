''' <summary>
''' Extends the list view so that scrolling is reported through a Scroll event and column resizing
''' can be switched off. WndProc hands every message to the base control first and only then
''' inspects it, so Scroll fires after the control has already scrolled. Header notifications arrive
''' wrapped in WM_NOTIFY, and their code is read from the NMHDR structure at LParam. When
''' AllowColumnResize is False, begin-track and item-changing notifications get a result of 1, which
''' vetoes the drag; when it is True, item-changing raises ColumnsResized instead.
''' </summary>
Public Class ListViewEx
    Inherits System.Windows.Forms.ListView
	Protected mblnAllowColumnResize As Boolean = True
	Public Event Scroll(ByVal sender As Object, ByVal Direction As ScrollDirection)

	Event ColumnsResized(ByVal sender As Object)

	Public Enum ScrollDirection
		Horizontal
		Vertical
	End Enum

	Private Enum WindowMessages
		WM_HSCROLL = 276 ' // 0x0114
		WM_VSCROLL = 277 ' // 0x0115
		WM_NOTIFY = 78
	End Enum

	Private Enum HeaderNotifications
		HDN_FIRST = (-300)
		HDN_BEGINTRACK = (HDN_FIRST - 26)
		HDN_ENDTRACK = (HDN_FIRST - 27)
		HDN_DIVIDERDBLCLICK = (HDN_FIRST - 25)
		HDN_ITEMCHANGING = (HDN_FIRST - 20)
	End Enum

	Private Structure NMHDR
		Friend hWndFrom As IntPtr
		Friend idfrom As IntPtr
		Friend code As Integer
	End Structure

#Region " Component Designer generated code "

	Sub New()
		MyBase.New()
	End Sub


	Protected Overridable Sub OnColumnHeaderResized()
		RaiseEvent ColumnsResized(Me)
	End Sub

	Protected Overridable Sub OnScroll( _
	  ByVal Direction As ScrollDirection)
		RaiseEvent Scroll(Me, Direction)
	End Sub

	''' <summary>
	''' The base runs first. If it throws, the exception is passed on and no event is raised.
	''' </summary>
	Protected Overrides Sub WndProc(ByRef m As Message)
		Dim blnSkip As Boolean = True

		Try
			MyBase.WndProc(m)
		Catch
			Throw
		End Try

		Select Case m.Msg
			Case WindowMessages.WM_HSCROLL
				OnScroll(ScrollDirection.Horizontal)

			Case WindowMessages.WM_VSCROLL
				OnScroll(ScrollDirection.Vertical)

			Case WindowMessages.WM_NOTIFY
				Dim NM As NMHDR = _
				  CType(m.GetLParam(GetType(NMHDR)), NMHDR)

				Select Case NM.code
					Case HeaderNotifications.HDN_BEGINTRACK
						If Not mblnAllowColumnResize Then
							' The result is assigned after the base call, so this value replaces
							' whatever the base returned for the notification.
							m.Result = New IntPtr(1)
						End If

					Case HeaderNotifications.HDN_ITEMCHANGING
						Select Case mblnAllowColumnResize
							Case False
								m.Result = New IntPtr(1)

							Case True
								OnColumnHeaderResized()
						End Select
				End Select
		End Select

	End Sub
#End Region


    Public Property AllowColumnResize() As Boolean
        Get
            AllowColumnResize = mblnAllowColumnResize
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowColumnResize = Value
        End Set
    End Property


End Class
