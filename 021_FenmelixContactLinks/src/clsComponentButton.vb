' Wraps the Back, Browse and Go dummy buttons of a contact-links component so that other code can
' subscribe to their clicks through one object per button. Each wrapper keeps the owning
' clsContactLinksButton and reaches its button by casting that object's component to CLinkButtons.
' It then re-raises the button's Click and MouseDown events with itself as sender. A handler can
' therefore get back to the owning clsContactLinksButton and its index from the sender alone. The
' three classes have the same shape and differ only in which dummy button they read.
Imports Fenmelix.Act.Controls
Imports Fenmelix.ContactLinksButton

Imports Act.Framework.Contacts

Public Class clsBackButton
    Private WithEvents _btn As Button

    Private _cl As clsContactLinksButton

    Public Shadows Event Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Shadows Event MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>
    ''' Hooks the handlers once, at construction, so cl must already hold its component; the cast
    ''' here throws InvalidCastException if that component is not a CLinkButtons.
    ''' </summary>
    Public Sub New(ByVal cl As clsContactLinksButton)
        _cl = cl
        AddHandler CType(_cl.CLinkButton, ContactLinksButton.CLinkButtons).btnDummyBack.MouseDown, AddressOf _MouseDown
        AddHandler CType(_cl.CLinkButton, ContactLinksButton.CLinkButtons).btnDummyBack.Click, AddressOf _Click

    End Sub
    ''' <summary>
    ''' Looked up again through the component on every call rather than kept in a field.
    ''' </summary>
    Public ReadOnly Property Button() As Button
        Get
            Return CType(_cl.CLinkButton, ContactLinksButton.CLinkButtons).btnDummyBack
        End Get
    End Property
    Public ReadOnly Property ContactLinksButton() As clsContactLinksButton
        Get
            Return _cl
        End Get
    End Property

    ''' <summary>
    ''' Strips the fixed prefix from the component's Name and lets VB convert the remainder to
    ''' Integer, so "New ContactLinksButton3" gives 3; a remainder that is not a number makes the
    ''' conversion throw.
    ''' </summary>
    Public ReadOnly Property Index() As Integer
        Get
            Return _cl.CLinkButton.Name.Replace("New ContactLinksButton", "")
        End Get
    End Property

    ''' <summary>
    ''' Re-raises with Me as sender so subscribers receive the wrapper rather than the raw button;
    ''' the event args pass through unchanged.
    ''' </summary>
    Private Sub _MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseDown(Me, e)
    End Sub

    Private Sub _Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Click(Me, e)
    End Sub
End Class
Public Class clsBrowseButton
    Private WithEvents _btn As Button
    Private _cl As clsContactLinksButton

    Public Shadows Event Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Shadows Event MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>
    ''' Same wiring as the Back wrapper, but on btnDummyBrowse.
    ''' </summary>
    Public Sub New(ByVal cl As clsContactLinksButton)
        _cl = cl
        AddHandler CType(_cl.CLinkButton, ContactLinksButton.CLinkButtons).btnDummyBrowse.MouseDown, AddressOf _MouseDown
        AddHandler CType(_cl.CLinkButton, ContactLinksButton.CLinkButtons).btnDummyBrowse.Click, AddressOf _Click

    End Sub
    ''' <summary>
    ''' Return bouton Browse.
    ''' </summary>
    Public ReadOnly Property Button() As Button
        Get
            Return CType(_cl.CLinkButton, ContactLinksButton.CLinkButtons).btnDummyBrowse

        End Get
    End Property

    ''' <summary>
    ''' Return byref ContactLinksButton.
    ''' </summary>
    Public ReadOnly Property ContactLinksButton() As clsContactLinksButton
        Get
            Return _cl
        End Get
    End Property

    ''' <summary>
    ''' Return index ContactLinksButton.
    ''' </summary>
    Public ReadOnly Property Index() As Integer
        Get
            Return _cl.CLinkButton.Name.Replace("New ContactLinksButton", "")
        End Get
    End Property
    ''' <summary>
    ''' Forwarded the same way as in the Back wrapper, with the wrapper as sender.
    ''' </summary>
    Private Sub _MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseDown(Me, e)
    End Sub

    Private Sub _Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Click(Me, e)
    End Sub
End Class
Public Class clsGoButton
    Private WithEvents _btn As Button
    Private _cl As clsContactLinksButton

    Public Shadows Event Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Shadows Event MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>
    ''' Same wiring again, this time on btnDummyGo.
    ''' </summary>
    Public Sub New(ByVal cl As clsContactLinksButton)
        _cl = cl
        AddHandler CType(_cl.CLinkButton, ContactLinksButton.CLinkButtons).btnDummyGo.MouseDown, AddressOf _MouseDown
        AddHandler CType(_cl.CLinkButton, ContactLinksButton.CLinkButtons).btnDummyGo.Click, AddressOf _Click

    End Sub
    Public ReadOnly Property Button() As Button
        Get
            Return CType(_cl.CLinkButton, ContactLinksButton.CLinkButtons).btnDummyGo
        End Get
    End Property
    ''' <summary>
    ''' Retuer byref ContactLinksButton.
    ''' </summary>
    Public ReadOnly Property ContactLinksButton() As clsContactLinksButton
        Get
            Return _cl
        End Get
    End Property
    ''' <summary>
    ''' Retourne index ContactLinksButton.
    ''' </summary>
    Public ReadOnly Property Index() As Integer
        Get
            Return _cl.CLinkButton.Name.Replace("New ContactLinksButton", "")
        End Get
    End Property
    Private Sub _MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseDown(Me, e)
    End Sub

    Private Sub _Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Click(Me, e)
    End Sub

End Class
