' Acts as the design-time companion for the Notifier control on a layout. When the control is
' first placed, it works out whether the layout is for contacts, companies or groups by scanning
' the designer's components, and asks the user if that fails. It then shows a field picker and
' binds the chosen field through the matching field-bound interface. The ACTFM framework instance
' lives only for that one selection pass. Separately, a fixed set of properties is hidden from the
' property pane.
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports Act.Framework
Imports Act.Shared
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups

Namespace CustomComponent

    Public Class MyControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner

        'Methods
        '------------------------------------------------------------------------------
        Public Overrides Sub OnSetComponentDefaults()
            ' Base defaults are applied first, then the user is taken through field selection as
            ' the component is placed.
            MyBase.OnSetComponentDefaults()
            SelectField()
        End Sub

        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
            ' Override any public properties which must not be browsable in the designer property pane
            properties.Remove("ImageList")
            ' Remove on the dictionary ignores names the control does not expose, so listing extra
            ' names does no harm.
            properties.Remove("ImageIndex")
            properties.Remove("AllowDrop")
            properties.Remove("ContextMenu")
            properties.Remove("DialogResult")
            properties.Remove("Modifiers")
            properties.Remove("CausesValidation")
            properties.Remove("Anchor")
            properties.Remove("Dock")
            properties.Remove("ContactListComponent")
            properties.Remove("CompanyListComponent")
            properties.Remove("GroupListComponent")
            properties.Remove("ImeMode")
            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMargin")
            properties.Remove("AutoScrollMinSize")
            properties.Remove("DockPadding")
            properties.Remove("Image")
            properties.Remove("ForeColor")
            properties.Remove("Font")
            properties.Remove("BackgroundImage")
            properties.Remove("RightToLeft")
            properties.Remove("Locked")

            MyBase.PreFilterProperties(properties)
        End Sub

        Private Sub SelectField()
            Dim frm As FrmFields = Nothing
            Dim frm_Choose As frmChooseLayoutType = Nothing

            'LOAD ACTFM
            ACTFM = New ActFramework
            '------------------------------------------------------------------------------
            Try

            ' Control is the component being designed; it is treated as a Notifier so the layout
            ' type can be stored on it.
            Dim LayoutCTRLD As Notifier = Control

            LayoutCTRLD.LayoutType = GetTypeOfLayout()
            ' Unknown is returned when no recognised picklist control is in the container, so the
            ' user must choose.
            If LayoutCTRLD.LayoutType = LayoutType.Unknown Then
                frm_Choose = New frmChooseLayoutType
                frm_Choose.ShowDialog()
                ' The chooser's value is taken as it is; if it is still Unknown, the Select Case
                ' below matches no branch and no field is bound.
                LayoutCTRLD.LayoutType = frm_Choose.Returned
            End If

            frm = New FrmFields(LayoutCTRLD.LayoutType)

            If sDatabasePath = "" Then
                Initialize_DBData()
            End If
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Select Case LayoutCTRLD.LayoutType
                    Case LayoutType.Contact
                        ' The same Control is viewed through the interface for the layout type, so
                        ' the descriptor lands on that type's property.
                        Dim C_LayoutCTRLD As IContactFieldBoundControl = Control
                        C_LayoutCTRLD.ContactFieldDescriptor = frm.ReturnedField
                    Case LayoutType.Company
                        Dim C_LayoutCTRLD As ICompanyFieldBoundControl = Control
                        C_LayoutCTRLD.CompanyFieldDescriptor = frm.ReturnedField
                    Case LayoutType.Group
                        Dim C_LayoutCTRLD As IGroupFieldBoundControl = Control
                        C_LayoutCTRLD.GroupFieldDescriptor = frm.ReturnedField
                End Select
            End If
            Finally
                If frm_Choose IsNot Nothing Then frm_Choose.Dispose()
                If frm IsNot Nothing Then frm.Dispose()
                ' ACTFM is created before the Try, so this log-off runs whether selection
                ' succeeds, is cancelled or throws.
                ACTFM.LogOff()
                ACTFM = Nothing
            End Try
        End Sub

        Private Function GetTypeOfLayout() As LayoutType
            Dim i As Integer
            Dim x As Object
            ' Components are checked in container order and the first recognised picklist wins.
            ' For example, a container holding only a group picklist control yields Group. Type
            ' names are compared in lower case.
            For i = 0 To Component.Site.Container.Components.Count - 1
                x = (Component.Site.Container.Components(i))
                If x.GetType.ToString.ToLower = "act.ui.picklist.nupicklistcontrol" Then Return LayoutType.Contact
                If x.GetType.ToString.ToLower = "act.ui.picklist.grouppicklistcontrol" Then Return LayoutType.Group
                If x.GetType.ToString.ToLower = "act.ui.picklist.companypicklistcontrol" Then Return LayoutType.Company
            Next
            Return LayoutType.Unknown
        End Function

        Enum LayoutType
            Unknown = 0
            Contact = 1
            Company = 2
            Group = 3
        End Enum

    End Class

End Namespace
