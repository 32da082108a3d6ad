' Design-time support for the CopyDataBetweenRecords list control. When the control is first
' placed on a layout, it gets two default columns, is set up for the layout's record type and is
' bound to a field the user picks. Three designer verbs then let the user choose where records
' come from, map source fields to target fields, and pick the field shown in the second column.
' Each step shows a modal dialog and writes the dialog's result back into the control's properties
' only on OK, so cancelling leaves the control as it was. SourceType can chain straight into
' FieldMapping, and after a source is accepted it resets the second column through
' AutoSelectSecondField.
Imports System.ComponentModel.Design
Imports Act.UI
Imports Act.Framework.ComponentModel
Imports Act.Framework.MutableEntities


Namespace Component

    ''' <summary>
    ''' The methods that change settings cast Control to CopyDataBetweenRecords, so this designer
    ''' expects to be attached to that control type.
    ''' </summary>
    Public Class ControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner

        Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

        ''' <summary>
        ''' The designer host calls this when a new instance is created, not when a saved layout is
        ''' reloaded, so the default columns and the field prompt apply only to newly placed
        ''' controls.
        ''' </summary>
        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
            MyBase.InitializeNewComponent(defaultValues)
            Dim ctl As CopyDataBetweenRecords = Control

            ' Columns are seeded only when there are none, so a control that already has columns
            ' keeps them.
            If ctl.Columns.Count = 0 Then
                ctl.Columns.Add("Name")
                ctl.Columns.Add("")
                ' Each column gets half the control's width less 11. The division yields a Double
                ' that is converted back on assignment, so a 200-wide control gets two columns 89
                ' wide.
                ctl.Columns.Item(0).Width = ctl.Width / 2 - 11
                ctl.Columns.Item(1).Width = ctl.Width / 2 - 11

                ' The same widths are also stored in the control's own width properties, alongside
                ' the column headers.
                ctl.WidthOfFirstColumn = ctl.Columns.Item(0).Width
                ctl.WidthOfSecondColumn = ctl.Columns.Item(1).Width
            End If

            ' This runs after the columns exist and opens dialogs, so placing a new control always
            ' prompts for its bound field.
            SelectField()
        End Sub

        ''' <summary>
        ''' Hides the inherited list-view, text-box and layout properties from the Properties window
        ''' by removing their descriptors before the base filtering runs.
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
            properties.Remove("Caption")
            properties.Remove("Activation")
            properties.Remove("Alignment")
            properties.Remove("AllowColumnReorder")
            properties.Remove("AutoArrange")
            properties.Remove("Groups")
            properties.Remove("HotTracking")
            properties.Remove("HoverSelection")
            properties.Remove("LabelEdit")
            properties.Remove("LabelWrap")
            properties.Remove("LargeImageList")
            properties.Remove("MultiSelect")
            properties.Remove("OwnerDraw")
            properties.Remove("ShowGroups")
            properties.Remove("ShowItemToolTips")
            properties.Remove("SmallImageList")
            properties.Remove("Sorting")
            properties.Remove("StateImageList")
            properties.Remove("VirtualListSize")
            properties.Remove("VirtualMode")
            properties.Remove("Items")
            properties.Remove("HeaderStyle")
            properties.Remove("Scrollable")
            properties.Remove("FullRowSelect")
            properties.Remove("TileSize")
            properties.Remove("View")
            properties.Remove("CheckBoxes")
            properties.Remove("GridLines")
            MyBase.PreFilterProperties(properties)
        End Sub

        ''' <summary>
        ''' Sets up a new control for the layout it was dropped on. The layout type is found by
        ''' scanning the components already in the designer's container, and the user is asked to
        ''' choose only when the scan cannot tell.
        ''' </summary>
        Private Sub SelectField()
            Dim cbo As Component.CopyDataBetweenRecords = Control

            Dim LayoutType As ACTFunctions.TableType
            Dim frm As AlleVo.FormFields
            LayoutType = AlleVo.Layouts.IdentifyTypeOfLayoutThroughScanning(Component.Site.Container.Components)

            ' If the chooser also leaves the type Unknown, no Case below matches, so the record
            ' types and second column keep their previous values, but the field picker still
            ' opens.
            If LayoutType = ACTFunctions.TableType.Unknown Then
                Dim frmLayoutType As New AlleVo.FormChooseLayoutType
                frmLayoutType.ShowDialog()
                LayoutType = frmLayoutType.Returned
                frmLayoutType.Dispose()
            End If

            ' The target type follows the layout, and the detailed source is set to a contacts
            ' source in each case. This is why the Contacts layout shows the relationship and the
            ' other layouts show the contact's company name.
            Select Case LayoutType

                Case ACTFunctions.TableType.Contacts
                    cbo.TargetRecordType = TypeOfRecord.Contact
                    cbo.SourceDetailedRecordType = TypeOfDetailedSourceRecord.Contacts_FromAssociated
                    cbo.SecondColumnFieldName = "_Relationship_"
                    cbo.SecondColumnText = "Relationship"

                Case ACTFunctions.TableType.Companies
                    cbo.TargetRecordType = TypeOfRecord.Company
                    cbo.SourceDetailedRecordType = TypeOfDetailedSourceRecord.Contacts_OfCompany
                    cbo.SecondColumnFieldName = "TBL_CONTACT.COMPANYNAME"
                    cbo.SecondColumnText = "Company"

                Case ACTFunctions.TableType.Groups
                    cbo.TargetRecordType = TypeOfRecord.Group
                    cbo.SourceDetailedRecordType = TypeOfDetailedSourceRecord.Contacts_OfGroup
                    cbo.SecondColumnFieldName = "TBL_CONTACT.COMPANYNAME"
                    cbo.SecondColumnText = "Company"

                Case ACTFunctions.TableType.Opportunities
                    cbo.TargetRecordType = TypeOfRecord.Opportunity
                    cbo.SourceDetailedRecordType = TypeOfDetailedSourceRecord.Contacts_OfOpp
                    cbo.SecondColumnFieldName = "TBL_CONTACT.COMPANYNAME"
                    cbo.SecondColumnText = "Company"

            End Select

            ' The picker is offered every field type of the layout's record type. Only OK binds
            ' the chosen field, through the mutable entity field-binding interface that the
            ' control is cast to.
            frm = New AlleVo.FormFields(ActApplication.Instance, LayoutType, AlleVo.FormFields.FieldTypes.All, "Select a field", "Select the field that you want to assign to the list (internal field better not to display in your layout):")
            If frm.ShowDialog() = DialogResult.OK Then
                Dim BoundControl As Act.Framework.ComponentModel.IMutableEntityFieldBoundControl = Control
                BoundControl.FieldDescriptor = frm.ReturnedField
            End If
            frm.Dispose()

        End Sub

        ''' <summary>
        ''' A new collection is built on every read, with each verb wired to one of the handlers
        ''' below. The designer offers them as commands for the selected control.
        ''' </summary>
        Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
            Get
                Dim verbCollection As New DesignerVerbCollection
                Dim verb As New DesignerVerb("Select Source Type...", AddressOf SourceType)
                verbCollection.Add(verb)
                Dim verb2 As New DesignerVerb("Map Fields...", AddressOf FieldMapping)
                verbCollection.Add(verb2)
                Dim verb3 As New DesignerVerb("Select Second Column Field...", AddressOf SelectSecondColumnField)
                verbCollection.Add(verb3)
                Return verbCollection
            End Get
        End Property

        ''' <summary>
        ''' Handler for the first verb. It detects the layout type the same way SelectField does,
        ''' then opens the source picker that matches that layout, passing it both the control and
        ''' this designer.
        ''' </summary>
        Private Sub SourceType(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim cbo As Component.CopyDataBetweenRecords = Control
            Dim LayoutType As ACTFunctions.TableType

            LayoutType = AlleVo.Layouts.IdentifyTypeOfLayoutThroughScanning(Component.Site.Container.Components)

            If LayoutType = ACTFunctions.TableType.Unknown Then
                Dim frmLayoutType As New AlleVo.FormChooseLayoutType
                frmLayoutType.ShowDialog()
                LayoutType = frmLayoutType.Returned
                frmLayoutType.Dispose()
            End If

            ' An Unknown type left by the chooser matches no Case, so no picker opens and nothing
            ' changes.
            Select Case LayoutType

                Case ACTFunctions.TableType.Contacts
                    Dim frm As New frmSelectContact(cbo, Me)
                    Dim dlgResult As DialogResult = frm.ShowDialog()

                    If dlgResult = DialogResult.OK Then
                        cbo.SourceRecordType = frm.ReturnedSourceType
                        cbo.SourceDetailedRecordType = frm.ReturnedDetailedSourceType
                        ' Only the Contacts picker returns a ReferenceID; the other layouts set
                        ' the source types alone and leave ReferenceID as it was.
                        cbo.ReferenceID = frm.ReturnedID
                        ' Replaces the second column's field name and caption with the default for
                        ' the new source, overwriting any that were picked earlier through the
                        ' third verb.
                        AutoSelectSecondField()
                        ' When the picker asks to continue, the mapping dialog opens at once.
                        ' FieldMapping ignores its sender and event arguments, so Nothing is
                        ' passed for both.
                        If frm.bContinueToMapping = True Then
                            FieldMapping(Nothing, Nothing)
                        End If
                    End If
                    frm.Dispose()


                Case ACTFunctions.TableType.Opportunities
                    Dim frm As New frmSelectOpp(cbo, Me)
                    Dim dlgResult As DialogResult = frm.ShowDialog()

                    If dlgResult = DialogResult.OK Then
                        cbo.SourceRecordType = frm.ReturnedSourceType
                        cbo.SourceDetailedRecordType = frm.ReturnedDetailedSourceType
                        AutoSelectSecondField()
                        If frm.bContinueToMapping = True Then
                            FieldMapping(Nothing, Nothing)
                        End If
                    End If
                    frm.Dispose()

                Case ACTFunctions.TableType.Groups
                    Dim frm As New frmSelectGroup(cbo, Me)
                    Dim dlgResult As DialogResult = frm.ShowDialog()

                    If dlgResult = DialogResult.OK Then
                        cbo.SourceRecordType = frm.ReturnedSourceType
                        cbo.SourceDetailedRecordType = frm.ReturnedDetailedSourceType
                        AutoSelectSecondField()
                        If frm.bContinueToMapping = True Then
                            FieldMapping(Nothing, Nothing)
                        End If
                    End If
                    frm.Dispose()

                Case ACTFunctions.TableType.Companies
                    Dim frm As New frmSelectCompany(cbo, Me)
                    Dim dlgResult As DialogResult = frm.ShowDialog()

                    If dlgResult = DialogResult.OK Then
                        cbo.SourceRecordType = frm.ReturnedSourceType
                        cbo.SourceDetailedRecordType = frm.ReturnedDetailedSourceType
                        AutoSelectSecondField()
                        If frm.bContinueToMapping = True Then
                            FieldMapping(Nothing, Nothing)
                        End If
                    End If
                    frm.Dispose()

            End Select

        End Sub

        ''' <summary>
        ''' Picks the default second column from the source record type and, for contacts, from the
        ''' detailed source. For example, a Company source shows TBL_COMPANY.BUSINESS_CITY titled
        ''' City, while contacts from associated records show the relationship. A source type
        ''' outside these cases leaves the current values untouched.
        ''' </summary>
        Private Sub AutoSelectSecondField()
            Dim cbo As Component.CopyDataBetweenRecords = Control
            Select Case cbo.SourceRecordType
                Case TypeOfRecord.Contact
                    If cbo.SourceDetailedRecordType = TypeOfDetailedSourceRecord.Contacts_FromAssociated Then
                        cbo.SecondColumnFieldName = "_Relationship_"
                        cbo.SecondColumnText = "Relationship"
                    Else
                        cbo.SecondColumnFieldName = "TBL_CONTACT.COMPANYNAME"
                        cbo.SecondColumnText = "Company"
                    End If
                Case TypeOfRecord.Company
                    cbo.SecondColumnFieldName = "TBL_COMPANY.BUSINESS_CITY"
                    cbo.SecondColumnText = "City"
                Case TypeOfRecord.Group
                    cbo.SecondColumnFieldName = "TBL_GROUP.DESCRIPTION"
                    cbo.SecondColumnText = "Description"

                Case TypeOfRecord.Opportunity
                    cbo.SecondColumnFieldName = "TBL_OPPORTUNITY.ESTIMATEDCLOSEDATE"
                    cbo.SecondColumnText = "Estimated Close Date"
            End Select

        End Sub

        ''' <summary>
        ''' Opens the mapping dialog for the control. On OK, the returned text replaces Pairs
        ''' entirely; this is the string that GetName_FieldPairs and GetField_FieldPairs later
        ''' parse.
        ''' </summary>
        Friend Sub FieldMapping(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim cbo As Component.CopyDataBetweenRecords = Control
            Dim frm As New frmFieldMapping(cbo)
            If frm.ShowDialog() = DialogResult.OK Then
                cbo.Pairs = frm.ReturnedPairs
            End If
            frm.Dispose()

        End Sub

        ''' <summary>
        ''' Unlike AutoSelectSecondField, this stores the chosen field descriptor in
        ''' _SecondColumnField as well as its name and display name.
        ''' </summary>
        Private Sub SelectSecondColumnField(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim cbo As Component.CopyDataBetweenRecords = Control

            Dim frm As New frmSelectSecondColumn(cbo)
            If frm.ShowDialog() = DialogResult.OK Then
                cbo._SecondColumnField = frm.ReturnedField
                cbo.SecondColumnFieldName = frm.ReturnedField.Name
                cbo.SecondColumnText = frm.ReturnedField.DisplayName
            End If
            frm.Dispose()

        End Sub

    End Class

End Namespace
