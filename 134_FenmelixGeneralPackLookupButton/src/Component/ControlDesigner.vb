' Provides design-time behaviour for LookupButton on a layout. A newly dropped button gets a
' caption and a height, and most inherited properties are hidden from the property grid. A single
' designer verb opens a field picker. The picked field is written back onto the button, either as
' a descriptor or, for the contact company name field, only as a name, and Button_Click later uses
' that to open the lookup at run time.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Lookups
Imports Act.Framework.MutableEntities
Imports Fenmelix.AlleVo

Namespace Component
    Public Class ControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner


        ''' <summary>
        ''' Runs once when the button is first placed. The base call comes first, so Control already
        ''' refers to the new LookupButton when the cast and the defaults are applied.
        ''' </summary>
        Public Overrides Sub InitializeNewComponent(defaultValues As IDictionary)
            MyBase.InitializeNewComponent(defaultValues)
            Dim InsControl As LookupButton
            InsControl = CType(Control, LookupButton)
            InsControl.Text = "Lookup..."
            InsControl.Height = 21
        End Sub
        ''' <summary>
        ''' Strips inherited button, text box and layout properties from the set the designer
        ''' exposes, before the base filter runs. Remove leaves an IDictionary unchanged when a key
        ''' is absent, so the list can name properties this control does not have.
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
            properties.Remove("AutoCompleteMode")
            properties.Remove("AutoCompleteSource")
            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMargin")
            properties.Remove("AutoScrollMinSize")
            properties.Remove("AutoSize")
            properties.Remove("AutoSizeMode")
            properties.Remove("Padding")
            properties.Remove("AutoValidate")
            properties.Remove("UseWaitCursor")
            MyBase.PreFilterProperties(properties)
        End Sub

        ''' <summary>
        ''' Builds a fresh collection on each read. It holds one verb, whose action is PickField.
        ''' </summary>
        Public Overrides ReadOnly Property Verbs() As Global.System.ComponentModel.Design.DesignerVerbCollection
            Get
                Dim col As New DesignerVerbCollection()
                Dim verb_configureforms As New DesignerVerb("Select Lookup Field...", AddressOf PickField)
                col.Add(verb_configureforms)
                Return col
            End Get
        End Property
        Private Sub PickField(sender As Object, e As EventArgs)
            Dim InsControl As LookupButton
            InsControl = CType(Control, LookupButton)
            ' The picker is seeded with the button's current field, or Nothing if none is set. The
            ' layout type is found by scanning every component in the designer's container.
            Dim ffield As New frmSelectField(CType(InsControl.FieldDescriptor, DBFieldDescriptor), Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components))
            If ffield.ShowDialog() = DialogResult.OK Then
                ' The company name field is kept only by name and the descriptor is cleared, so at
                ' run time Button_Click resolves it through GetContactFieldDescriptor. Any other
                ' choice is stored as a descriptor and FieldDescriptorName is left as it was. That
                ' leftover name has no effect, because a set FieldDescriptor takes precedence on
                ' click.
                If ffield.ReturnedField.Name = "TBL_CONTACT.COMPANYNAME" Then
                    InsControl.FieldDescriptorName = ffield.ReturnedField.Name
                    InsControl.FieldDescriptor = Nothing
                Else
                    InsControl.FieldDescriptor = CType(ffield.ReturnedField, MutableEntityFieldDescriptor)
                End If
            End If
        End Sub
        Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

    End Class
End Namespace
