' Manages one add-on command in the host's menus and toolbars. AddMenuItem registers a handler
' under a URN, adds a text-only button under the parent menu named by the URN up to its last
' slash, then adds an icon button to toolbars picked by per-user registry flags. RemoveMenuItem
' undoes this by revoking the command and taking the URN's controls off the connected menu and a
' fixed list of toolbars. AddMenuItem first calls RemoveMenuItem when the URN already exists, so
' re-adding replaces the menu entry instead of duplicating it.
Imports Microsoft.Win32

Public Class clsMenusAndToolbars

    ''' <summary>
    ''' Holds the per-user settings key; AddMenuItem reassigns it on every call.
    ''' </summary>
    Private Shared Key As RegistryKey


    Public Shared Sub RemoveMenuItem(ByVal urn As String)
        Try
            ' The command is revoked first. Any failure in this outer block, such as a missing
            ' menu or parent, silently skips everything after it, including the toolbar cleanup.
            ACTAPP.RevokeCommand(urn)
            ' The child is found by its full URN, and its parent by the URN cut at its last slash.
            Dim c As Act.UI.Core.CommandBarControl = ACTAPP.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item(urn)
            'remove the connected menu 
            ACTAPP.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item(GetParentControlURN(urn)).RemoveSubItem(c)

            'remove toolbar items
            Dim index As Integer
            ' Each toolbar has its own Try, so a toolbar without the button does not stop removal
            ' from the others.
            Dim toolbars() As String = New String() {"Contact Detail Toolbar", "Company Detail Toolbar", "Group Detail Toolbar", "Contact List Toolbar", "Opportunity List Toolbar", "CalendarToolbar", "Task List Toolbar"}
            For index = 0 To toolbars.GetUpperBound(0)
                Try
                    Dim tc As Act.UI.Core.CommandBarControl = ACTAPP.Explorer.CommandBarCollection.Item(toolbars(index)).ControlCollection.Item(urn)
                    ACTAPP.Explorer.CommandBarCollection.Item(toolbars(index)).ControlCollection.Remove(tc)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception

        End Try

    End Sub

    Public Shared Sub AddMenuItem(ByVal urn As String, ByVal MenuText As String, ByVal Handler As Act.UI.CommandHandler)
        Try

            ' The urn must contain "/": with no slash, LastIndexOf gives -1, Substring throws, and
            ' the outer Catch shows the error dialog. The parent menu must already exist under
            ' "Connected Menus".
            Dim ConnectedMenusControlCollection As Act.UI.Core.CommandBarControl = ACTAPP.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item(GetParentControlURN(urn))

            If MenuItemExists(urn) Then
                RemoveMenuItem(urn)
            End If


            ' Both the caption and the tooltip are MenuText. The URN links the button to the
            ' handler registered below.
            Dim c1 As New Act.UI.Core.CommandBarButton(MenuText, MenuText, Nothing, urn, Nothing, Nothing)
            c1.DisplayStyle = Act.UI.Core.CommandBarControl.ItemDisplayStyle.TextOnly
            ' The menu item is attached only if registration succeeds. The toolbar buttons below
            ' are added either way.
            If ACTAPP.RegisterCommand(urn, Handler) Then
                ConnectedMenusControlCollection.AddSubItem(c1)
            End If

            ' The icon comes from an embedded resource named assembly name + "." + cAppName
            ' without spaces + ".ico". For example, assembly "Calc" and app "My App" give
            ' "Calc.MyApp.ico". If that resource is missing, the Icon cannot be built, no toolbar
            ' button is added, and the outer Catch reports it.
            Dim icon As New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & "." & cAppName.Replace(" ", "") & ".ico"))

            Dim cbContactDetail As Act.UI.Core.CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Contact Detail Toolbar")
            Dim cbContactList As Act.UI.Core.CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Contact List Toolbar")
            Dim cbCompanyDetail As Act.UI.Core.CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Company Detail Toolbar")
            Dim cbCompanyList As Act.UI.Core.CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Company List Toolbar")
            Dim cbGroupDetail As Act.UI.Core.CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Group Detail Toolbar")
            Dim cbGroupList As Act.UI.Core.CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Group List Toolbar")
            Dim cbCalendar As Act.UI.Core.CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("CalendarToolbar")
            Dim cbOpportunityList As Act.UI.Core.CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Opportunity List Toolbar")
            Dim cbTaskList As Act.UI.Core.CommandBar = ACTAPP.Explorer.CommandBarCollection.Item("Task List Toolbar")

            ' One button instance is added to every enabled toolbar.
            Dim ToolBarItem As New Act.UI.Core.CommandBarButton(cAppName, cAppName, Nothing, urn, icon)

            ' CreateSubKey opens the key, or creates it on first run, so the reads below always
            ' have a key. Missing values fall back to their defaults: contact on (1), all others
            ' off (0).
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\" & cAppName & "\Application\Integrate")
            ' With no ToolbarContact value, the default 1 puts the button on the contact detail
            ' toolbar. Storing 0 hides it.
            If Key.GetValue("ToolbarContact", 1) <> 0 Then
                Try
                    cbContactDetail.ControlCollection.Add(ToolBarItem)
                Catch ex As Exception

                End Try
            End If
            If Key.GetValue("ToolbarCompany", 0) <> 0 Then
                Try
                    cbCompanyDetail.ControlCollection.Add(ToolBarItem)
                Catch ex As Exception

                End Try
            End If
            If Key.GetValue("ToolbarGroup", 0) <> 0 Then
                Try
                    cbGroupDetail.ControlCollection.Add(ToolBarItem)

                Catch ex As Exception

                End Try
            End If
            If Key.GetValue("ToolbarCalendar", 0) <> 0 Then
                Try
                    cbCalendar.ControlCollection.Add(ToolBarItem)
                Catch ex As Exception

                End Try
            End If
            If Key.GetValue("ToolbarOpportunity", 0) <> 0 Then
                Try
                    cbOpportunityList.ControlCollection.Add(ToolBarItem)
                Catch ex As Exception

                End Try
            End If
            If Key.GetValue("ToolbarTask", 0) <> 0 Then
                Try
                    cbTaskList.ControlCollection.Add(ToolBarItem)
                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception
            ' Any failure outside the per-toolbar Try blocks shows the full exception text in the
            ' error dialog.
            Dim f As New FormError(ex.ToString)
            f.ShowDialog()
        End Try

    End Sub

    Private Shared Function MenuItemExists(ByVal urn As String) As Boolean
        Try
            ' Returns True when a control with this URN is found. After an exception it shows the
            ' dialog and falls through, returning False.
            Return Not ACTAPP.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item(urn) Is Nothing
        Catch ex As Exception
            Dim f As New FormError(ex.ToString)
            f.ShowDialog()
        End Try
    End Function

    Private Shared Function GetParentControlURN(ByVal urn As String) As String
        ' For example, "a/b/c" gives "a/b".
        Return urn.Substring(0, urn.LastIndexOf("/"))
    End Function

End Class
