' Extends the WinForms ListView by inspecting each window message after the base control has
' handled it. Horizontal and vertical scroll messages raise Scroll with the matching direction.
' Header notifications arriving as WM_NOTIFY either raise ColumnsResized or, when
' AllowColumnResize is False, are refused by writing a nonzero result into the message. The flag
' starts True in the constructor and is read on every notification, so a change takes effect on
' the next drag.
Imports System.Runtime.InteropServices.Marshal

Namespace ACTExpo.Controls
Public Class ListViewEx
    Inherits System.Windows.Forms.ListView

    ' Top-level window messages

    Private Enum WindowMessages As Int32
        WM_HSCROLL = &H114
        WM_VSCROLL = &H115
        WM_NOTIFY = &H4E
    End Enum

    ' Header specific notifications

    Private Enum HeaderNotifications As Int32
        HDN_FIRST = -300
        HDN_BEGINTRACK = -326
        HDN_ENDTRACK = -327
        HDN_DIVIDERDBLCLICK = -325
        HDN_ITEMCHANGING = -320
    End Enum
    ' Structure required to marshar the WM_NOTIFY message
    Private Structure NMHDR
        Friend hWndFrom As IntPtr
        Friend idfrom As IntPtr
        Friend code As Int32
    End Structure

    ' Scroll direction when one happens
    Public Enum ScrollDirection
        Horizontal
        Vertical
    End Enum

    ''' <summary>
    ''' Backing field for AllowColumnResize; it is protected so subclasses can read or set it
    ''' without going through the property.
    ''' </summary>
    Protected mblnAllowColumnResize As Boolean

    ' Event declarations
    Public Event ColumnsResized(ByVal sender As Object)
    Public Event Scroll(ByVal sender As Object, _
                        ByVal Direction As ScrollDirection)

    Public Sub New()
        MyBase.New()
        mblnAllowColumnResize = True
    End Sub

    ' Called when the event happens
    Protected Overridable Sub OnColumnHeaderResized()
        RaiseEvent ColumnsResized(Me)
    End Sub

    Protected Overridable Sub OnScroll(ByVal Direction As ScrollDirection)
        RaiseEvent Scroll(Me, Direction)
    End Sub

    ' Mesage handler
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' If the base handler throws, the exception is passed on and no event is raised for it.
        Try
            MyBase.WndProc(m)
        Catch
            Throw
        End Try

        With m
            Select Case .Msg
                ' Raised once per scroll message, after the list has already scrolled, so a thumb
                ' drag can raise it many times.
                Case WindowMessages.WM_HSCROLL
                    OnScroll(ScrollDirection.Horizontal)
                Case WindowMessages.WM_VSCROLL
                    OnScroll(ScrollDirection.Vertical)
                Case WindowMessages.WM_NOTIFY
                    ' The lParam of WM_NOTIFY points to a notification header, and only its code
                    ' field is examined here. The sender in hWndFrom is not checked, so any child
                    ' notification with a matching code is treated alike.
                    Dim nmh As NMHDR = CType(.GetLParam(GetType(NMHDR)), NMHDR)

                    With nmh
                        Select Case .code
                            Case HeaderNotifications.HDN_BEGINTRACK
                                ' A nonzero result for begin-track makes the header refuse the
                                ' drag; it is written after the base handler ran, replacing
                                ' whatever result that set.
                                If Not mblnAllowColumnResize Then m.Result = CType(1, IntPtr)
                            Case HeaderNotifications.HDN_ITEMCHANGING
                                Select Case mblnAllowColumnResize
                                    Case True
                                        ' Raised while the change is still pending, before the
                                        ' header applies the new width.
                                        OnColumnHeaderResized()
                                    Case False
                                        m.Result = CType(1, IntPtr)
                                End Select
                        End Select
                    End With
            End Select

        End With
    End Sub

    Public Property AllowColumnResize() As Boolean
        Get
            Return mblnAllowColumnResize
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowColumnResize = Value
        End Set
    End Property
End Class
End Namespace
