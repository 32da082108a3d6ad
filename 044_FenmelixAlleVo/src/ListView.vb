' Defines a list control that raises its own Scroll event on vertical-scroll window messages. The
' event carries an index taken from the high word of the message's WParam, and the message is
' still passed on to the base handler.
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class ListViewWithScrollEventArgs

    Private _firstVisibleItemIndex As Integer 'the local variable to hold the property value

    Public Sub New(ByVal index As Integer)
        _firstVisibleItemIndex = index
    End Sub

    Public ReadOnly Property FirstVisibleItemIndex As Integer
        Get
            Return _firstVisibleItemIndex
        End Get
    End Property
End Class

Partial Public Class ListViewWithScrollEvent

    Public Delegate Sub ScrollEventHandler(ByVal e As ListViewWithScrollEventArgs)
    Public Event Scroll As ScrollEventHandler
    Public Const WM_VSCROLL As Int32 = &H115

    ''' <summary>
    ''' &amp;H80000000 tests the sign bit. Negative values use an arithmetic shift, so
    ''' &amp;HFFFF0000 gives -1. Other values use integer division, so 327685 (&amp;H50005) \ 65536
    ''' gives 5.
    ''' </summary>
    Public Function HIWORD(ByVal dw As Int32) As Int32
        If ((dw And &H80000000) <> 0) Then
            Return dw >> 16
        Else
            Return dw \ &H10000
        End If
    End Function

    ''' <summary>
    ''' Scroll is raised before MyBase.WndProc runs, so handlers see the message before the base
    ''' control processes it.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_VSCROLL
                RaiseEvent Scroll(New ListViewWithScrollEventArgs(HIWORD(CInt(m.WParam))))
            Case Else
        End Select
        MyBase.WndProc(m)
    End Sub

End Class
