' Link label that shows a rotating list of messages fetched over HTTP while it is being
' constructed. GetMessages reads a downloaded text file line by line into ExpoLink entries, and
' the constructor shows the first entry. When there are two or more entries, a ten-second timer
' advances CurrentMessageIndex and wraps back to zero. A click opens the current entry's URL if it
' is an absolute http or https address, and a fixed fallback address otherwise. The download
' blocks the constructing thread, and a failure before any line is read leaves the default caption
' in place.
Namespace ACTExpo.Controls
Public Class RemoteLinkedLabel
    Inherits LinkLabel

    Private Class ExpoLink
        Public Property Text As String
        Public Property URL As String
            Get
                ' An empty or Nothing URL yields a fixed fallback address. In VB, Nothing compares
                ' equal to String.Empty, so lines without a separator get the fallback too.
                If _URL = String.Empty Then
                    Return "http://www.fenmelix.com"
                End If
                Return _URL
            End Get
            Set(value As String)
                _URL = value
            End Set
        End Property
        Private _URL As String
        Sub New(ByVal Text As String, ByVal URL As String)
            Me.Text = Text
            Me.URL = URL
        End Sub
    End Class

    Private Messages As List(Of ExpoLink)

    Sub New()
        MyBase.New()
        InitializeComponent()

        Me.Font = New Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Free add-on by Fenmelix"

        Messages = GetMessages()
        If Messages.Count > 0 Then
            Me.Text = Messages.Item(0).Text
            Me.CurrentMessageIndex = 0
            Me.Refresh()
        End If

        If Me.Messages.Count > 1 Then
            Dim tmr As New Timer
            tmr.Interval = 10000
            tmr.Enabled = True
            AddHandler tmr.Tick, AddressOf tmr_tick
            ' The timer is disposed together with the label, so it stops ticking once the label is
            ' gone.
            AddHandler Me.Disposed, Sub(s As Object, ev As EventArgs) tmr.Dispose()
        End If
    End Sub

    Private Property CurrentMessageIndex As Integer
    Private Function GetMessages() As List(Of ExpoLink)
        Dim ac As New List(Of ExpoLink)

        Dim wc As New System.Net.WebClient
        Dim buffer As New System.IO.MemoryStream
        Dim bytes As Byte()
        Try
            bytes = wc.DownloadData("http://www.fenmelix.com/messages.txt")
            wc.Dispose()

            buffer.Write(bytes, 0, bytes.Length)
            buffer.Position = 0

            Dim sr As New System.IO.StreamReader(buffer)
            Dim cr As String = sr.ReadLine
            Do Until cr Is Nothing
                If cr.Contains("|") Then
                    ' Only the first two fields are kept, and text after a second "|" is dropped.
                    ' For "Hello | x" the entry gets text "Hello" and URL "x", while "Hello|"
                    ' gives an empty URL and so the fallback.
                    Dim com() As String = Split(cr, "|")
                    ac.Add(New ExpoLink(Trim(com(0)), Trim(com(1))))
                Else
                    ac.Add(New ExpoLink(Trim(cr), Nothing))
                End If
                cr = sr.ReadLine
            Loop
        Catch ex As Exception
        End Try
        ' Entries read before a failure are kept, because ac is filled as each line is read.
        Return ac
    End Function


    Private Sub tmr_tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' With three messages the index goes 0, 1, 2, then back to 0.
        If Me.CurrentMessageIndex < Me.Messages.Count - 1 Then
            Me.Text = Messages.Item(Me.CurrentMessageIndex + 1).Text
            Me.CurrentMessageIndex += 1
        Else
            'rotate to start of list
            Me.Text = Messages.Item(0).Text
            Me.CurrentMessageIndex = 0
        End If
    End Sub

    Private Sub RemoteLinkedLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        Try
            If Me.Messages.Count > Me.CurrentMessageIndex Then
                If Not Me.Messages.Item(Me.CurrentMessageIndex) Is Nothing Then
                    Dim target As Uri = Nothing
                    ' Relative paths and non-web schemes such as file are not opened; they fall
                    ' through to the fallback address.
                    If Uri.TryCreate(Me.Messages.Item(Me.CurrentMessageIndex).URL, UriKind.Absolute, target) AndAlso _
                       (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                        System.Diagnostics.Process.Start(target.AbsoluteUri)
                    Else
                        System.Diagnostics.Process.Start("http://www.fenmelix.com")
                    End If
                End If
            End If
        Catch ex As Exception
            Try
                System.Diagnostics.Process.Start("http://www.fenmelix.com")
            Catch
            End Try
        End Try
    End Sub
End Class
End Namespace
