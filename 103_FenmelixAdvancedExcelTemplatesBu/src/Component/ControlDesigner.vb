' Designer for the Excel templates button in the layout editor. It hides properties that should
' not be set in the property grid and adds two designer verbs. One verb picks a template file
' through an open-file dialog filtered by the button's layout type. The other picks an AutoNumber
' scheme through frmSelect. Both write the choice onto the button and then raise a
' component-changed notification so the designer records the edit.
Imports Act.Shared.ComponentModel
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports Fenmelix.AlleVo
Imports Act.UI
Imports System.Collections

Namespace Component
Public Class ControlDesigner   'Associated with the control itself:
    Inherits LayoutControlDesigner

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
    End Sub

    ''' <summary>
    ''' Removing these keys before calling the base hides them from the property grid. Removing a
    ''' key that is not present has no effect.
    ''' </summary>
    Protected Overrides Overloads Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        properties.Remove("ImageList")
        properties.Remove("ImageIndex")
        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("DialogResult")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")
        properties.Remove("ListComponent")
        properties.Remove("ImeMode")
        properties.Remove("AutoScroll")
        properties.Remove("AutoScrollMargin")
        properties.Remove("AutoScrollMinSize")
        properties.Remove("DockPadding")
        properties.Remove("ACTAPPL")
        properties.Remove("ThisAddon")
        properties.Remove("Plugin")
        properties.Remove("Name")
        properties.Remove("LayoutType")
        properties.Remove("ContextMenuStrip")
        MyBase.PreFilterProperties(properties)
    End Sub


#Region "   Verb Properties"
    'Create the verb items that open the template and AutoNumber selection dialogs
    Public Overloads Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            ' A new collection is built on every read, so both verbs always appear, in this order.
            Dim VerbCollection As New DesignerVerbCollection
            Dim BrowseVerb As DesignerVerb
            BrowseVerb = New DesignerVerb("Select Template...", AddressOf SelectTemplate)
            VerbCollection.Add(BrowseVerb)
            Dim autoNumberVerb As DesignerVerb
            autoNumberVerb = New DesignerVerb("Select AutoNumber...", AddressOf SelectScheme)
            VerbCollection.Add(autoNumberVerb)

            Return VerbCollection
        End Get
    End Property

#End Region

#Region "Select Template"
    Private Sub SelectTemplate(ByVal sender As Object, ByVal e As EventArgs)

        Dim templateButton As AdvExcelTemplatesButton = CType(Me.Control, AdvExcelTemplatesButton)
        Dim ofd As New OpenFileDialog
        ' The layout type of the control selects the template extension used in the file filter.
        Dim CurrentView As ACTFunctions.TableType = templateButton.LayoutType

        ' The filter shows the table type's name and accepts only that type's extension, looked up
        ' in AdvExcelTemplatesButton.EXTENSIONS by the layout type.
        ofd.Filter = "Excel " & CurrentView.ToString() & " Templates for ACT! " & _
             "(*" & AdvExcelTemplatesButton.EXTENSIONS(CurrentView) & ")|*" & _
             AdvExcelTemplatesButton.EXTENSIONS(CurrentView)
        ' An existing template opens the dialog at its folder with the file preselected. A
        ' template that is set but no longer exists leaves the dialog's defaults. With no
        ' template, the dialog starts in the configured template folder.
        If templateButton.Template <> String.Empty Then
            Dim FI As New System.IO.FileInfo(templateButton.Template)
            If FI.Exists Then
                ofd.InitialDirectory = FI.DirectoryName
                ofd.FileName = FI.Name
            End If
        Else
            ofd.InitialDirectory = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(TEMPLATE_FOLDER)
        End If
        If ofd.ShowDialog = DialogResult.OK Then
            templateButton.Template = ofd.FileName
            ' Tells the designer host that the control changed so the new value is kept.
            ' Cancelling the dialog leaves the button untouched.
            RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If

    End Sub
#End Region

#Region "Select AutoNumber"
    Private Sub SelectScheme(ByVal sender As Object, ByVal e As EventArgs)
        Dim templateButton As AdvExcelTemplatesButton
        templateButton = CType(Me.Control, AdvExcelTemplatesButton)
        ' The current AutoNumber name is passed so the dialog can preselect it. On OK, an empty
        ' string means no scheme.
        Dim f As New frmSelect(templateButton.LayoutType, templateButton.AutoNumber)
        If f.ShowDialog = DialogResult.OK Then
            templateButton.AutoNumber = CType(f.ReturnedValue, String)
            RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
    End Sub

#End Region

End Class
End Namespace
