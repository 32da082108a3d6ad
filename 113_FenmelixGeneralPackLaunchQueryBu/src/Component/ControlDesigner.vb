' Customizes how the query button behaves in the layout designer. It hides most inherited
' properties from the property grid, leaving only the ones the button needs, and adds one designer
' verb. That verb opens a file dialog whose filter matches the record type of the layout being
' edited. The record type is found by scanning the components in the designer container. The
' chosen path is written into the button's QueryFile, and the designer is then told the component
' changed.
Imports Act.UI.ManagerLayoutEngine
Imports Act.Shared.ComponentModel
Imports Act.Framework
Imports Act.Framework.BusinessPersonas
Imports Fenmelix.AlleVo
Imports Fenmelix.AlleVo.ACTFunctions

Namespace Component

Public Class ControlDesigner
    Inherits LayoutControlDesigner
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As IDictionary)

        MyBase.InitializeNewComponent(defaultValues)

    End Sub

    ''' <summary>
    ''' Runs before the base designer filters, so removed keys never reach the property grid.
    ''' Removing a key the control does not expose leaves the dictionary unchanged, so the list can
    ''' name properties from several control types.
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
        properties.Remove("AutoEllipsis")
        properties.Remove("UseMnemonic")

        properties.Remove("UseCompatibleTextRendering")
        properties.Remove("UseVisualStyleBackColor")
        properties.Remove("ImageKey")

        ' The base call comes last, so it filters the already-trimmed dictionary.
        MyBase.PreFilterProperties(properties)

    End Sub

    '//  
    '// our component supports one verb, which lets you select the
    '// query file the button runs.
    '//  
    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            ' A new collection is built on each read, so the verb list always holds exactly this
            ' one entry.
            Dim v As System.ComponentModel.Design.DesignerVerbCollection = New System.ComponentModel.Design.DesignerVerbCollection
            v.Add(New System.ComponentModel.Design.DesignerVerb("Select query file to run...", AddressOf Me.PickFile))
            Return v
        End Get
    End Property

    '//  
    '// bring up a file dialog and get the query file selected by the user. once
    '// we have it, stick it in our component's QueryFile property.
    '//  
    Private Sub PickFile(ByVal sender As Object, ByVal e As EventArgs)
        ' Me.Control is the designed button; the cast throws if the designer is ever attached to
        ' another control type.
        Dim c As LaunchQueryButton = CType(Me.Control, LaunchQueryButton)
        OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        ' Only the file name of an existing earlier path is pre-filled, not its folder, so the
        ' dialog opens with that name typed in.
        If c.QueryFile <> String.Empty Then
            Dim info As New IO.FileInfo(c.QueryFile)
            If info.Exists Then
                OpenFileDialog1.FileName = info.Name
            End If
        End If

        ' The record type comes from scanning the components on the layout being designed, not
        ' from the running application.
        Dim CurrentType As ACTFunctions.TableType = Layouts.IdentifyTypeOfLayoutThroughScanning(Component.Site.Container.Components)

        ' For example, a layout scanned as Company lists only *.CRY files. A type outside these
        ' four leaves Filter unset, so no filter applies.
        Select Case CurrentType
            Case ACTFunctions.TableType.Contact
                'contact
                OpenFileDialog1.Filter = "ACT! Contact Queries (*.QRY)|*.QRY"
            Case ACTFunctions.TableType.Company
                'company
                OpenFileDialog1.Filter = "ACT! Company Queries (*.CRY)|*.CRY"
            Case ACTFunctions.TableType.Group
                'group
                OpenFileDialog1.Filter = "ACT! Group Queries (*.GRY)|*.GRY"
            Case ACTFunctions.TableType.Opportunity
                OpenFileDialog1.Filter = "ACT! Opportunity Queries (*.ORY)|*.ORY"
        End Select
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            c.QueryFile = OpenFileDialog1.FileName
            ' Passing Nothing for member, old value and new value reports a general change, so the
            ' designer host sees the new QueryFile as an edit to the layout.
            RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
    End Sub

End Class

End Namespace
