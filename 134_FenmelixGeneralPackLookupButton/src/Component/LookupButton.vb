' Adds a layout button that opens the host application's lookup window for one configured field
' and pre-fills that window. A click checks registration, takes the field from FieldDescriptor or,
' failing that, from FieldDescriptorName, starts an OpenWindowsMonitor and calls ShowLookup. When
' the monitor reports the lookup form, WinMonitor_WindowOpen reaches into its operator and value
' combo boxes to select DefaultOperator and to enter either the current record's field value or
' DefaultSearchedValue. The current record comes from ListManager, which OnConnected builds once
' the bound list component connects.
Option Strict On
Option Explicit On

Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports Act.Framework.MutableEntities
Imports Act.Framework.Lookups
Imports Fenmelix.ActWinMonitoringTools
Imports Fenmelix.AlleVo
Imports Act.Framework
Imports Act.Shared.ComponentModel
Imports Act.UI
Imports Act.Framework.Database
Imports Act.Framework.ComponentModel
Imports System.Reflection

Namespace Component
    ''' <summary>
    ''' Ties the control to ControlDesigner, so the design-time defaults, the hidden properties and
    ''' the field-picking verb apply whenever it sits on a layout.
    ''' </summary>
    <System.ComponentModel.Designer(GetType(ControlDesigner)), LayoutToolboxItemFriendlyNameAttribute,
    System.ComponentModel.ToolboxItemFilter("Standard"), CustomControl(True)>
    Public Class LookupButton
        Inherits Button
        Implements IMutableEntityFieldBoundControl


#Region "Declarations"
        ''' <summary>
        ''' Set through ListComponent; its Connected event is what triggers OnConnected.
        ''' </summary>
        Private dataSource As MutableEntityListComponent
        ''' <summary>
        ''' Its Current item is the record whose field value may pre-fill the lookup. It stays
        ''' Nothing in design mode, without a binding context, or before the list connects.
        ''' </summary>
        Private ListManager As CurrencyManager
        Private _Field As DBFieldDescriptor
        Private _CriteriaColumn As CriteriaColumn
        ''' <summary>
        ''' One monitor per click; it is replaced on the next click and dropped once an MDI form is
        ''' reported.
        ''' </summary>
        Private WinMonitor As OpenWindowsMonitor
        ' The field whose lookup the last click opened, FieldDescriptor or the one named by FieldDescriptorName.
        Private LookupField As MutableEntityFieldDescriptor
        ''' <summary>
        ''' Consulted only when no FieldDescriptor is set, and then resolved as a contact field by
        ''' name.
        ''' </summary>
        Private _FieldName As String
        ''' <summary>
        ''' When the lookup list holds operator objects, these names are compared as text with their
        ''' OperatorEnum names, so a renamed member would stop matching. StartsWith has value 0, so
        ''' it is the default for DefaultOperator.
        ''' </summary>
        Public Enum DefaultOperators
            StartsWith
            Contains
            ContainsData
            DoesNotContain
            DoesNotContainData
            EndsWith
            EqualTo
            GreaterThan
            GreaterThanOrEqualTo
            LessThan
            LessThanOrEqualTo
            NotEqualTo
            AfterNextDays
            DayEqualsNumber
            MonthEqualsNumber
            OlderThanDays
            OnOrAfter
            OnOrBefore
            WithinLastDays
            WithinNextDays
            YearEqualsNumber
            [False] ' FALSE is already used
            [True] ' TRUE is already used
        End Enum
#End Region
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "Lookup Button"
            End Get
        End Property
        Public ReadOnly Property version() As String
            Get
                Return ThisAddon.Version
            End Get
        End Property
        ''' <summary>
        ''' These three each return False, so the button is classed as neither label, field nor
        ''' container.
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
        <CategoryAttribute("Behavior"), DescriptionAttribute("The operator to be selected when the Lookup window opens up.")>
        Public Property DefaultOperator As DefaultOperators

        <CategoryAttribute("Behavior"), DescriptionAttribute("The default text to be searched.")>
        Public Property DefaultSearchedValue As String

        <CategoryAttribute("Behavior"), DescriptionAttribute("Whether the default value to be searched should be the current value of the field.")>
        Public Property DefaultToFieldValue As Boolean
        ''' <summary>
        ''' Gives the label the lookup window shows for an operator; it is used only when the
        ''' operator list holds plain items rather than operator objects. For example,
        ''' GreaterThanOrEqualTo yields "Greater Than or Equal To". [False] and [True] fall to Case
        ''' Else and yield "False" and "True".
        ''' </summary>
        Private Function GetOperatorSyntax(ByVal op As DefaultOperators) As String
            Select Case op
                Case DefaultOperators.Contains
                    Return "Contains"
                Case DefaultOperators.ContainsData
                    Return "Contains Data"
                Case DefaultOperators.DoesNotContain
                    Return "Does Not Contain"
                Case DefaultOperators.DoesNotContainData
                    Return "Does Not Contain Data"
                Case DefaultOperators.EndsWith
                    Return "Ends With"
                Case DefaultOperators.EqualTo
                    Return "Equal To (=)"
                Case DefaultOperators.GreaterThan
                    Return "Greater Than"
                Case DefaultOperators.GreaterThanOrEqualTo
                    Return "Greater Than or Equal To"
                Case DefaultOperators.LessThan
                    Return "Less Than"
                Case DefaultOperators.LessThanOrEqualTo
                    Return "Less Than or Equal To"
                Case DefaultOperators.NotEqualTo
                    Return "Not Equal To (!=)"
                Case DefaultOperators.StartsWith
                    Return "Starts With"
                Case DefaultOperators.AfterNextDays
                    Return "After Next [days]"
                Case DefaultOperators.DayEqualsNumber
                    Return "Day Equals [number]"
                Case DefaultOperators.MonthEqualsNumber
                    Return "Month Equals [number]"
                Case DefaultOperators.OlderThanDays
                    Return "Older Than [days]"
                Case DefaultOperators.OnOrAfter
                    Return "On or After"
                Case DefaultOperators.OnOrBefore
                    Return "On or Before"
                Case DefaultOperators.WithinLastDays
                    Return "Within Last [days]"
                Case DefaultOperators.WithinNextDays
                    Return "Within Next [days]"
                Case DefaultOperators.YearEqualsNumber
                    Return "Year Equals [number]"
                Case Else
                    Return op.ToString
            End Select
        End Function
        ''' <summary>
        ''' Handles the list component's Connected event. Registration is first set up lazily, the
        ''' same way Register does it. The CurrencyManager is then fetched only at run time, and
        ''' only when both a data source and a binding context exist. A failure while fetching is
        ''' swallowed, and ListManager keeps its former value.
        ''' </summary>
        Private Sub OnConnected()
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If

            If Not dataSource Is Nothing And Not Me.BindingContext Is Nothing And Not Me.DesignMode Then

                Try
                    If Not dataSource.MutableEntityList Is Nothing Then
                        ListManager = CType(Me.BindingContext(dataSource.MutableEntityList), CurrencyManager)
                    End If
                Catch
                End Try


            End If
        End Sub
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Does nothing unless the registration check passes. It then requires either a descriptor
        ''' or a field name, so that a button with no field shows an error instead of an empty
        ''' lookup.
        ''' </summary>
        Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
            If Not ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days Then
                Exit Sub
            End If
            If Me.FieldDescriptor Is Nothing AndAlso Me.FieldDescriptorName = String.Empty Then
                MessageBox.Show("You need to assign a lookup field to this button in the layout editor!", ThisAddon.SubProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The monitor is created and hooked before ShowLookup so the opening of the lookup
            ' window is observed. One a former click left running is released first.
            If WinMonitor IsNot Nothing Then
                RemoveHandler WinMonitor.WindowOpen, AddressOf WinMonitor_WindowOpen
                WinMonitor.Dispose()
            End If
            WinMonitor = New OpenWindowsMonitor
            AddHandler WinMonitor.WindowOpen, AddressOf WinMonitor_WindowOpen
            ' Set before ShowLookup because WinMonitor_WindowOpen and
            ' GetFieldValueWithActMonitoring read it when the window appears; for the name path it
            ' is overwritten once the name resolves.
            LookupField = Me.FieldDescriptor
            If Not Me.FieldDescriptor Is Nothing Then
                ActApplication.Instance.UILookupManager.ShowLookup(Me.FieldDescriptor)
            Else
                Dim dbfd As DBFieldDescriptor = Nothing
                ' An exception while resolving the name is swallowed and leaves dbfd as Nothing.
                ' No lookup then opens, although the monitor is already running.
                Try
                    dbfd = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor(Me.FieldDescriptorName, Nothing)
                Catch ex As Exception
                End Try
                If Not dbfd Is Nothing Then
                    LookupField = CType(dbfd, MutableEntityFieldDescriptor)
                    ActApplication.Instance.UILookupManager.ShowLookup(CType(dbfd, MutableEntityFieldDescriptor))
                End If

            End If
        End Sub

        Private Sub Button_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
            If e.Button = MouseButtons.Right Then
                Me.ShowMenu(sender, e)
            End If
        End Sub
        ''' <summary>
        ''' Clamps the size to at least 4 pixels in each direction, so a width of 0 becomes 4, which
        ''' keeps the button visible and selectable on the layout.
        ''' </summary>
        Protected Overrides Sub SetBoundsCore(ByVal X As Integer, ByVal Y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
            Dim minSize As Integer = 4
            If width < minSize Then width = minSize
            If height < minSize Then height = minSize
            MyBase.SetBoundsCore(X, Y, width, height, specified)
        End Sub
        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
        ''' <summary>
        ''' Rebuilds the menu on every right-click and disposes the previous one first, so handlers
        ''' are never stacked on old items. The "-" text makes the middle item a separator, and the
        ''' menu opens at the mouse position relative to the button.
        ''' </summary>
        Private Sub ShowMenu(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
            ContextMenu1 = New System.Windows.Forms.ContextMenu()

            mnuSep = New System.Windows.Forms.MenuItem()
            mnuAbout = New System.Windows.Forms.MenuItem()
            mnuOnlineHelp = New System.Windows.Forms.MenuItem()
            ' Initialize the MenuItems for the ContextMenu.
            ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuOnlineHelp, mnuSep, mnuAbout})

            mnuOnlineHelp.Index = 0
            mnuOnlineHelp.Text = "Online help"

            mnuSep.Index = 1
            mnuSep.Text = "-"

            mnuAbout.Index = 2
            mnuAbout.Text = "About..."

            ' Add an event handler to the MenuItem.
            AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
            AddHandler mnuAbout.Click, AddressOf Register

            ContextMenu1.Show(Me, New Point(e.X, e.Y))

        End Sub
        Private Sub OnlineHelp(sender As Object, e As EventArgs)
            ThisAddon.OpenOnlineManual()
        End Sub
        ''' <summary>
        ''' Registration may not exist yet if the list never connected, so it is created here before
        ''' the About window is shown.
        ''' </summary>
        Private Sub Register(sender As Object, e As EventArgs)
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If
            ThisAddon.Registration.ShowAboutWindow()
        End Sub


        ''' <summary>
        ''' The setter casts to DBFieldDescriptor. If that cast throws, the exception is swallowed
        ''' and the former field stays in place; Nothing clears it.
        ''' </summary>
        Public Property FieldDescriptor() As MutableEntityFieldDescriptor Implements IMutableEntityFieldBoundControl.FieldDescriptor
            Get
                Return CType(_Field, MutableEntityFieldDescriptor)
            End Get
            Set
                Try
                    _Field = CType(Value, DBFieldDescriptor)
                Catch ex As Exception

                End Try

            End Set

        End Property
        <CategoryAttribute("Data")> Public Property FieldDescriptorName() As String
            Get
                Return _FieldName
            End Get
            Set
                Try
                    _FieldName = Value
                Catch ex As Exception

                End Try

            End Set

        End Property
        ''' <summary>
        ''' Only stored and returned; no other member of this class reads it.
        ''' </summary>
        <CategoryAttribute("Data")> Public Property CriteriaColumn() As CriteriaColumn
            Get
                Return _CriteriaColumn
            End Get
            Set
                _CriteriaColumn = Value
            End Set

        End Property
        ''' <summary>
        ''' Returns Nothing instead of an array of allowed field types.
        ''' </summary>
        Public Function GetFieldTypeFilter() As FieldDataType() Implements IMutableEntityFieldBoundControl.GetFieldTypeFilter
            Return Nothing
        End Function

        ''' <summary>
        ''' Setting a non-null component subscribes OnConnected to its Connected event, which is the
        ''' only path by which ListManager is filled.
        ''' </summary>
        Public Property ListComponent() As MutableEntityListComponent Implements IMutableEntityFieldBoundControl.ListComponent
            Get
                Return dataSource
            End Get
            Set(ByVal Value As MutableEntityListComponent)
                dataSource = Value
                If dataSource IsNot Nothing Then AddHandler dataSource.Connected, AddressOf OnConnected
            End Set
        End Property
        ''' <summary>
        ''' These two hold the combo boxes of the most recently opened lookup form, read from its
        ''' private fields by name.
        ''' </summary>
        Private cboOperators As ComboBox
        Private cboValue As ComboBox
        Private eventInfo As EventInfo
        Private info As ConstructorInfo
        Private targetObject As Object
        Private d As System.Delegate
        ''' <summary>
        ''' Reacts to each window the monitor reports. For the lookup form it pre-selects the
        ''' operator and fills the value box. When an MDI form is reported, the handler is unhooked
        ''' and the monitor reference dropped, so later windows are ignored.
        ''' </summary>
        Private Sub WinMonitor_WindowOpen(sender As Object, e As EventOpenWindowsArgs)
            If e.TypeOfForm = EventOpenWindowsArgs.FormType.FrmLookup Then
                cboOperators = CType(Hack.GetFieldValue(e.Form, "operatorComboBox"), ComboBox)
                cboValue = CType(Hack.GetFieldValue(e.Form, "valueComboBox"), ComboBox)
                If Not cboOperators Is Nothing Then
                    If cboOperators.Items.Count > 0 Then
                        Try
                            ' The list may hold operator objects, which are matched by enum name,
                            ' or plain items, which are matched by label text. If nothing matches,
                            ' the window's own selection stays, and any exception is swallowed.
                            If TypeOf (cboOperators.Items(0)) Is [Operator] Then
                                'Operator-Objekte!!!
                                For i = 0 To cboOperators.Items.Count - 1
                                    If CType(cboOperators.Items(i), [Operator]).OperatorEnum.ToString = Me.DefaultOperator.ToString Then
                                        cboOperators.SelectedIndex = i
                                        Exit For
                                    End If
                                Next
                            Else
                                Dim op As String = Me.GetOperatorSyntax(Me.DefaultOperator)
                                For i = 0 To cboOperators.Items.Count - 1
                                    If cboOperators.Items(i).ToString = op Then
                                        cboOperators.SelectedIndex = i
                                        Exit For
                                    End If
                                Next
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                End If
                If Not cboValue Is Nothing Then

                    Try
                        ' ob stays Nothing when ListManager is unset or has no current item, which
                        ' sends the code to DefaultSearchedValue.
                        Dim ob As Object = Nothing
                        Try
                            ob = Me.ListManager.Current
                        Catch ex As Exception
                        End Try
                        ' The field value wins only when DefaultToFieldValue is on, there is a
                        ' current record and the field holds a value. Otherwise
                        ' DefaultSearchedValue is used. An empty DefaultSearchedValue leaves the
                        ' box as the window filled it, and "<empty>", compared case-insensitively,
                        ' so "<EMPTY>" too, clears the box.
                        If Me.DefaultToFieldValue AndAlso Not ob Is Nothing AndAlso Not LookupField.GetValue(ob) Is Nothing Then
                            cboValue.Text = Me.GetFieldValueWithActMonitoring
                        Else
                            If Me.DefaultSearchedValue <> String.Empty Then
                                If Me.DefaultSearchedValue.ToLower = "<empty>" Then
                                    cboValue.Text = ""
                                Else
                                    cboValue.Text = Me.DefaultSearchedValue
                                End If
                            End If

                        End If
                    Catch ex As Exception
                    End Try
                End If

            End If
            If e.TypeOfForm = EventOpenWindowsArgs.FormType.MDIForm Then
                RemoveHandler WinMonitor.WindowOpen, AddressOf WinMonitor_WindowOpen
                WinMonitor = Nothing
            End If
        End Sub
        ''' <summary>
        ''' Loads the plugin assembly from the Plugins folder under the application directory. It
        ''' looks up the type ignoring case and takes the first public method named GetFieldValue
        ''' with three parameters. That method is invoked with no target, so it must be Shared; it
        ''' receives LookupField and two Nothing arguments. The result is returned as a string, or
        ''' Nothing when no such method exists.
        ''' </summary>
        Public Function GetFieldValueWithActMonitoring() As String
            Dim ret As String = Nothing

            Dim actmoniFilename As String = "Fenmelix.ActMonitoring.DLL"
            Dim typeName As String = "Fenmelix.ActMonitoring.CurrentRecordManager.Values"
            Dim m_ActMoniPath As String = My.Application.Info.DirectoryPath & "\Plugins\" & actmoniFilename
            Dim m_ActMoniAssembly As Assembly = Nothing
            Try
                m_ActMoniAssembly = Assembly.LoadFrom(m_ActMoniPath)
            Catch
            End Try

            Dim valueType As Type = m_ActMoniAssembly.GetType(typeName, False, True)
            ' A missing type surfaces as an ArgumentException; in WinMonitor_WindowOpen that
            ' exception is swallowed and the value box is left untouched.
            If valueType Is Nothing Then Throw New ArgumentException("Can't load type " & typeName)
            Dim getFieldValueInfo As MethodInfo = Nothing
            Dim mis As MethodInfo() = valueType.GetMethods
            For Each mi As MethodInfo In mis
                If mi.Name = "GetFieldValue" AndAlso mi.GetParameters.Length = 3 Then
                    getFieldValueInfo = mi
                    Exit For
                End If
            Next
            If Not getFieldValueInfo Is Nothing Then


                Dim values As New List(Of Object)
                values.Add(LookupField)
                values.Add(Nothing) 'not used
                values.Add(Nothing) 'not used

                ret = CStr(getFieldValueInfo.Invoke(Nothing, values.ToArray))
            End If
            Return ret
        End Function
    End Class
End Namespace
