' Adds a dial button beside each phone-number field on ACT! main-entity views, and beside any
' pick-list field bound to the configured Skype-name field. Clicking a button starts a call
' through a skype:, Tel: or Lync15: URI. OnLoad only wires logon handling, global error handlers
' and registration; AfterLogon then hooks view loading and logoff and creates the layout monitors
' and trace log. ScanLayout places the buttons and is reached from ViewLoaded, from the closing of
' the layout designer, after a delayed layout change and after the options dialog is accepted. The
' shared ButtonsShown flags keep a table's view from being rescanned on every load until logoff or
' the designer clears them, and a one-shot timer opens the history or note window after a call.
Imports Act.UI

Class Plugin
    Implements IPlugin

#Region "Public Variables"
    ''' <summary>
    ''' Shared ACT! application captured in OnLoad; every shared method below reads the current
    ''' view, record and framework through it.
    ''' </summary>
    Public Shared WithEvents ACTAPPL As ActApplication
    Public Shared ThisAddon As New ACTExpo.FenmelixAddon("Skype Plugin for ACT!", 269, ACTExpo.FenmelixAddon.ActVersion.ACT2011_to_v22, "", "", 14)
    Public Shared AddonCommandInterface As ACTExpo.Command  '' leave this variable uninitialized.
    Private Shared HasShownTrial As Boolean
    Private WithEvents LayoutMonitor As ActMonitoring.LayoutDesignerMonitor
    Private WithEvents LayoutChangeMonitor As ActMonitoring.LayoutChangeMonitor
    ''' <summary>
    ''' One flag per table index returned by GetTableFromView, indexes 0 to 4. True means buttons
    ''' were already added for that table's view, so ViewLoaded skips rescanning it; both reset
    ''' loops clear all five entries.
    ''' </summary>
    Private Shared ButtonsShown(4) As Boolean
#End Region

    ''' <summary>
    ''' One-shot timer that delays the rescan after a layout change by LAYOUTSCAN_DELAY; its Tick
    ''' handler disables it before scanning.
    ''' </summary>
    Private WithEvents LayoutChangeTimer As New Timer
    ''' <summary>
    ''' Shared one-shot timer started by But_click, so the history or note window opens
    ''' HISTORYWINDOW_DELAY milliseconds after the call is launched.
    ''' </summary>
    Private Shared WithEvents OpenHistoryTimer As New Timer

    Friend Shared AppSettingsLocation As ACTExpo.ApplicationSettings.Location
    ''' <summary>
    ''' Created in ACTAPP_AfterLogon, so it stays Nothing until the first logon completes; But_click
    ''' writes each launched URI to it.
    ''' </summary>
    Friend Shared Log As ACTExpo.Files.TraceLog



#Region "Initialization Code"

    ''' <summary>
    ''' Called when the addon is loading.
    ''' Do all your initializations here.
    ''' </summary>
    ''' <param name="actApp">current instance of ActApplication</param>
    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ' Any exception during loading is shown through the addon's error dialog instead of
        ' escaping the plugin load.
        Try


            ''  INITIALIZE GLOBAL VARIABLES

            ''  get our variables setup
            ACTAPPL = actApp

            ''  event handlers.
            AddHandler actApp.AfterLogon, AddressOf Me.ACTAPP_AfterLogon

            ''  ===================================================================================================
            ''  ADD ERROR HANDLER
            ''  ===================================================================================================


            Dim GlobalErrorHandler As New ACTExpo.ErrorHandler(ThisAddon)
            ' Routes unhandled exceptions from any thread, and Windows Forms UI-thread exceptions,
            ' to the addon's error handler for the rest of the process.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf GlobalErrorHandler.UnhandledException
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf GlobalErrorHandler.GlobalExceptionControl


            ''  ===================================================================================================
            ''  ADD REGISTRATION
            ''  ===================================================================================================

            ''  registration key and salt are placeholders.
            ThisAddon.Registration = New ACTExpo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)


        Catch ex As Exception
            ACTExpo.GlobalError.ShowError(ThisAddon, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This should be the rest of the initialization which is dependent upon the registration/db connection.
    ''' </summary>
    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)

        ''  initiate the variables to the appropriate place.
        ThisAddon.Registration.InitializationAfterLogon()

        ' These hooks are added at each logon and removed again in ACTAPP_BeforeLogoff, so a later
        ' logon does not register them twice.
        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff

        ' Assigning the WithEvents fields attaches their Handles methods, so designer closes and
        ' layout changes reach this class only from this point on.
        LayoutMonitor = New ActMonitoring.LayoutDesignerMonitor
        LayoutChangeMonitor = New ActMonitoring.LayoutChangeMonitor(ACTAPPL)

        Log = New ACTExpo.Files.TraceLog(ThisAddon, "Trace.log", True)

    End Sub

    ''' <summary>
    ''' Only main-entity views get buttons, and only the first time each table's view loads; the gap
    ''' setting is read on every load, so its current value is used.
    ''' </summary>
    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)

        Select Case ACTExpo.ACTFunctions.GetCurrentViewGenericMainEntitiesOnlyType(ACTAPPL)
            Case ACTExpo.ACTFunctions.GenericViewType.MainEntity
                If Not ButtonsShown(ACTExpo.ACTFunctions.GetTableFromView(ACTAPPL)) Then
                    ScanLayout(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.BUTTON_GAP, AppSettingsLocation))
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Designer edits can move or replace controls, so every flag is cleared and the current view
    ''' is rescanned at once; passing Nothing works because ACTAPP_ViewLoaded never reads its
    ''' arguments.
    ''' </summary>
    Private Sub LayoutMonitor_LayoutDesignerClose() Handles LayoutMonitor.LayoutDesignerClose
        For i = 0 To 4
            ButtonsShown(i) = False
        Next i
        ACTAPP_ViewLoaded(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Clearing the flags makes the next logon rescan every view, and removing the two handlers
    ''' pairs with the AddHandler calls made at logon.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs)
        For i = 0 To 4
            ButtonsShown(i) = False
        Next i

        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        ThisAddon.Registration.ResetUser()
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the dial buttons on the current view: it removes every earlier QuickDialer button,
    ''' collects the target controls, adds one button per target and marks the view's table as done.
    ''' Views whose type value is above 4 are left untouched.
    ''' </summary>
    Friend Shared Sub ScanLayout(ByVal Gap As Integer)
        Dim ViewType As ACTExpo.ACTFunctions.ViewType = ACTExpo.ACTFunctions.GetCurrentViewType(ACTAPPL)
        If ViewType > 4 Then Exit Sub
        ' Removing earlier buttons first lets ScanLayout run repeatedly, after layout or option
        ' changes, without stacking duplicate buttons.
        Dim Dial As List(Of Object) = ACTExpo.SearchLayout.ControlsByName("QuickDialer", ACTAPPL.CurrentView)
        If Dial IsNot Nothing Then
            For Each ctrl In Dial
                Dim M As System.Windows.Forms.Control = ctrl.Parent
                M.Controls.Remove(ctrl)
                ctrl.Dispose()
            Next
        End If
        Dim PhoneControls As List(Of ACTExpo.FieldControl) = ACTExpo.SearchLayout.FieldControlsByType("Act.Framework.ComponentModel.PhoneNumberEditor", ACTAPPL.CurrentView)


        ' The Skype-name field is configured per view type; an empty setting means only phone
        ' editors get buttons.
        Dim SkypeNameField As String = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SKYPENAME_FIELD(ViewType))


        If Not SkypeNameField = String.Empty Then

            Dim oDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            ' If the field name cannot be resolved, the exception is swallowed and oDescriptor
            ' stays Nothing, so pick lists are skipped.
            Try
                oDescriptor = ACTAPPL.ActFramework.GetFieldDescriptor(SkypeNameField, True)
            Catch ex As Exception

            End Try
            If Not oDescriptor Is Nothing Then
                ' Pick-list controls count only when bound to the configured field name. They are
                ' appended to the phone list, which is created here when no phone editor was
                ' found.
                Dim PickListControls As List(Of ACTExpo.FieldControl) = ACTExpo.SearchLayout.FieldControlsByType("Act.UI.PickList.*", ACTAPPL.CurrentView)
                If PickListControls IsNot Nothing Then
                    For Each PC In PickListControls
                        If PC.DBFieldDescriptor IsNot Nothing Then
                            If PC.DBFieldDescriptor.Name = SkypeNameField Then
                                If PhoneControls Is Nothing Then PhoneControls = New List(Of ACTExpo.FieldControl)
                                PhoneControls.Add(PC)
                            End If
                        End If
                    Next
                End If
            End If
        End If

        If PhoneControls IsNot Nothing Then
            For Each Con As ACTExpo.FieldControl In PhoneControls
                Dim myBut As New Button
                myBut.Name = "QuickDialer"
                myBut.BackgroundImageLayout = ImageLayout.Stretch
                myBut.Text = ""
                ' The icon is read from the embedded resource named by the assembly's simple name
                ' (the part of FullName before the first comma) followed by ".phone_small1.png".
                myBut.BackgroundImage = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(",")(0) + ".phone_small1.png"))

                ' http://stackoverflow.com/questions/10159463/how-to-get-instance-of-activex-control (Useful info. Thanks.)

                Dim MyParent As Windows.Forms.Control = TryCast(Con.Control, Windows.Forms.Control)
                ' A phone editor sits inside a container, so its parent is used for placement;
                ' other controls are positioned from their own bounds.
                If MyParent IsNot Nothing Then
                    If TypeOf MyParent Is Act.Framework.ComponentModel.PhoneNumberEditor Then
                        Try
                            MyParent = MyParent.Parent
                        Catch ex As Exception

                        End Try

                    End If

                End If
                If MyParent IsNot Nothing Then
                    Dim pHeight As Integer
                    ' The button is square, at least 21 pixels, bottom-aligned with the target and
                    ' Gap pixels to its right. Example: a target 18 high with Bottom 118 and Right
                    ' 300, and Gap 5, gives a 21 by 21 button at Left 305, Top 97.
                    If MyParent.Height < 21 Then
                        pHeight = 21
                    Else
                        pHeight = MyParent.Height
                    End If
                    myBut.Size = New Size(pHeight, pHeight)
                    myBut.Left = MyParent.Right + Gap
                    myBut.Top = MyParent.Bottom - pHeight
                    ' The tag carries the field control, so But_click can later find the field and
                    ' read the current record.
                    myBut.Tag = Con
                    AddHandler myBut.Click, AddressOf But_click
                    AddHandler myBut.MouseDown, AddressOf But_Mousedown
                    ' Added to the target's own parent so both share one coordinate space;
                    ' BringToFront keeps the button above overlapping controls.
                    MyParent.Parent.Controls.Add(myBut)
                    myBut.BringToFront()

                End If
            Next

            ' Set whenever a target list existed, even if no button could be placed; a view with
            ' no matching control stays unflagged and is rescanned on each load.
            ButtonsShown(ACTExpo.ACTFunctions.GetTableFromView(ACTAPPL)) = True
        End If
    End Sub

    ''' <summary>
    ''' Resolves the clicked button's field, reads a phone number or a Skype name from the current
    ''' record, launches the matching URI and then may start the history timer. Nothing happens
    ''' unless the registration reports that the user has access.
    ''' </summary>
    Private Shared Sub But_click(ByVal sender As Object, ByVal e As EventArgs)
        If Not ThisAddon.Registration.HasUserClearedAccess() Then Exit Sub

        Dim Con As ACTExpo.FieldControl = TryCast(sender.tag, ACTExpo.FieldControl)
        If Con IsNot Nothing Then
            ' Same container lookup as in ScanLayout, because the field descriptor is read from
            ' the container object.
            Dim MyParent As Windows.Forms.Control = TryCast(Con.Control, Windows.Forms.Control)
            If MyParent IsNot Nothing Then
                If TypeOf MyParent Is Act.Framework.ComponentModel.PhoneNumberEditor Then
                    Try
                        MyParent = MyParent.Parent
                    Catch ex As Exception

                    End Try
                End If
            End If
            If MyParent IsNot Nothing Then
                Dim thecontrol As Object = MyParent
                Dim CallNumber As String = Nothing
                Dim SkypeName As String = Nothing

                Dim ControlField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                Try
                    ' Late-bound read; if the object lacks a FieldDescriptor member, ControlField
                    ' stays Nothing and the user sees the field-access error.
                    ControlField = thecontrol.FieldDescriptor
                Catch ex As Exception
                End Try
                If ControlField IsNot Nothing Then
                    ' Field type 17 is handled as a phone field; any other type is read as a Skype
                    ' name.
                    If ControlField.ACTFieldType = 17 Then
                        ' this is a phone number field
                        Dim myPhoneNumber As Act.Framework.Phones.PhoneNumber = Nothing
                        Try
                            myPhoneNumber = ControlField.GetValue(ACTExpo.ACTFunctions.GetCurrentRecord(ACTAPPL))
                        Catch ex As Exception

                        End Try
                        If myPhoneNumber IsNot Nothing Then
                            CallNumber = myPhoneNumber.RawNumber
                            ' When the stored raw number is empty but the editor shows text, only
                            ' characters IsNumeric accepts are kept, so "(555) 123-4567" becomes
                            ' "5551234567".
                            If CallNumber = String.Empty Then
                                ' DB not cleaned but layout is?
                                Dim TmpCallNumber As String = CType(Con.Control, Act.Framework.ComponentModel.PhoneNumberEditor).Text
                                If TmpCallNumber <> String.Empty Then
                                    Log.Write(String.Format("Unable to get the phone number from the database. Using the one in the layout, ie. {0}.", TmpCallNumber))
                                    Dim MyChars As New List(Of String)
                                    For i = 0 To TmpCallNumber.Length - 1
                                        If IsNumeric(TmpCallNumber.Substring(i, 1)) Then
                                            MyChars.Add(TmpCallNumber.Substring(i, 1))
                                        End If
                                    Next
                                    CallNumber = Join(MyChars.ToArray, "")
                                End If
                            End If
                            If CallNumber <> String.Empty Then
                                ' With REMOVE_ZERO on, one leading zero is dropped before the
                                ' country code is prefixed. For example, raw "0201234567" with
                                ' country code "44" becomes "44201234567" and is later launched as
                                ' "skype:+44201234567".
                                If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.REMOVE_ZERO) Then
                                    If CallNumber.Substring(0, 1) = "0" Then CallNumber = CallNumber.Substring(1)
                                End If

                                CallNumber = myPhoneNumber.CountryCode & CallNumber
                            End If

                        Else
                            MessageBox.Show("Unable to get phone number!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                    Else
                        ' this is a Skype Field
                        Try
                            ' Errors are swallowed and SkypeName stays Nothing, which compares
                            ' equal to an empty string, so nothing is launched, though the history
                            ' timer can still start.
                            SkypeName = ControlField.GetValue(ACTExpo.ACTFunctions.GetCurrentRecord(ACTAPPL))
                        Catch ex As Exception

                        End Try
                    End If
                Else
                    MessageBox.Show("Unable to get access to the field!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                Dim SkypeForBusiness As Boolean = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SKYPE_FOR_BUSINESS)

                ' A phone number takes precedence over a Skype name; spaces are stripped because
                ' the URI is built straight from the string.
                If CallNumber <> String.Empty Then
                    CallNumber = CallNumber.Replace(" ", "")

                    ' With the Skype for Business setting on, the number goes to a Tel: URI.
                    ' Otherwise skype: is tried first and Tel: is used when Process.Start throws.
                    ' The user is warned only when every attempt throws, and then no history timer
                    ' starts.
                    If SkypeForBusiness Then
                        Try
                            ' Changed this code to match ACTLync app
                            Process.Start("Tel:+" & CallNumber)
                            Log.Write("Tel:+" & CallNumber)
                        Catch ex As Exception
                            Try
                                Process.Start("Tel:+" & CallNumber)
                                Log.Write("Tel:+" & CallNumber)
                            Catch ex2 As Exception
                                MessageBox.Show("Unable to send the phone number to Skype. Make sure the Skype program is installed on this computer.", ThisAddon.Name)
                                Exit Sub
                            End Try
                        End Try
                    Else
                        Try
                            Process.Start("skype:+" & CallNumber)
                            Log.Write("skype:+" & CallNumber)
                        Catch ex As Exception
                            ' try Lync if Skype doesn't work
                            Try
                                Process.Start("Tel:+" & CallNumber)
                                Log.Write("Tel:+" & CallNumber)
                            Catch ex2 As Exception
                                MessageBox.Show("Unable to send the phone number to Skype. Make sure the Skype program is installed on this computer.", ThisAddon.Name)
                                Exit Sub
                            End Try
                        End Try
                    End If

                ElseIf SkypeName <> String.Empty Then
                    ' Skype names use Lync15: under the Skype for Business setting and skype:
                    ' otherwise, falling back to Lync15: on failure; surrounding spaces are
                    ' trimmed.
                    If SkypeForBusiness Then
                        Try
                            Process.Start("Lync15:" & Trim(SkypeName))
                            Plugin.Log.Write("Lync15:" & Trim(SkypeName))
                        Catch ex As Exception
                            MessageBox.Show("Unable to send the skype name to Skype. Make sure the Skype program is installed on this computer.", ThisAddon.Name)
                            Exit Sub
                        End Try
                    Else
                        Try
                            Process.Start("skype:" & Trim(SkypeName))
                            Log.Write("skype:+" & Trim(SkypeName))
                        Catch ex As Exception
                            ' try Lync if Skype doesn't work
                            Try
                                Process.Start("Lync15:" & Trim(SkypeName))
                                Plugin.Log.Write("Lync15:" & Trim(SkypeName))
                            Catch ex2 As Exception
                                MessageBox.Show("Unable to send the skype name to Skype. Make sure the Skype program is installed on this computer.", ThisAddon.Name)
                                Exit Sub
                            End Try
                        End Try
                    End If
                End If
                ' CREATE_HISTORY wins, and CREATE_NOTE is read only when history creation is off,
                ' matching the order in OpenHistoryTimer_Tick. The timer starts whenever either
                ' setting asks for it, even if no number or name was found.
                Dim CreateRecord As Boolean
                If Not ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CREATE_HISTORY) Then
                    CreateRecord = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CREATE_NOTE)
                Else
                    CreateRecord = True
                End If
                If CreateRecord Then
                    OpenHistoryTimer.Interval = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.HISTORYWINDOW_DELAY)
                    OpenHistoryTimer.Enabled = True
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' A new context menu with the options and about entries is attached on each right button
    ''' press; other mouse buttons do nothing here.
    ''' </summary>
    Private Shared Sub But_Mousedown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Dim MyContextMenu As New ContextMenu

            Dim mButton As Button = TryCast(sender, Button)
            If mButton IsNot Nothing Then
                Dim mnuOptions As New MenuItem("Advanced Options...")
                Dim mnuSeparator As New MenuItem("-")
                Dim mnuAbout As New MenuItem("About...")

                AddHandler mnuOptions.Click, AddressOf Plugin.mnuOptions_Click
                AddHandler mnuAbout.Click, AddressOf Plugin.mnuAbout_Click

                MyContextMenu.MenuItems.Add(mnuOptions)
                MyContextMenu.MenuItems.Add(mnuSeparator)
                MyContextMenu.MenuItems.Add(mnuAbout)

                mButton.ContextMenu = MyContextMenu
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepting the dialog rescans the current view, so changed settings such as the gap or the
    ''' Skype-name field apply at once; ScanLayout removes the old buttons first.
    ''' </summary>
    Private Shared Sub mnuOptions_Click(sender As Object, e As EventArgs)
        Dim SettingsForm As New frmAdvancedOptions
        Dim WindowResult As DialogResult
        WindowResult = SettingsForm.ShowDialog()
        If WindowResult = DialogResult.OK Then
            ScanLayout(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.BUTTON_GAP))
        End If

    End Sub

    Private Shared Sub mnuAbout_Click(sender As Object, e As EventArgs)
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

    ''' <summary>
    ''' Each layout change reloads the delay from LAYOUTSCAN_DELAY and enables the timer; the view
    ''' type is stored in the tag, but the tick handler never reads it.
    ''' </summary>
    Private Sub LayoutChangeMonitor_LayoutChanged(sender As Object, e As ActMonitoring.LayoutChangeMonitorEventArgs) Handles LayoutChangeMonitor.LayoutChanged
        LayoutChangeTimer.Interval = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LAYOUTSCAN_DELAY)
        LayoutChangeTimer.Enabled = True
        LayoutChangeTimer.Tag = e.ViewType
    End Sub

    ''' <summary>
    ''' Disabling first makes each enabling of the timer produce a single rescan.
    ''' </summary>
    Private Sub LayoutChangeTimer_Tick(sender As Object, e As EventArgs) Handles LayoutChangeTimer.Tick
        LayoutChangeTimer.Enabled = False
        If LayoutChangeTimer IsNot Nothing Then
            ScanLayout(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.BUTTON_GAP))
        End If
    End Sub

    ''' <summary>
    ''' Runs once per enabling; if the menu command throws, the user gets a message instead of an
    ''' unhandled error.
    ''' </summary>
    Private Shared Sub OpenHistoryTimer_Tick(sender As Object, e As EventArgs) Handles OpenHistoryTimer.Tick
        OpenHistoryTimer.Enabled = False

        Try


            If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CREATE_HISTORY) Then
                ' These ACT! UI command URIs open the record-history window or the insert-note
                ' window for the current record.
                ACTExpo.Command.ClickMenuItem("act-ui://recordhistory", ACTAPPL)
            ElseIf ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CREATE_NOTE) Then
                ACTExpo.Command.ClickMenuItem("act-ui://insertnote", ACTAPPL)
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to open the New History window!", ThisAddon.Name)
        End Try

    End Sub


End Class
