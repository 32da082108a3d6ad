' Customizes the design-time behaviour of the document list control. It hides a fixed set of
' inherited properties from the property grid and replaces the designer's command list with a
' single "Select Templates..." verb. Invoking that verb opens the selection dialog on the control
' being designed. On OK it writes the chosen templates back to the control and raises a change
' notification so the designer host learns of the edit.
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Collections

Namespace Component
    Public Class ControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner

        ''' <summary>
        ''' Only forwards to the base class, so new instances get the base defaults unchanged.
        ''' </summary>
        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)

            MyBase.InitializeNewComponent(defaultValues)
        End Sub

        ''' <summary>
        ''' Entries are removed before the base filter runs, so the grid never lists them.
        ''' IDictionary.Remove leaves the dictionary unchanged for a missing key, so names this
        ''' control does not have are harmless.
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
            ' Both the parenthesized grid entry here and the plain "DataBindings" name further
            ' down are removed.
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
            properties.Remove("AutoEllipsis")
            properties.Remove("UseMnemonic")
            properties.Remove("UseCompatibleTextRendering")
            properties.Remove("UseVisualStyleBackColor")
            properties.Remove("ImageKey")

            ' Base filtering runs on the already reduced dictionary.
            MyBase.PreFilterProperties(properties)
        End Sub

        ''' <summary>
        ''' A new collection holding only this verb is built on each read, so no base verbs appear
        ''' in the command list.
        ''' </summary>
        Public Overrides ReadOnly Property Verbs() As Design.DesignerVerbCollection
            Get
                Dim v As New DesignerVerbCollection
                Dim verb As New DesignerVerb("Select Templates...", AddressOf SelectScheme)

                v.Add(verb)

                Return v
            End Get
        End Property

        Private Sub SelectScheme(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Assumes the designed control is a GenerateDocumentList; any other control type fails
            ' this conversion.
            Dim Ctrl As GenerateDocumentList = Control

            With New Component.frmSelect(Ctrl)
                ' Templates are replaced only on OK; cancelling leaves the control as it was.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Ctrl.Templates = .ReturnedValues
                    ' Passing Nothing for the member and both values reports a general change on
                    ' the component.
                    MyBase.RaiseComponentChanged(Nothing, Nothing, Nothing)
                End If
            End With
        End Sub

    End Class

End Namespace
