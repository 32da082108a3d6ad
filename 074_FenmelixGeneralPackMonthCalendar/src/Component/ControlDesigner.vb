' Designer attached to MonthCalendar through its Designer attribute. It trims the property grid to
' a short list and adds an "Activity Filter..." verb. The verb opens the same frmSelect dialog
' that ActivityTypesEditor uses, so the activity type can be set from either the verb or the
' property grid. The chosen name is written straight into the control's DefaultActivityType. The
' designer then reports a component change so the host treats the form as modified.
Imports Act.Framework.Activities
Imports Act.UI
Imports Act.Shared.ComponentModel
Imports System.Design
Imports System.ComponentModel.Design

Namespace Component
Public Class ControlDesigner
    Inherits LayoutControlDesigner

    Sub New()

    End Sub

    Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
    End Sub
    ''' <summary>
    ''' Each name is dropped from the dictionary the property grid will show. IDictionary.Remove
    ''' leaves the dictionary unchanged when the key is absent, so names this control lacks, or
    ''' names listed twice, cost nothing. Properties not named here pass through to the grid.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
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

        'Our additions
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

        ' The base filter runs after the removals, so it sees the already trimmed dictionary.
        MyBase.PreFilterProperties(properties)
    End Sub


    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            ' A new collection holding the single verb is built on every read of Verbs. The verb's
            ' handler is SelectFilters.
            Dim myVC As New DesignerVerbCollection
            Dim myDV As New DesignerVerb("Activity Filter...", AddressOf SelectFilters)
            myVC.Add(myDV)
            Return myVC
        End Get
    End Property
    Private Sub SelectFilters(ByVal sender As Object, ByVal e As EventArgs)
        ' The cast holds because this designer is only attached to MonthCalendar. It would throw
        ' for any other control.
        Dim cal As Component.MonthCalendar = CType(Me.Control, Component.MonthCalendar)

        Using frm As New frmSelect(cal)

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' ReturnedValue is only set when OK was accepted with a selected item, so it is a
            ' non-empty type name here.
            cal.DefaultActivityType = frm.ReturnedValue
            ' Without this notification the designer would not see the direct property assignment
            ' as a change, and the new value might not be saved.
            MyBase.RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
        End Using
    End Sub

End Class
End Namespace
