' Sets up an InformationBar when it is first placed on a layout in the designer.
' OnSetComponentDefaults runs the base defaults and then SelectField. SelectField takes the record
' type from the first pick-list control found among the layout's components, and asks for it with
' frmChooseLayoutType when none is found. It then shows FrmFields for that type and binds the
' chosen field through the matching field-bound interface.
Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel

Namespace CustomComponent

    ''' <summary>
    ''' The InformationBar's layout designer: when the bar is dropped on a layout it takes the layout's
    ''' record type (from its pick-list control, else asked) and asks for the field to show.
    ''' </summary>
    Public Class MyControlDesigner
        Inherits LayoutControlDesigner

        ''' <summary>
        ''' Unknown (0) is what GetTypeOfLayout returns when no pick-list control is found, and it
        ''' is what brings up the chooser dialog.
        ''' </summary>
        Public Enum LayoutType
            Unknown = 0
            Contact = 1
            Company = 2
            Group = 3
        End Enum

        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()
            SelectField()
        End Sub

        Private Sub SelectField()
            Dim bar As InformationBar = Control
            bar.LayoutType = GetTypeOfLayout()
            If bar.LayoutType = LayoutType.Unknown Then
                Dim chooser As New frmChooseLayoutType
                chooser.ShowDialog()
                bar.LayoutType = chooser.Returned
                chooser.Dispose()
            End If
            ' The database data is initialized before FrmFields is built whenever sDatabasePath is
            ' still empty.
            If sDatabasePath = "" Then Initialize_DBData()
            Dim fields As New FrmFields(bar.LayoutType)
            If fields.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Only the interface that matches the type is set, so a type still Unknown after
                ' the chooser, or a Cancel in FrmFields, binds no field.
                Select Case bar.LayoutType
                    Case LayoutType.Contact
                        CType(bar, IContactFieldBoundControl).ContactFieldDescriptor = fields.ReturnedField
                    Case LayoutType.Company
                        CType(bar, ICompanyFieldBoundControl).CompanyFieldDescriptor = fields.ReturnedField
                    Case LayoutType.Group
                        CType(bar, IGroupFieldBoundControl).GroupFieldDescriptor = fields.ReturnedField
                End Select
            End If
            fields.Dispose()
        End Sub

        Private Function GetTypeOfLayout() As LayoutType
            For Each c As Object In Component.Site.Container.Components
                ' Type names are compared in lower case, and the first match in the container's
                ' order wins. For example, a layout holding both a contact and a group pick-list
                ' gets whichever of the two is listed first.
                Select Case c.GetType().ToString().ToLower()
                    Case "act.ui.picklist.nupicklistcontrol" : Return LayoutType.Contact
                    Case "act.ui.picklist.grouppicklistcontrol" : Return LayoutType.Group
                    Case "act.ui.picklist.companypicklistcontrol" : Return LayoutType.Company
                End Select
            Next
            Return LayoutType.Unknown
        End Function
    End Class

End Namespace
