Partial Public Class ListViewEx

#Region "Constructor(s), Destructor(s)"

  Public Sub New()
    MyBase.New()

    '-- Allows Column Resize by default
    mblnAllowColumnResize = True
  End Sub

#End Region

#Region "Event Handler(s)"

  Event ColumnsResized(ByVal sender As Object)
  Event Scroll(ByVal sender As Object, ByVal Direction As ScrollDirection)

#End Region

#Region "Public Method(s)"

  ''' <summary>
  ''' Calls the base first so the list view handles the message normally. If the base throws, the
  ''' exception is passed on and no events are raised for that message.
  ''' </summary>
  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    Dim udtHeaderInfo As NMHDR

    Try
      MyBase.WndProc(m)
    Catch e As Exception
      Throw
    End Try

    Select Case m.Msg
      Case WindowMessages.WM_HSCROLL
        OnScroll(ScrollDirection.Horizontal)
      Case WindowMessages.WM_VSCROLL
        OnScroll(ScrollDirection.Vertical)
      Case WindowMessages.WM_NOTIFY
        udtHeaderInfo = CType(m.GetLParam(GetType(NMHDR)), NMHDR)
        Select Case udtHeaderInfo.code
          '-- Header begin resizing
          Case HeaderNotifications.HDN_BEGINTRACK
            ' A non-zero result on HDN_BEGINTRACK stops the header from starting a divider drag.
            If Not mblnAllowColumnResize Then
              m.Result = New IntPtr(1)
            End If

          '-- Header item changed
          Case HeaderNotifications.HDN_ITEMCHANGING

            ' A non-zero result on HDN_ITEMCHANGING rejects the change. Otherwise ColumnsResized
            ' is raised before the change takes effect, and it can be raised many times during one
            ' drag.
            Select Case mblnAllowColumnResize
              '-- Column resizing not allowed, set result
              Case False
                m.Result = New IntPtr(1)
              Case True
                '-- Column resizing complete
                OnColumnHeaderResized()
            End Select
          Case Else
        End Select
    End Select

  End Sub

#End Region

#Region "Protected Method(s)"

  Protected Overridable Sub OnColumnHeaderResized()
    RaiseEvent ColumnsResized(Me)
  End Sub

  Protected Overridable Sub OnScroll(ByVal Direction As ScrollDirection)
    RaiseEvent Scroll(Me, Direction)
  End Sub

#End Region

#Region "Property"

  '-- Allow Column resize property
  Public Property AllowColumnResize() As Boolean
    Get
      Return mblnAllowColumnResize
    End Get

    Set(ByVal Value As Boolean)
      mblnAllowColumnResize = Value
    End Set
  End Property

#End Region

#Region "Protected Variable(s)"

  '*** Protected
  Protected mblnAllowColumnResize As Boolean

#End Region

End Class
