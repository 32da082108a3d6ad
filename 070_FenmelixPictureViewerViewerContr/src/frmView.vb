' Shows one image in its own window and remembers that window's size and position per user in the
' registry. Geometry values are stored under names suffixed with the index, so each index keeps
' its own layout. Values are read on Load and written back on Closed.
Imports Microsoft.Win32
Public Class frmView
    Private m_img As Image
    Private m_Index As String
    Private Key As RegistryKey
    Public Sub New(ByVal img As Image, ByVal ImgName As String, ByVal Size As Size, ByVal Index As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Text = ImgName
        ' A size is applied only when one side exceeds 300. For example, 250x200 keeps the form's
        ' own size, while 400x200 is used.
        If Size.Width > 300 OrElse Size.Height > 300 Then
            Me.Size = Size
        End If
        Me.m_img = img
        m_Index = Index
    End Sub

    Private Sub frmView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim w, h, l, t As Integer
        Key = Registry.CurrentUser.CreateSubKey(ThisAddon.RegistryKey & "\Application")
        ' Stored or default geometry is applied only when the index is empty or no unsuffixed
        ' ViewerWidth is stored. Without a stored value, the window is the image size plus 10 and
        ' is placed at 100,100.
        If m_Index = "" OrElse Key.GetValue("ViewerWidth", 0) = 0 Then
            w = CInt(Key.GetValue("ViewerWidth" & m_Index, m_img.Width + 10))
            Me.Width = w
            h = CInt(Key.GetValue("ViewerHeight" & m_Index, m_img.Height + 10))
            Me.Height = h
            l = CInt(Key.GetValue("ViewerLeft" & m_Index, 100))
            Me.Left = l
            t = CInt(Key.GetValue("ViewerTop" & m_Index, 100))
            Me.Top = t
        End If
        Key.Close()

        ScaleImage1.DisplayedImage = m_img
    End Sub

    Private Sub frmView_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        'we save the size of the window so we can
        'recover it the next time
        Key = Registry.CurrentUser.CreateSubKey(ThisAddon.RegistryKey & "\Application")
        ' CreateSubKey above opens the key or creates it if missing, so the values can be written
        ' on first use.
        Key.SetValue("ViewerWidth" & m_Index, Me.Width)
        Key.SetValue("ViewerHeight" & m_Index, Me.Height)
        Key.SetValue("ViewerTop" & m_Index, Me.Top)
        Key.SetValue("ViewerLeft" & m_Index, Me.Left)
        Key.Close()
    End Sub

End Class
