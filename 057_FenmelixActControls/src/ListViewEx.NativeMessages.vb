Partial Public Class ListViewEx
  Inherits System.Windows.Forms.ListView

#Region "Private Enum"

  ''' <summary>
  ''' Header codes count down from HDN_FIRST, e.g. HDN_BEGINTRACK = -300 - 26 = -326. They arrive in
  ''' NMHDR.code of a WM_NOTIFY.
  ''' </summary>
  Private Enum HeaderNotifications As Integer
    '-- first header notification message
    HDN_FIRST = -300

    '--user started dragging the divider
    HDN_BEGINTRACK = (HDN_FIRST - 26)

    '--user stopped dragging the divider
    HDN_ENDTRACK = (HDN_FIRST - 27)

    '--user double clicked the divider
    HDN_DIVIDERDBLCLICK = (HDN_FIRST - 25)

    HDN_ITEMCHANGING = (HDN_FIRST - 20)
  End Enum

  Private Enum WindowMessages As Integer
    WM_HSCROLL = &H114S
    WM_VSCROLL = &H115S
    WM_NOTIFY = &H4E
  End Enum

#End Region

#Region "Public Enum"

  Public Enum ScrollDirection
    Horizontal = 0
    Vertical = 1
  End Enum

#End Region

#Region "Private Structure"

  ''' <summary>
  ''' The field order must match the leading fields of the notification header, because it is filled
  ''' straight from the WM_NOTIFY lParam.
  ''' </summary>
  Private Structure NMHDR
    Friend hWndFrom As IntPtr
    Friend idfrom As IntPtr
    Friend code As Integer
  End Structure

#End Region

End Class
