' ListView subclass that raises Scroll for every vertical-scroll message. The high word of WParam
' is passed to handlers as FirstVisibleItemIndex before the base control processes the message.
Imports System.Windows.Forms
Imports System
Namespace ACTExpo
Public Class ListViewWithScrollEvent
   Inherits ListView
   Public Const WM_VSCROLL As Integer = &H115 'Win32 vertical scroll message

   ''' <summary>
   ''' A negative dw is shifted arithmetically, so &amp;H80010000 gives -32767. Otherwise integer
   ''' division is used, so &amp;H50003 gives 5.
   ''' </summary>
   Public Function HIWORD(ByVal dw As Integer) As Integer
      If (dw And &H80000000) <> 0 Then
         Return (dw >> 16)
      Else
         Return (dw \ 65536)
      End If
   End Function

   Public Event Scroll(ByVal e As ListViewWithScrollEventArgs)

   Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
      Select Case m.Msg
         Case WM_VSCROLL
            RaiseEvent Scroll(New ListViewWithScrollEventArgs(HIWORD(m.WParam)))
      End Select
      MyBase.WndProc(m)
   End Sub

End Class
End Namespace

Namespace ACTExpo
''' <summary>
''' Immutable carrier for the value computed in WndProc, which is set once in the constructor.
''' </summary>
Public Class ListViewWithScrollEventArgs
   Sub New(ByVal index As Integer)
      _firstVisibleItemIndex = index
   End Sub

   Private _firstVisibleItemIndex As Integer
   ReadOnly Property FirstVisibleItemIndex() As Integer
      Get
         Return _firstVisibleItemIndex
      End Get
   End Property
End Class
End Namespace
