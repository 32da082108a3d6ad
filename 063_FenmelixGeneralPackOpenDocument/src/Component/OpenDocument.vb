' Provides a layout button that opens the file or folder named in a bound field of the current
' record, plus the designer that configures it. At runtime, assigning ListComponent subscribes
' OnConnected. When the list connects, OnConnected gets a CurrencyManager, and a click reads the
' field from ListManager.Current, may add DefaultExtension and starts the path with Process.Start.
' If the path is not an existing file, the click tries it under DefaultFolder, then as a directory
' through Try_Directory. At design time ControlDesigner sizes a new button, asks for the bound
' field, hides many inherited properties and offers a verb that picks DefaultFolder.
Imports Act.Framework.ComponentModel
Imports System.Windows.Forms.Design
Imports System.IO

Namespace Component

''' <summary>
''' Button bound to one field of an entity list; a click does nothing until FieldDescriptor and
''' ListComponent are both set and the list has connected.
''' </summary>
<Global.System.ComponentModel.Designer(GetType(ControlDesigner))> _
<Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute()> _
<System.ComponentModel.ToolboxItemFilter("Standard")> _
<Act.Shared.ComponentModel.CustomControlAttribute(True)> _
Public Class OpenDocument
    Inherits Button
    Implements IMutableEntityFieldBoundControl

    ''' <summary>
    ''' Entity list source; its Connected event triggers OnConnected.
    ''' </summary>
    Private dataSource As MutableEntityListComponent
    ''' <summary>
    ''' Row tracker for the bound list, set in OnConnected; while it is Nothing, clicks do nothing.
    ''' </summary>
    Private ListManager As CurrencyManager
    ''' <summary>
    ''' Field whose value in the current record holds the path to open.
    ''' </summary>
    Private _Field As DBFieldDescriptor
    ''' <summary>
    ''' Backing fields for DefaultFolder and DefaultExtension; Nothing or an empty string turns off
    ''' the folder fallback or the extension appending.
    ''' </summary>
    Private _Path As String
    Private _Ext As String

<System.ComponentModel.Editor(GetType(System.Windows.Forms.Design.FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
<System.ComponentModel.Description("(Optional) Folder where program or file to launch is located.")> _
<System.ComponentModel.Category("Behavior")> _
Public Property DefaultFolder() As String
Get
    Return _Path
End Get
Set(ByVal Value As String)
    _Path = Value
End Set
End Property

<System.ComponentModel.Description("(Optional) Default extension used when document has no extension.")> _
<System.ComponentModel.Category("Behavior")> _
Public Property DefaultExtension() As String
Get
    Return _Ext
End Get
Set(ByVal Value As String)
    _Ext = Value
End Set
End Property

''' <summary>
''' Shared, so the name can be read without an instance.
''' </summary>
Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
Get
    Return "OpenDocument"
End Get
End Property
Public ReadOnly Property version() As String
Get
    Return modAddon.ThisAddon.Version
End Get
End Property

''' <summary>
''' All three shared functions return False, so the control reports itself as neither label, field
''' nor container to any caller that asks.
''' </summary>
Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
    Return False
End Function
Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
    Return False
End Function
Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
    Return False
End Function

''' <summary>
''' Creates and initializes the shared registration if it is missing, then outside design mode
''' fetches this list's CurrencyManager from BindingContext.
''' </summary>
Private Sub OnConnected()
   If modAddon.ThisAddon.Registration Is Nothing Then
       modAddon.ThisAddon.InitializeRegistration()
       modAddon.ThisAddon.Registration.InitializationAfterLogon()
   End If
   If Not Me.dataSource Is Nothing And Not Me.BindingContext Is Nothing And Not Me.DesignMode Then
        ' Failures while fetching the manager are ignored and leave ListManager unchanged.
        Try
            If Not Me.dataSource.MutableEntityList Is Nothing Then
                Me.ListManager = CType(Me.BindingContext(Me.dataSource.MutableEntityList), CurrencyManager)
            End If
        Catch
        End Try
    End If
End Sub

''' <summary>
''' The outer Try catches and discards any exception that escapes the nested steps, so such failures
''' show no message.
''' </summary>
Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
    Try
    Dim FileInfo As FileInfo = Nothing
    ' Registration is expected to exist already from OnConnected or Register; if it is Nothing,
    ' the outer Try swallows the resulting exception.
    If Not modAddon.ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days Then
        Exit Sub
    End If
    If Not Me.ListManager Is Nothing Then
        ' Needs a non-empty list with a current row; Position is -1 when no row is current.
        If Me.ListManager.Count > 0 AndAlso Me.ListManager.Position > -1 Then
            Dim mosData As Object
            Dim sFileName As String

            mosData = Me.ListManager.Current
            
            If Not mosData Is Nothing Then
                If Not Me._Field Is Nothing Then
                    ' CStr of a Nothing value gives an empty string, which leads to the 'no value'
                    ' message below.
                    sFileName = CStr(Me._Field.GetValue(mosData))

                    If Not sFileName = String.Empty Then
                        ' A dot anywhere counts as an extension, so 'C:\a.b\report' gets nothing
                        ' appended; for 'report', DefaultExtension 'pdf' and '.pdf' both give
                        ' 'report.pdf'.
                        If sFileName.IndexOf(".") = -1 Then
                            If DefaultExtension <> "" Then
                                If DefaultExtension.IndexOf(".") = -1 Then
                                    sFileName = sFileName & "." & DefaultExtension
                                Else
                                    sFileName = sFileName & DefaultExtension
                                End If
                            End If
                        End If
                        Try
                            ' FileInfo rejects strings that are not valid file paths with
                            ' ArgumentException or NotSupportedException; those strings go
                            ' straight to Process.Start so the shell can try them.
                            FileInfo = New FileInfo(sFileName)
                        Catch ex As Exception

                            If TypeOf ex Is ArgumentException OrElse TypeOf ex Is NotSupportedException Then
                                Try
                                    System.Diagnostics.Process.Start(sFileName)
                                    Exit Sub
                                Catch ex2 As Exception
                                    ' this insures that the fileinfo object is not processed--to aviod an error message
                                End Try
                            Else
                                ' Any other construction error, such as a path that is too long,
                                ' shows a message and stops.
                                MsgBox("Unable to create File Info " & sFileName)
                                Exit Sub
                            End If

                        End Try
                        ' A relative name is resolved against the current working directory, so an
                        ' existing file there is opened before DefaultFolder is tried.
                        If FileInfo.Exists Then
                            Try
                                System.Diagnostics.Process.Start(FileInfo.FullName)
                            Catch ex As Exception
                                MessageBox.Show("Unable to open the file " & FileInfo.FullName & ".  ", modAddon.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                                Exit Sub
                            End Try
                        Else
                            Dim DirInfo As DirectoryInfo
                            ' Fallback order: the name as a file under DefaultFolder, then
                            ' DefaultFolder plus the name as a directory; if DefaultFolder is
                            ' empty or missing, the bare name is tried as a directory.
                            If Me.DefaultFolder <> "" Then
                                Try
                                    DirInfo = New DirectoryInfo(Me.DefaultFolder)
                                Catch
                                    MsgBox("Unable to create Directory Info " & Me.DefaultFolder)
                                    Exit Sub
                                End Try
                                If DirInfo.Exists Then
                                    ' Appends the separator from GetFolderSeparator when it is
                                    ' missing and writes it back to the DefaultFolder property;
                                    ' 'C:\Docs' becomes 'C:\Docs\' and the combined path becomes
                                    ' 'C:\Docs\report.pdf'.
                                    If Strings.Right(Me.DefaultFolder, 1) <> Fenmelix.ACTExpo.Windows.Windows.GetFolderSeparator(Me.DefaultFolder) Then
                                        Me.DefaultFolder = Me.DefaultFolder & Fenmelix.ACTExpo.Windows.Windows.GetFolderSeparator(Me.DefaultFolder)
                                    End If
                                    Try

                                        FileInfo = New FileInfo(Me.DefaultFolder & sFileName)
                                    Catch ex As Exception
                                        Try_Directory(sFileName)
                                    End Try
                                    If FileInfo.Exists Then
                                        Try
                                            System.Diagnostics.Process.Start(FileInfo.FullName)
                                        Catch ex As Exception
                                            MessageBox.Show("Unable to open the file " & FileInfo.FullName & ".  ", modAddon.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                                            Exit Sub
                                        End Try
                                    Else
                                        ' The combined path is not a file, so the same path is
                                        ' tried as a directory.
                                        Try_Directory(Me.DefaultFolder & sFileName)
                                    End If
                                Else
                                    ' DefaultFolder does not exist, so only the bare name is tried
                                    ' as a directory.
                                    Try_Directory(sFileName)
                                End If
                            Else
                                Try_Directory(sFileName)
                            End If
                        End If
                    Else
                        ' Reached when the field value is empty.
                        MessageBox.Show("There is no file or folder to open. The associated field contains no value.", modAddon.ThisAddon.Name, MessageBoxButtons.OK)
                    End If
                End If
            End If
        End If
    End If
    Catch ex As Exception
    End Try
End Sub
''' <summary>
''' Opens sFileName through Process.Start when it exists as a directory and otherwise shows a
''' not-found warning, so every path that reaches here ends either opened or with a message.
''' </summary>
Private Sub Try_Directory(ByVal sFileName As String)
    Dim oDir As DirectoryInfo

    Try
        oDir = New DirectoryInfo(sFileName)
    Catch ex As Exception
        MsgBox("Unable to create Directory Info")
        Exit Sub
    End Try

    If oDir.Exists Then
        Try
            System.Diagnostics.Process.Start(sFileName)
        Catch ex As Exception
            MsgBox("Unable to open the specified folder")
        End Try
    Else
        MessageBox.Show("Unable to find the specified folder: " & sFileName & ". ", modAddon.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End If

End Sub

''' <summary>
''' A right-click shows this control's own menu; the designer hides the inherited ContextMenu
''' property.
''' </summary>
Private Sub OpenDocument_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
    If e.Button = Windows.Forms.MouseButtons.Right Then
        ShowMenu(sender, e)
    End If
End Sub

''' <summary>
''' Holds every bounds change to at least 4 by 4 pixels; a drag to width 0 gives width 4.
''' </summary>
Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, _
      ByVal specified As BoundsSpecified)

    If width < 4 Then
        width = 4
    End If

    If height < 4 Then
        height = 4
    End If
    MyBase.SetBoundsCore(x, y, width, height, specified)

End Sub


    ''' <summary>
    ''' Menu objects that ShowMenu rebuilds on each right-click.
    ''' </summary>
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Disposes the previous menu before building a new one, so repeated right-clicks don't
        ' pile up menus.
        If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuSep = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuSep, Me.mnuAbout})

        ' 
        ' mnuOnlineHelp
        ' 
        Me.mnuOnlineHelp.Index = 0
        Me.mnuOnlineHelp.Text = "Online help"

        ' 
        ' mnuSep
        ' 
        Me.mnuSep.Index = 1
        ' In WinForms a MenuItem whose text is '-' is drawn as a separator line.
        Me.mnuSep.Text = "-"

        ' 
        ' mnuAbout
        ' 
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."


        ' Handlers are attached to the new items on each build; About opens the registration's
        ' about window.
        AddHandler Me.mnuOnlineHelp.Click, AddressOf Me.OnlineHelp
        AddHandler Me.mnuAbout.Click, AddressOf Me.Register

        ' Shown at the click point, in the control's own coordinates.
        Me.ContextMenu1.Show(Me, New System.Drawing.Point(e.X, e.Y))
    End Sub

    Private Sub OnlineHelp(ByVal sender As Object, ByVal e As System.EventArgs)
        modAddon.ThisAddon.OpenOnlineManual()
    End Sub

    ''' <summary>
    ''' Same lazy registration setup as OnConnected, so About works even if the list never
    ''' connected.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        If modAddon.ThisAddon.Registration Is Nothing Then
            modAddon.ThisAddon.InitializeRegistration()
            modAddon.ThisAddon.Registration.InitializationAfterLogon()
        End If
        modAddon.ThisAddon.Registration.ShowAboutWindow()
    End Sub

    ''' <summary>
    ''' Field chosen at design time by SelectField; the click reads the path from it.
    ''' </summary>
    Property FieldDescriptor() As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.FieldDescriptor
        Get
            Return Me._Field
        End Get
        Set(ByVal Value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
            Me._Field = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing instead of an array of field data types.
    ''' </summary>
    Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.GetFieldTypeFilter
        Return Nothing
    End Function

    ''' <summary>
    ''' Assigning a non-null component subscribes OnConnected, so ListManager is set when the list
    ''' connects; each assignment adds another subscription.
    ''' </summary>
    Property ListComponent() As Act.Framework.ComponentModel.MutableEntityListComponent Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.ListComponent
        Get
            Return Me.dataSource
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.MutableEntityListComponent)
            Me.dataSource = Value
            If Not Me.dataSource Is Nothing Then
                AddHandler Me.dataSource.Connected, New MutableEntityListComponent.ConnectedHandler(AddressOf Me.OnConnected)
            End If
        End Set
    End Property

End Class

''' <summary>
''' Design-time support for OpenDocument: default text and size, a field prompt, a reduced property
''' grid and a verb for picking a folder.
''' </summary>
Public Class ControlDesigner
    Inherits Act.Shared.ComponentModel.LayoutControlDesigner

    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

    ''' <summary>
    ''' Runs when the button is first placed: sets the text to 'Open' and the size to 45 by 21, then
    ''' asks for the bound field.
    ''' </summary>
    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)

        With CType(Me.Control, OpenDocument)
            .Text = "Open"
            .Height = 21
            .Width = 45
        End With
        SelectField()
    End Sub

    ''' <summary>
    ''' Removes these names before the base designer handles the dictionary, so they don't appear in
    ''' the property grid; removing a name that isn't there has no effect.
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
    ''' Finds the layout's table type by scanning the components on the design surface and asks the
    ''' user in a dialog when it is Unknown; then shows a field picker for that type.
    ''' </summary>
    Private Sub SelectField()
        Dim frmFields As Fenmelix.AlleVo.FormFields
        Dim ltype As Fenmelix.ACTExpo.ACTFunctions.TableType

        ltype = Fenmelix.AlleVo.Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components)
        If ltype = Fenmelix.ACTExpo.ACTFunctions.TableType.Unknown Then
            Dim Form As Fenmelix.AlleVo.FormChooseLayoutType
            Form = New Fenmelix.AlleVo.FormChooseLayoutType()
            Form.ShowDialog()
            ltype = Form.Returned
            Form.Dispose()
        End If

        frmFields = New Fenmelix.AlleVo.FormFields(Act.UI.ActApplication.Instance, ltype, 0, "Select a field", "Select the field containing the path of the file to be opened:")

        ' On OK the chosen field goes into FieldDescriptor; on Cancel it stays unchanged.
        If frmFields.ShowDialog = DialogResult.OK Then
            Dim ctrl As Act.Framework.ComponentModel.IMutableEntityFieldBoundControl
            ctrl = CType(Me.Control, Act.Framework.ComponentModel.IMutableEntityFieldBoundControl)
            ctrl.FieldDescriptor = frmFields.ReturnedField
        End If
        frmFields.Dispose()


    End Sub

    ''' <summary>
    ''' Builds a new collection on each read, holding one verb that runs PickFolder.
    ''' </summary>
    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            Dim cc As New System.ComponentModel.Design.DesignerVerbCollection
            Dim verb As New System.ComponentModel.Design.DesignerVerb("Select Default Folder", AddressOf PickFolder)
            cc.Add(verb)
            Return cc
        End Get
    End Property

    ''' <summary>
    ''' Preselects the current DefaultFolder only if it exists; on OK it stores the chosen path and
    ''' raises ComponentChanged so the designer records the edit.
    ''' </summary>
    Private Sub PickFolder(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctrl As OpenDocument = CType(Me.Control, OpenDocument)
        ' Disposes any earlier dialog before creating a new one.
        If FolderBrowserDialog1 IsNot Nothing Then FolderBrowserDialog1.Dispose()
        FolderBrowserDialog1 = New FolderBrowserDialog()
        If ctrl.DefaultFolder <> "" Then
            Dim DirInfo As New DirectoryInfo(ctrl.DefaultFolder)
            If DirInfo.Exists Then

                FolderBrowserDialog1.SelectedPath = ctrl.DefaultFolder
            End If
        End If
        If Me.FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            ctrl.DefaultFolder = Me.FolderBrowserDialog1.SelectedPath
            MyBase.RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
    End Sub


End Class

End Namespace
