' Ties one contact-links component to its Back, Go and Browse wrappers, and records each
' constructed instance in a shared list. It exposes the component, the three wrappers, a numeric
' index taken from the component's name and the component's contact field descriptor.
Imports Fenmelix.Act.Controls
Imports Fenmelix.ContactLinksButton

Imports Act.Framework.Contacts

Public Class clsContactLinksButton

    Private _clink As CustomComponent.ContactLinksButton

    Private _btnBack As clsBackButton
    Private _btnGo As clsGoButton
    Private _btnBrowse As clsBrowseButton

    Public Shared CLinkButtonsArray As New ArrayList()
    Public Sub New(ByVal clink As CustomComponent.ContactLinksButton)
        ' Must be set before the wrappers are built, because their constructors read CLinkButton
        ' back through this object.
        _clink = clink

        _btnGo = New clsGoButton(Me)

        _btnBrowse = New clsBrowseButton(Me)
        _btnBack = New clsBackButton(Me)

        ' Back starts disabled.
        _btnBack.Button.Enabled = False

        ' Registered only after the wrappers exist, so entries in the shared list are fully set
        ' up.
        CLinkButtonsArray.Add(Me)
    End Sub

    Public ReadOnly Property CLinkButton() As CustomComponent.ContactLinksButton
        Get
            Return _clink
        End Get
    End Property

    Public ReadOnly Property btnBack() As clsBackButton
        Get
            Return _btnBack
        End Get
    End Property
    Public ReadOnly Property btnGo() As clsGoButton
        Get
            Return _btnGo
        End Get
    End Property
    Public ReadOnly Property btnBrowse() As clsBrowseButton
        Get
            Return _btnBrowse
        End Get
    End Property
    Public ReadOnly Property Index() As Integer
        Get
            Return _clink.Name.Replace("New ContactLinksButton", "")
        End Get
    End Property
    Public ReadOnly Property Field() As ContactFieldDescriptor
        Get
            Return _clink.ContactFieldDescriptor
        End Get
    End Property
End Class
