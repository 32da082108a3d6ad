''' <summary>
''' A command of the host's menus as the command picker lists it: the item's command (its name) and
''' its text without the accelerator ampersand, after its parent menu's where it is a sub-item.
''' </summary>
Public Class clsMenuItem
    Public ReadOnly ACTCommand As String
    Public ReadOnly NameWoutAmpersand As String
    Public ReadOnly Category As String
    Public Parent As String

    Public Sub New(ByVal item As DevComponents.DotNetBar.BaseItem, ByVal category As String)
        ACTCommand = item.Name
        NameWoutAmpersand = item.Text.Replace("&", "")
        Me.Category = category
    End Sub

    ''' <summary>"Write > Letter" for a sub-item, else the text alone.</summary>
    Public ReadOnly Property DisplayName As String
        Get
            Return If(String.IsNullOrEmpty(Parent), NameWoutAmpersand, Parent & " > " & NameWoutAmpersand)
        End Get
    End Property
End Class
