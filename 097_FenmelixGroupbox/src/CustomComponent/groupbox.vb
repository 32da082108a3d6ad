Imports Act.Shared.ComponentModel

Namespace CustomComponent
Public Class MyControlDesigner
    Inherits System.Windows.Forms.Design.ParentControlDesigner

    Public Overrides Sub OnSetComponentDefaults()
        MyBase.OnSetComponentDefaults()
    End Sub

    ''' <summary>
    ''' Hides these properties from the layout designer's property grid; removing a name that is
    ''' absent leaves the dictionary unchanged.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As IDictionary)
        properties.Remove("ImeMode") 'n'apparait plus dans la grille des propriétés.
        properties.Remove("ContextMenu") 'n'apparait plus dans la grille des propriétés.
        properties.Remove("Modifiers") 'n'apparait plus dans la grille des propriétés.
        properties.Remove("CausesValidation") 'n'apparait plus dans la grille des propriétés.
        properties.Remove("Anchor") 'n'apparait plus dans la grille des propriétés.
        properties.Remove("Dock") 'n'apparait plus dans la grille des propriétés.

        ' Called after the removals, so the base filter receives the reduced property set.
        MyBase.PreFilterProperties(properties)
    End Sub

End Class

<LayoutToolboxItemFriendlyName()> _
<System.ComponentModel.Designer(GetType(MyControlDesigner))> _
<CustomControlAttribute(True)> _
<System.ComponentModel.ToolboxItemFilter("Standard")> _
Public Class Groupbox
    Inherits System.Windows.Forms.GroupBox

    ''' <summary>
    ''' retourne le nom du contrôle à afficher dans le form de choix de la barre layout
    ''' </summary>
    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            ' Shared, so the toolbox label can be read without creating a control.
            Return "GroupBox"
        End Get
    End Property

#Region " Version "
    '=================================================================================
    '================== Version définie avec le projet dans VS.Net ===================
    '=================================================================================
    Public ReadOnly Property version() As String
        Get
            ' Every instance reports the same module-wide version constant.
            Return cVersion
        End Get
    End Property
#End Region
End Class
End Namespace
