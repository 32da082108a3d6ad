' Designs a field-bound picture control for layouts. When a new instance is dropped, it sets the
' control's height and then runs field selection. It also hides many inherited properties from the
' property grid. Field selection first scans the components in the site's container to infer the
' table type, and asks the user only when that scan returns NotSet. It then passes the type to the
' picture-field picker, whose result is written into the designed control.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.ComponentModel.Core

Imports Fenmelix.AlleVo
Imports Fenmelix.AlleVo.Layouts

Namespace Component
Public Class MyControlDesigner
    Inherits Act.Shared.ComponentModel.LayoutControlDesigner

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)

        ' The height is set before the field dialog opens, so the control has this height even if
        ' the user cancels the picker.
        Me.Control.Height = 21

        SelectField()
    End Sub

    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        ' IDictionary.Remove leaves the dictionary unchanged for a missing key, so names absent
        ' from this control type are harmless.
        properties.Remove("Cursor")
        properties.Remove("Lines")
        properties.Remove("Scrollbars")
        properties.Remove("AcceptsReturn")
        properties.Remove("AllowDrop")
        properties.Remove("CharacterCasing")
        properties.Remove("ContextMenu")
        properties.Remove("Enabled")
        properties.Remove("HideSelection")
        properties.Remove("ImeMode")
        properties.Remove("MaxLength")
        properties.Remove("Multiline")
        properties.Remove("PasswordChar")
        properties.Remove("ReadOnly")
        properties.Remove("WordWrap")
        properties.Remove("Cursor")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")

        properties.Remove("ListComponent")
        properties.Remove("ACTAPPL")

        properties.Remove("AutoCompleteCustomSource")
        properties.Remove("AutoCompleteSource")
        properties.Remove("AutoCompleteMode")


        properties.Remove("BackgroundImage")
        properties.Remove("BackgroundImageLayout")
        properties.Remove("UseWaitCursor")
        properties.Remove("ErrorImage")
        properties.Remove("ImageLocation")
        properties.Remove("InitialImage")
        properties.Remove("WaitOnLoad")

        properties.Remove("ContextMenuStrip")
        ' The base call runs after these removals.
        MyBase.PreFilterProperties(properties)
    End Sub

    Private Sub SelectField()
        Dim tableType As ACTFunctions.TableType = ACTFunctions.TableType.NotSet

        ' This relies on the component already being sited, which holds during
        ' InitializeNewComponent.
        tableType = IdentifyTypeOfLayoutThroughScanning(Component.Site.Container.Components)

        If tableType = ACTFunctions.TableType.NotSet Then
            Dim myDialog As New FormChooseLayoutType
            myDialog.ShowDialog()
            ' Returned is read after the modal dialog closes. The form is disposed explicitly
            ' because ShowDialog does not dispose it.
            tableType = myDialog.Returned
            myDialog.Dispose()
        End If

        Dim myFieldDialog As New FormFields(Act.UI.ActApplication.Instance, tableType, FormFields.FieldTypes.Picture)

        If myFieldDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' This implicit conversion throws if the designed control does not implement
            ' IMutableEntityFieldBoundControl.
            Dim returnedField As IMutableEntityFieldBoundControl = Me.Control
            returnedField.FieldDescriptor = myFieldDialog.ReturnedField
        End If
        myFieldDialog.Dispose()
    End Sub

End Class
End Namespace
