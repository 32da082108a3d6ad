''' <summary>
''' The button caption under the name the old General Pack's BrowseButton sets it by (its designer
''' writes "..." on drop); the rest of the control is the pack's BrowseButtonCtl (085's).
''' </summary>
Partial Class BrowseButtonCtl
    Public Property Text_() As String
        Get
            Return Button1.Text
        End Get
        Set(ByVal Value As String)
            Button1.Text = Value
        End Set
    End Property
End Class
