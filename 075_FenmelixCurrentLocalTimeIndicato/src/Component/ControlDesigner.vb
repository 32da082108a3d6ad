' Gives the current-local-time indicator its Windows Forms design-time behaviour. When a new
' indicator is dropped on a layout, its TableType is set from a scan of every component in the
' designer's container. Many inherited properties are trimmed from the property grid. A single
' verb opens a dialog, seeded with the indicator and that TableType, whose OK result sets up to
' three reference field names.
Imports System.Windows.Forms.Design
Imports Fenmelix.AlleVo

Namespace Component
    Public Class ControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner

        ''' <summary>
        ''' Runs once when the control is first created on the design surface, after the base setup,
        ''' so Me.Control and the site's container are available; the TableType chosen here is later
        ''' handed to the reference-field dialog.
        ''' </summary>
        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
            MyBase.InitializeNewComponent(defaultValues)
            CType(Me.Control, Component.CurrentLocalTimeIndicator).TableType = Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components)
        End Sub


        ''' <summary>
        ''' Deletes these descriptors before the base class filters. A name absent from the
        ''' dictionary leaves it unchanged, so the list may name properties the control lacks.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(properties As System.Collections.IDictionary)
            properties.Remove("ImageList")
            properties.Remove("ImageIndex")
            properties.Remove("AllowDrop")
            properties.Remove("ContextMenu")
            properties.Remove("DialogResult")
            properties.Remove("Modifiers")
            properties.Remove("CausesValidation")
            properties.Remove("Anchor")
            properties.Remove("Dock")
            properties.Remove("Messenger")
            properties.Remove("ValueMember")
            properties.Remove("DisplayMember")
            properties.Remove("DataSource")
            properties.Remove("ListComponent")
            properties.Remove("ACTAPPL")
            properties.Remove("FormattingEnabled")
            properties.Remove("FormatString")
            properties.Remove("ContextMenuStrip")
            properties.Remove("(DataBindings)")
            properties.Remove("BackgroundImage")
            properties.Remove("BackgroundImageLayout")
            properties.Remove("Cursor")
            properties.Remove("Lines")
            properties.Remove("ScrollBars")
            properties.Remove("AcceptsReturn")
            properties.Remove("AcceptsTab")
            properties.Remove("Enabled")
            properties.Remove("HideSelection")
            properties.Remove("ImeMode")
            properties.Remove("MultiLine")
            properties.Remove("PasswordChar")
            properties.Remove("ReadOnly")
            properties.Remove("ShortcutsEnabled")
            properties.Remove("UseSystemPasswordChar")
            properties.Remove("WordWrap")
            properties.Remove("AutoCompleteCustomSource")
            properties.Remove("AutoCompleteMode")
            properties.Remove("AutoCompleteSource")
            properties.Remove("Locked")
            MyBase.PreFilterProperties(properties)
        End Sub

        ''' <summary>
        ''' Builds a fresh collection on every read, holding just the one verb that calls
        ''' SelectRefFields.
        ''' </summary>
        Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
            Get
                Dim colTemp As New System.ComponentModel.Design.DesignerVerbCollection
                Dim ChgComponents As New System.ComponentModel.Design.DesignerVerb("Select Reference Fields...", AddressOf SelectRefFields)
                colTemp.Add(ChgComponents)
                Return colTemp
            End Get
        End Property

        Private Sub SelectRefFields(ByVal sender As Object, ByVal e As EventArgs)
            Dim clt As Component.CurrentLocalTimeIndicator = DirectCast(Me.Control, Component.CurrentLocalTimeIndicator)
            Using dlg As New frmSelectRefFields(clt, clt.TableType)
                ' Only OK writes back; any other result leaves all three reference field names as
                ' they were.
                Select Case dlg.ShowDialog
                    Case Windows.Forms.DialogResult.OK
                        clt.FirstReferenceFieldName = dlg.ReturnedRefField1.Name
                        ' The second and third fields are optional: when the dialog returns none,
                        ' the stored name is set to an empty string, so an earlier choice is
                        ' cleared.
                        If dlg.ReturnedRefField2 IsNot Nothing Then clt.SecondReferenceFieldName = dlg.ReturnedRefField2.Name Else clt.SecondReferenceFieldName = ""
                        If dlg.ReturnedRefField3 IsNot Nothing Then clt.ThirdReferenceFieldName = dlg.ReturnedRefField3.Name Else clt.ThirdReferenceFieldName = ""
                End Select
            End Using
        End Sub

    End Class
End Namespace
