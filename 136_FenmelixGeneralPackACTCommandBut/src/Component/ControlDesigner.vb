' Design-time helper for ACTCommandButton that trims the Properties grid to the settings that
' matter for a command button. It also adds a designer verb that opens frmSelect. When the dialog
' is confirmed, frmSelect has already written the command onto the control, and the designer then
' raises a component change so the layout records the edit.
Imports Act.Shared.ComponentModel
Imports System.ComponentModel.Design


Namespace Component
    Public Class ControlDesigner : Inherits LayoutControlDesigner

        Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
            MyBase.InitializeNewComponent(defaultValues)

        End Sub

        ''' <summary>
        ''' Each listed name is removed before the base class filters, so these inherited properties
        ''' never reach the Properties grid. Names the control does not have, such as the TextBox
        ''' ones, are absent keys, and Remove leaves the dictionary unchanged for them.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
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

            'TextBox
            properties.Remove("AcceptsReturn")
            properties.Remove("ScrollBars")
            properties.Remove("Lines")
            properties.Remove("RightToLeft")
            properties.Remove("AcceptsTab")
            properties.Remove("Enabled")
            properties.Remove("HideSelection")
            properties.Remove("ImeMode")
            properties.Remove("MaxLength")
            properties.Remove("Multiline")
            properties.Remove("PasswordChar")
            properties.Remove("ReadOnly")
            properties.Remove("ShortcutsEnabled")
            properties.Remove("UseSystemPasswordChar")
            properties.Remove("Visible")
            properties.Remove("WordWrap")

            properties.Remove("DataBindings")
            properties.Remove("Tag")

            properties.Remove("MinimumSize")
            properties.Remove("MaximumSize")
            properties.Remove("Margin")
            properties.Remove("AutoCompleteCustomSource")


            MyBase.PreFilterProperties(properties)
        End Sub

        ''' <summary>
        ''' A new collection holding the single verb is built on every read, so the verb is always
        ''' present and bound to this designer instance.
        ''' </summary>
        Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
            Get
                Dim verbCollection As New DesignerVerbCollection


                Dim sVerb As New DesignerVerb("Select ACT! Command", AddressOf SelectCommand)

                verbCollection.Add(sVerb)


                Return verbCollection
            End Get
        End Property

        ''' <summary>
        ''' Only an OK result raises ComponentChanged with null member and values, which marks the
        ''' designed component as modified; Cancel leaves the layout untouched. The dialog is
        ''' disposed on both paths.
        ''' </summary>
        Private Sub SelectCommand(ByVal sender As Object, ByVal e As EventArgs)
            Dim frm As New frmSelect(Me.Control)

            If frm.ShowDialog = DialogResult.OK Then
                RaiseComponentChanged(Nothing, Nothing, Nothing)
            End If
            frm.Dispose()

        End Sub

    End Class
End Namespace
