' Shows one image in a viewer window whose size and position are remembered per Index value under
' the application's registry key. Load reads the saved bounds, defaulting to the image size plus
' 10 pixels and a 100,100 position, and Closed writes them back.
Imports Microsoft.Win32
Public Class frmView
    Dim m_img As System.Drawing.Image
    Dim m_Index As String

    Public Sub New(ByVal img As System.Drawing.Image, ByVal ImgName As String, ByVal Size As System.Drawing.Size, ByVal Index As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Text = ImgName
        Me.Size = Size
        m_img = img
        m_Index = Index
    End Sub

    Private Sub frmView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These registry bounds override the Size passed to the constructor.
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        Me.Width = Key.GetValue("ViewerWidth" & m_Index, m_img.Width + 10)
        Me.Height = Key.GetValue("ViewerHeight" & m_Index, m_img.Height + 10)
        Me.Left = Key.GetValue("ViewerLeft" & m_Index, 100)
        Me.Top = Key.GetValue("ViewerTop" & m_Index, 100)
        Key.Close()

        ScaleImage1.Image = m_img
    End Sub
    Private Sub frmView_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        Key.SetValue("ViewerWidth" & m_Index, Me.Width)
        Key.SetValue("ViewerHeight" & m_Index, Me.Height)
        Key.SetValue("ViewerTop" & m_Index, Me.Top)
        Key.SetValue("ViewerLeft" & m_Index, Me.Left)
        Key.Close()
    End Sub


End Class
