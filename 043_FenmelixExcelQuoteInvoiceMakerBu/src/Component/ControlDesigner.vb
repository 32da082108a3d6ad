' Design-time support for the quote and invoice button: it trims the property grid and adds two
' designer verbs. Select Template browses for an Excel template, with a file filter that depends
' on the table the layout shows. Select AutoNumber opens frmSelect with the button's layout type
' and current scheme. Both verbs write the chosen value onto the button and then raise a component
' change so the designer records the edit. Cancelling either dialog leaves the button untouched.
Namespace Component
Public Class ControlDesigner
    Inherits Act.Shared.ComponentModel.LayoutControlDesigner

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
    End Sub

    ''' <summary>
    ''' Removing these entries before calling the base hides them from the property grid at design
    ''' time. This includes Name and LayoutType, which therefore cannot be edited there.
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

    ''' <summary>
    ''' The two verbs are rebuilt on every read, and each is bound to one of the handlers below.
    ''' </summary>
    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            Dim vStd As System.ComponentModel.Design.DesignerVerb
            Dim vAdv As System.ComponentModel.Design.DesignerVerb
            Dim Vs As New System.ComponentModel.Design.DesignerVerbCollection

            vStd = New System.ComponentModel.Design.DesignerVerb("Select Template...", AddressOf SelectTemplate)
            Vs.Add(vStd)
            vAdv = New System.ComponentModel.Design.DesignerVerb("Select AutoNumber...", AddressOf SelectScheme)
            Vs.Add(vAdv)

            Verbs = Vs
        End Get
    End Property

    Private Sub SelectTemplate(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As ExcelQuoteInvoiceMakerButton = Me.Control
        Dim ofd As New OpenFileDialog
        ' The table comes from the button's view and drives the filter below. A table type that is
        ' not listed leaves the dialog with no filter.
        Dim Table As ACTExpo.ACTFunctions.TableType = ACTExpo.ACTFunctions.GetTableTypeFromView(c.ACTAPPL)

        ' Set nature of files
        Select Case Table
            Case ACTExpo.ACTFunctions.TableType.Companies, ACTExpo.ACTFunctions.TableType.Groups
                ' Companies and groups accept only their own extension, which is looked up per
                ' table in EXTENSIONS.
                ofd.Filter = "Excel " & Table.ToString & " Templates for ACT! (*" & ExcelQuoteInvoiceMakerButton.EXTENSIONS(Table) & ")|*" & ExcelQuoteInvoiceMakerButton.EXTENSIONS(Table)
            Case ACTExpo.ACTFunctions.TableType.Opportunities
                ' An opportunity merges with a template of its contact, company or group.
                ofd.Filter = "Excel Opportunity Templates for ACT!|*.XCT;*.XYT;*.XGT"
            Case ACTExpo.ACTFunctions.TableType.Contacts
                ofd.Filter = "Excel Contact Templates for ACT!|*.XCT;*.XYT;*.XGT"
        End Select

        ' Suggest their current value if possible
        If c.Template <> String.Empty Then
            Dim FileNameInfo As New System.IO.FileInfo(c.Template)
            If FileNameInfo.Exists() Then
                ofd.InitialDirectory = FileNameInfo.DirectoryName
                ofd.FileName = FileNameInfo.Name
            End If
        Else
            ofd.InitialDirectory = modAddon.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(modAddon.TEMPLATE_FOLDER)
        End If

        If ofd.ShowDialog = DialogResult.OK Then
            c.Template = ofd.FileName
            ' Without this notification, the designer would not be told that the template changed.
            MyBase.RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
    End Sub

    Private Sub SelectScheme(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As ExcelQuoteInvoiceMakerButton = Me.Control
        ' This is the same picker the AutoNumber property editor uses. ReturnedValue is a scheme
        ' name, or String.Empty for None.
        Dim frmSct As New frmSelect(c.LayoutType, c.AutoNumber)

        If frmSct.ShowDialog = DialogResult.OK Then
            c.AutoNumber = frmSct.ReturnedValue
            MyBase.RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
        frmSct.Dispose()
    End Sub

End Class
End Namespace
