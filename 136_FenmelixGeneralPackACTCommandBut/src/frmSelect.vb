''' <summary>
''' Modal dialog that lets a layout designer pick an ACT! command for an ACTCommandButton from the
''' live application menus. On load, Populate_lstCategories derives category names from the top menu
''' bar. Each category choice rebuilds the command list through Populate_lstCommands, which wraps
''' MenuToolbarManager items as clsMenuItem. Both lists preselect the category and display name
''' already stored on the bound button, so reopening the dialog shows the current choice. Confirming
''' writes the command, category and display name back to the button and closes with OK, which
''' ControlDesigner then reports as a component change.
''' </summary>
Public Class frmSelect
    Friend _boundButton As ACTCommandButton.Component.ACTCommandButton

    Friend ReturnedCommand As String
    Friend ReturnedCategory As String
    Private Plugin As System.Reflection.Assembly
    Private PluginComponent As Object

    ''' <summary>
    ''' Keeps a reference to the button being edited; btnOK_Click writes the selection straight onto
    ''' it.
    ''' </summary>
    Public Sub New(ByRef bb As ACTCommandButton.Component.ACTCommandButton)
        MyBase.New()

        InitializeComponent()

        _boundButton = bb

    End Sub

    Private Sub frmSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lstCommands.DisplayMember = "DisplayName"
        Call Populate_lstCategories()
    End Sub

    ''' <summary>
    ''' Without a selected command the message is shown and the dialog stays open, because
    ''' DialogResult is not set. CStr on SelectedValue works because the combo is bound to a plain
    ''' string array, whose selected value is the string itself.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Store the selection
        If lstCommands.SelectedItems.Count > 0 Then
            Dim mnuItem As clsMenuItem = CType(lstCommands.SelectedItems(0), clsMenuItem)
            _boundButton.ACTCommand = mnuItem.ACTCommand
            _boundButton.ACTCommandCategory = CStr(cboCategories.SelectedValue)
            _boundButton.ACTCommandDisplayName = mnuItem.DisplayName
        Else
            MessageBox.Show("You need to select a command!", modAddon.ThisAddon.Name, MessageBoxButtons.OK)
            Exit Sub
        End If

        'Exit
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Categories are read from the first bar in the control named barTopDockSite on the main
    ''' window. If that lookup fails, the exception is swallowed, bs stays Nothing and the combo
    ''' gets an empty list.
    ''' </summary>
    Private Sub Populate_lstCategories()
        Dim bs As DevComponents.DotNetBar.DockSite = Nothing

        Try
            bs = CType(Act.UI.ActApplication.Instance.Controls.Find("barTopDockSite", False)(0), DevComponents.DotNetBar.DockSite)
        Catch ex As Exception
        End Try

        Dim lstOfCat As New List(Of String)()
        If Not bs Is Nothing Then
            Dim dns As DevComponents.DotNetBar.Bar = CType(bs.Controls(0), DevComponents.DotNetBar.Bar)
            ' Only items whose text contains an ampersand mnemonic count as categories. The
            ' ampersand is stripped and duplicates are skipped, so "&Contacts" becomes "Contacts".
            ' The fixed "Custom Commands" entry is appended whenever the bar was found.
            For i As Integer = 0 To dns.Items.Count - 1
                If (dns.Items(i)).Text.Contains("&") Then
                    Dim s As String = (dns.Items(i)).Text.Replace("&", "")
                    If Not lstOfCat.Contains(s) Then
                        lstOfCat.Add(s)
                    End If
                End If
            Next
            lstOfCat.Add("Custom Commands")
        End If


        Me.cboCategories.DataSource = lstOfCat.ToArray()

        ' The stored category is matched by exact text. When it is found, its commands are loaded
        ' so the stored command can be preselected too.
        If Not _boundButton.ACTCommandCategory = String.Empty Then
            For i As Integer = 0 To cboCategories.Items.Count - 1
                If cboCategories.Items(i) = _boundButton.ACTCommandCategory Then
                    cboCategories.SelectedIndex = i
                    Exit For
                End If
            Next

            If cboCategories.SelectedItem IsNot Nothing Then
                Call Populate_lstCommands(cboCategories.SelectedItem.ToString)
            End If
        End If

    End Sub

    Private Sub cboCategories_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCategories.SelectedIndexChanged
        Call Populate_lstCommands(cboCategories.SelectedItem.ToString)
    End Sub

    Private Sub Populate_lstCommands(ByVal Category As String)
        lstCommands.Items.Clear()
        Me.lstCommands.DisplayMember = "DisplayName"

        Dim i As Integer
        Dim mnuItem As clsMenuItem
        Dim lstOfACTCommands As New List(Of String)()
        ' Companies commands are Groups-category items whose Name contains "/company". Only if
        ' there are none does the code fall back to items whose category is Companies. The Groups
        ' branch takes the complement, so the same item never appears under both.
        If Category = "Companies" Then
            For i = 0 To Act.UI.ActApplication.Instance.MenuToolbarManager.Items.Count - 1
                If Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i).Category = "Groups" Then
                    mnuItem = New clsMenuItem(Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i), Category) 'Category is "Companies"
                    If Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i).Name.IndexOf("/company") > -1 Then
                        ' Every branch deduplicates by the ACTCommand string, so a command
                        ' reachable from several menus is listed once, under the first item found.
                        If Not lstOfACTCommands.Contains(mnuItem.ACTCommand.ToString()) Then
                            lstCommands.Items.Add(mnuItem)
                            lstOfACTCommands.Add(mnuItem.ACTCommand.ToString())
                        End If
                    End If
                End If
            Next

            If lstCommands.Items.Count = 0 Then
                For i = 0 To Act.UI.ActApplication.Instance.MenuToolbarManager.Items.Count - 1
                    If Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i).Category = Category Then
                        mnuItem = New clsMenuItem(Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i), Category)
                        If Not lstOfACTCommands.Contains(mnuItem.ACTCommand.ToString()) Then
                            lstCommands.Items.Add(mnuItem)
                            lstOfACTCommands.Add(mnuItem.ACTCommand.ToString())
                        End If
                    End If
                Next
            End If
        ElseIf Category = "Groups" Then
            For i = 0 To Act.UI.ActApplication.Instance.MenuToolbarManager.Items.Count - 1
                If Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i).Category = Category Then
                    mnuItem = New clsMenuItem(Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i), Category)
                    If Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i).Name.IndexOf("/company") = -1 Then
                        If Not lstOfACTCommands.Contains(mnuItem.ACTCommand.ToString()) Then
                            lstCommands.Items.Add(mnuItem)
                            lstOfACTCommands.Add(mnuItem.ACTCommand.ToString())
                        End If
                    End If
                End If
            Next
        Else
            ' Any other category keeps only ButtonItem entries of that category. A leaf is listed
            ' directly, and an item with sub-items is expanded one level, with each child tagged
            ' with the parent's name. The exception is an item whose text without ampersands
            ' equals the category, meaning the top-level menu itself, which is skipped.
            For i = 0 To Act.UI.ActApplication.Instance.MenuToolbarManager.Items.Count - 1
                Dim item As DevComponents.DotNetBar.ButtonItem = Nothing
                Try
                    item = CType(Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i), DevComponents.DotNetBar.ButtonItem)
                Catch ex As Exception
                End Try
                If item IsNot Nothing AndAlso Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i).Category = Category Then
                    If item.SubItems.Count = 0 Then
                        mnuItem = New clsMenuItem(Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i), Category)
                        If Not lstOfACTCommands.Contains(mnuItem.ACTCommand.ToString()) Then
                            lstCommands.Items.Add(mnuItem)
                            lstOfACTCommands.Add(mnuItem.ACTCommand.ToString())
                        End If
                    ElseIf Not item.Text.ToLower().Replace("&", "") = Category.ToLower() Then
                        Dim mnuParent As New clsMenuItem(Act.UI.ActApplication.Instance.MenuToolbarManager.Items(i), Category)
                        For j As Integer = 0 To item.SubItems.Count - 1
                            mnuItem = New clsMenuItem(item.SubItems(j), Category)
                            mnuItem.Parent = mnuParent.NameWoutAmpersand
                            If Not lstOfACTCommands.Contains(mnuItem.ACTCommand.ToString()) Then
                                lstCommands.Items.Add(mnuItem)
                                lstOfACTCommands.Add(mnuItem.ACTCommand.ToString())
                            End If
                        Next
                    End If

                End If
            Next
        End If


        ' Preselects the first list entry whose DisplayName equals the stored one; if none
        ' matches, nothing is selected.
        If Not _boundButton.ACTCommandDisplayName = String.Empty Then
            For i = 0 To lstCommands.Items.Count - 1
                Dim mnuItem2 As clsMenuItem = CType(lstCommands.Items(i), clsMenuItem)
                If mnuItem2.DisplayName = _boundButton.ACTCommandDisplayName Then
                    lstCommands.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

    End Sub

End Class
