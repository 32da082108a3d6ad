Imports Microsoft.Win32
''' <summary>
''' Window that shows one image. Its size and position are stored in the registry under names that
''' end with m_Index.
''' </summary>
Public Class frmView
    Inherits System.Windows.Forms.Form
    Private m_img As Image, m_Index As String
    Public Sub New(ByVal img As Image, ByVal ImgName As String, ByVal Size As Size, ByVal Index As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Text = ImgName
        ' The passed size is used only when either side is over 300. Otherwise the designer size
        ' stays.
        If Size.Width > 300 OrElse Size.Height > 300 Then
            Me.Size = Size
        End If
        m_img = img
        m_Index = Index
    End Sub

    Private Sub frmView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        ' Stored geometry is applied to a viewer without an index, and to others only while the
        ' plain ViewerWidth value is absent or 0. The default size is the image plus 10 pixels, so
        ' a 640x480 image opens at 650x490, at 100,100.
        If m_Index = "" OrElse Key.GetValue("ViewerWidth", 0) = 0 Then
            Me.Width = CInt(Key.GetValue("ViewerWidth" & m_Index, m_img.Width + 10))
            Me.Height = CInt(Key.GetValue("ViewerHeight" & m_Index, m_img.Height + 10))
            Me.Left = CInt(Key.GetValue("ViewerLeft" & m_Index, 100))
            Me.Top = CInt(Key.GetValue("ViewerTop" & m_Index, 100))
        End If
        Key.Close()
        Me.ScaleImage1.a = m_img
    End Sub

    ''' <summary>
    ''' Runs on every close and creates the key if needed, so the next viewer with the same index
    ''' opens where this one was.
    ''' </summary>
    Private Sub frmView_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        Key.SetValue("ViewerWidth" & m_Index, Me.Width)
        Key.SetValue("ViewerHeight" & m_Index, Me.Height)
        Key.SetValue("ViewerTop" & m_Index, Me.Top)
        Key.SetValue("ViewerLeft" & m_Index, Me.Left)
        Key.Close()
    End Sub

End Class
