Imports Act.UI
Imports Act.Shared.ComponentModel
Imports Act.Framework.ComponentModel
Imports ActWin = Act.UI.ActApplication
Imports Fenmelix.GeneralPack.IDField.modAddon

Namespace Component
Public Class MyControlDesigner : Inherits LayoutControlDesigner

#Region " Public methods "

    'Initialize properties 
    Private curTable As Fenmelix.ACTExpo.ACTFunctions.TableType
    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)

        If SelectField() = True Then 'Field was selected
            Dim MyControl As IMutableEntityFieldBoundControl = Me.Control
            If MyControl IsNot Nothing Then
                'Set the default text as the name of the field
                Me.Control.Text = MyControl.FieldDescriptor.DisplayName
            End If
        End If
    End Sub

    'Change properties
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        properties.Remove("Cursor")
        properties.Remove("Lines")
        properties.Remove("ScrollBars")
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
        properties.Remove("Tag")
        properties.Remove("ListComponent")
        properties.Remove("ACTAPPL")
        properties.Remove("AutoCompleteCustomSource")
        properties.Remove("AutoCompleteSource")
        properties.Remove("AutoCompleteMode")
        properties.Remove("RightToLeft")
        properties.Remove("ScrollBars")
        properties.Remove("UseWaitCursor")
        properties.Remove("AcceptTabs")
        properties.Remove("ContextMenuStrip")
        properties.Remove("ShortcutsEnabled")
        properties.Remove("UseSystemPasswordChar")
        properties.Remove("DataBindings")
        properties.Remove("MinimumSize")
        properties.Remove("MaximumSize")
        properties.Remove("Margin")

        MyBase.PreFilterProperties(properties)
    End Sub

#End Region

#Region " PrivateMethods "
    Private Function SelectField() As Boolean
        Intialize()
        Dim dialog As New Fenmelix.AlleVo.FormFields(ActWin.Instance, curTable, Fenmelix.AlleVo.FormFields.FieldTypes.None, "Select the ID field", "Please select the field to store the ID of the record:", 36)

        Dim returnedByDialog As DialogResult = dialog.ShowDialog
        If returnedByDialog = DialogResult.OK Then
            Dim MyControls As IMutableEntityFieldBoundControl = Me.Control
            MyControls.FieldDescriptor = dialog.ReturnedField
        Else
            Return False
        End If
        Return True
    End Function

    Private Sub Intialize()
        curTable = Fenmelix.AlleVo.Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components)
        If curTable = Fenmelix.ACTExpo.ACTFunctions.TableType.none Then 'Not found
            Dim dialog As New Fenmelix.ACTExpo.FormChooseLayoutType
            dialog.ShowDialog()
            curTable = dialog.Returned
        End If
    End Sub

#End Region

End Class

End Namespace
