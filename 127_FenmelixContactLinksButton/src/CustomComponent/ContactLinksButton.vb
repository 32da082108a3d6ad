' Provides a field-bound button control and its designer. When the control is placed, the designer
' shows a field picker and hides many inherited properties from the property grid. At run time,
' assigning ContactListComponent subscribes to the list's Connected event. OnConnected then binds
' to the contact list's CurrencyManager and routes PositionChanged to ContactChanged.
' ContactChanged enables the Go button from the current contact's value in the chosen field and
' reports the result through GoButtonEnableChanged. ContactFieldDescriptor must be set, or
' ContactChanged leaves the button unchanged.
Imports System.Drawing.Printing
Imports Act.Framework.ComponentModel
Imports Act.Framework

Namespace CustomComponent

    ''' <summary>
    ''' The Designer attribute on ContactLinksButton attaches this class, so it only affects
    ''' design-time editing.
    ''' </summary>
    Public Class MyControlDesigner : Inherits Act.Shared.ComponentModel.LayoutControlDesigner
        ''' <summary>
        ''' Runs when defaults are applied to a newly added component; the field picker opens after
        ''' the base defaults are set.
        ''' </summary>
        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()
            SelectField()
        End Sub

        'remove the design-time properties you don't want to expose 
        'to the user (notice that I hide interface properties as well )'
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)

            ' Each Remove drops that entry from the property grid; a name that is not in the
            ' dictionary is skipped without error.
            properties.Remove("ImageList")
            properties.Remove("ImageIndex")
            properties.Remove("AllowDrop")
            properties.Remove("ContextMenu")
            properties.Remove("DialogResult")
            properties.Remove("Modifiers")
            properties.Remove("CausesValidation")
            properties.Remove("Anchor")
            properties.Remove("Dock")
            properties.Remove("BackgroundImage")
            properties.Remove("ForeColor")
            properties.Remove("RightToLeft")
            properties.Remove("ImeMode")
            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMargin")
            properties.Remove("AutoScrollMinSize")
            properties.Remove("btnDummyBack")
            properties.Remove("btnDummyBrowse")
            properties.Remove("btnDummyGo")
            properties.Remove("ContactListComponent")
            properties.Remove("ContextMenu1")
            properties.Remove("Messenger")
            properties.Remove("Font")
            properties.Remove("DockPadding")
            properties.Remove("btnGo")
            properties.Remove("btnBack")
            properties.Remove("btnBrowse")

            'this is an IContactFieldBoundControl
            properties.Remove("Field")

            ' The base filtering runs after the removals, on the already trimmed dictionary.
            MyBase.PreFilterProperties(properties)

        End Sub


#Region " SelectField() "

        Private Sub SelectField()

            ' The designed control is converted to IContactFieldBoundControl, which
            ' ContactLinksButton implements, so the picker can work on its field binding.
            Dim cf As Act.Framework.ComponentModel.IContactFieldBoundControl = Control
            Dim DiagForm As Act.Framework.ComponentModel.ContactFieldDescriptorPickerForm = _
                   New Act.Framework.ComponentModel.ContactFieldDescriptorPickerForm(cf)

            ' The designer host and change service are fetched from the control's site only when
            ' the dialog returns OK.
            If DiagForm.ShowDialog = DialogResult.OK Then
                Dim ComponentChanged As System.ComponentModel.Design.IComponentChangeService
                Dim DesignerHost As System.ComponentModel.Design.IDesignerHost
                Dim sp As IServiceProvider = Control.Site
                DesignerHost = CType(sp.GetService(GetType(System.ComponentModel.Design.IDesignerHost)), System.ComponentModel.Design.IDesignerHost)
                ComponentChanged = CType(sp.GetService(GetType(System.ComponentModel.Design.IComponentChangeService)), System.ComponentModel.Design.IComponentChangeService)
            End If


        End Sub

#End Region

    End Class

    <System.ComponentModel.ToolboxItemFilter("Standard"), Act.Shared.ComponentModel.Tabable(True), Act.Shared.ComponentModel.LayoutToolboxItemFriendlyName(), _
    System.ComponentModel.Designer(GetType(MyControlDesigner)), Act.Shared.ComponentModel.CustomControl(True)> _
    Partial Public Class ContactLinksButton : Inherits CLinkButtons
        Implements Act.Framework.ComponentModel.IContactFieldBoundControl, Act.Framework.ComponentModel.IUpdateableComponent


#Region " Private Variables "

        Private Enum Status As Integer
            NotChecked = 0
            OK = 1
            NotOK = 2
        End Enum

#End Region

#Region "Events"
        ''' <summary>
        ''' Raised by ContactChanged with the Go button's new Enabled value after each contact it
        ''' evaluates.
        ''' </summary>
        Public Event GoButtonEnableChanged(ByVal Enabled As Boolean)
#End Region

#Region " Public Constructor "

        Public Sub New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub
#End Region

#Region " Public Properties "

#Region " ContactListComponent "

        Private List As Act.Framework.ComponentModel.ContactListComponent

        ''' <summary>
        ''' The setter moves the Connected handler from the old list to the new one, so at most one
        ''' list can trigger OnConnected; assigning Nothing only detaches.
        ''' </summary>
        Public Property ContactListComponent() As Act.Framework.ComponentModel.ContactListComponent Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactListComponent

            Get
                Return List
            End Get

            Set(ByVal Value As Act.Framework.ComponentModel.ContactListComponent)

                'Disconnect from previous ContactListComponent

                If Not List Is Nothing Then
                    RemoveHandler List.Connected, AddressOf OnConnected
                End If

                'Store Reference to Value
                List = Value

                'Connect to ContactListComponent
                If Not List Is Nothing Then
                    AddHandler List.Connected, AddressOf OnConnected
                End If

            End Set

        End Property

        Public Sub UpdateValue() Implements Act.Framework.ComponentModel.IUpdateableComponent.UpdateValue
        End Sub

        ''' <summary>
        ''' Tracks position and current item in CurrentContactList; ContactChanged reads the current
        ''' contact from it.
        ''' </summary>
        Private Manager As CurrencyManager

        Private CurrentContactList As Contacts.ContactList

        ''' <summary>
        ''' Handles the list's Connected event by binding to its contact list and evaluating the
        ''' current contact once.
        ''' </summary>
        Private Sub OnConnected()

            ' Binding happens only at run time, with a list and a binding context present.
            If Not List Is Nothing And _
            Not Me.BindingContext Is Nothing And _
            Not Me.DesignMode Then



                ' Any exception during binding is caught and discarded.
                Try

                    'Retrieve contacts from the ContactListComponent                 
                    CurrentContactList = List.ContactList

                    If Not CurrentContactList Is Nothing Then
                        ' The old manager's handler is removed first, so repeated Connected events
                        ' do not add duplicate PositionChanged handlers.
                        If Not Manager Is Nothing Then
                            RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                        End If

                        'Retrieve contacts from the ContactListComponent                 
                        Manager = CType(Me.BindingContext(CurrentContactList), CurrencyManager)
                        AddHandler Manager.PositionChanged, AddressOf ContactChanged
                        ' A direct call with Nothing arguments sets the Go button for the current
                        ' contact right away instead of waiting for the position to move.
                        ContactChanged(Nothing, Nothing)

                    End If

                Catch ex As Exception

                End Try
            End If
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' For example, with Count 3 and Position 1, the contact at index 1 is read through F, and
        ''' a Nothing value disables Go. With F unset, an empty list or Position -1, the button
        ''' keeps its state and no event is raised.
        ''' </summary>
        Private Sub ContactChanged(ByVal sender As Object, ByVal e As EventArgs)

            If Not F Is Nothing Then

                If Manager.Count > 0 And Manager.Position > -1 Then

                    Dim c As Act.Framework.Contacts.Contact = CType(Manager.Current, Act.Framework.Contacts.Contact)

                    If Not c Is Nothing Then
                        btnDummyGo.Enabled = (F.GetValue(c) IsNot Nothing)
                        RaiseEvent GoButtonEnableChanged(btnDummyGo.Enabled)
                    End If

                End If
            End If
            ' Every call resets the cursor, whichever branch ran.
            Cursor = Cursors.Default
        End Sub

#End Region

#Region " IContactFieldBoundControl dependencies "

        ''' <summary>
        ''' The field descriptor picked for this control; ContactChanged reads the current contact's
        ''' value through it.
        ''' </summary>
        Private F As Act.Framework.Contacts.ContactFieldDescriptor

        Public Property ContactFieldDescriptor() As Act.Framework.Contacts.ContactFieldDescriptor Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactFieldDescriptor

            Get
                Return F
            End Get

            Set(ByVal Value As Act.Framework.Contacts.ContactFieldDescriptor)
                F = Value
            End Set

        End Property

        ''' <summary>
        ''' Any field type can hold the links.
        ''' </summary>
        Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IContactFieldBoundControl.GetFieldTypeFilter
            Return Nothing
        End Function

#End Region

#Region " Version - friendly name "

        ''' <summary>
        ''' Shared, so the name can be read without an instance.
        ''' </summary>
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "ContactLinksButton"
            End Get
        End Property


        Public ReadOnly Property version() As String
            Get
                ' Reports the module-level cAppVersion value.
                Return cAppVersion
            End Get
        End Property

#End Region

#End Region

    End Class

End Namespace
