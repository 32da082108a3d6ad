' Edits, saves and runs an advanced query in a dialog. The record-type combo picks the table,
' fills the Field column with that table's fields and clears the grid; LoadFile sets the type from
' the file's extension before adding the file's criteria as rows. Criterias turns the rows back
' into Criteria, numbering the Ask rows as PromptForValue in row order. Save wraps them in one
' LookUp of an ExpoQuery, and Run closes the window and hands them to Plugin.RunQuery with the
' chosen table.
Imports System.Xml.Serialization
Imports Act.Framework.Lookups
Imports Fenmelix.ACTExpo

''' <summary>
''' The query window: the criteria of a query on contacts, companies, groups or opportunities, one a
''' row (joined to the row after by And or Or, within parentheses), each with its value or asking
''' for it when the query runs. Opens and saves query files (an ExpoQuery: .QRI, .CRI, .GRI, .ORI,
''' or .QRY ... with the preferences' regular extensions), runs the query, opens the preferences.
''' </summary>
Public Class frmQuery
    Inherits Form

    ''' <summary>
    ''' This array is indexed by cboType.SelectedIndex, so its order must match the combo's items
    ''' and the "QCGO" letters used when saving.
    ''' </summary>
    Private Shared ReadOnly Types As ACTFunctions.TableType() = {ACTFunctions.TableType.Contact, ACTFunctions.TableType.Company, ACTFunctions.TableType.Group, ACTFunctions.TableType.Opportunity}
    Private _fileName As String

    Friend WithEvents cboType As New ComboBox With {.Left = 10, .Top = 10, .Width = 160, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents grid As New DataGridView With {.Left = 10, .Top = 40, .Width = 640, .Height = 220, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom}
    Friend colLogical As New DataGridViewComboBoxColumn With {.HeaderText = "And/Or", .Width = 60}
    Friend colOpen As New DataGridViewTextBoxColumn With {.HeaderText = "(", .Width = 30}
    Friend colField As New DataGridViewComboBoxColumn With {.HeaderText = "Field", .Width = 150}
    Friend colOperator As New DataGridViewComboBoxColumn With {.HeaderText = "Operator", .Width = 130}
    Friend colValue As New DataGridViewTextBoxColumn With {.HeaderText = "Value", .Width = 120}
    Friend colAsk As New DataGridViewCheckBoxColumn With {.HeaderText = "Ask", .Width = 40}
    Friend colClose As New DataGridViewTextBoxColumn With {.HeaderText = ")", .Width = 30}
    Friend WithEvents btnOpen As New Button With {.Text = "Open...", .Left = 10, .Top = 270, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Friend WithEvents btnSave As New Button With {.Text = "Save...", .Left = 90, .Top = 270, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Friend WithEvents btnPreferences As New Button With {.Text = "Preferences...", .Left = 170, .Top = 270, .Width = 100, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Friend WithEvents btnRun As New Button With {.Text = "Run", .Left = 490, .Top = 270, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Friend WithEvents btnClose As New Button With {.Text = "Close", .Left = 570, .Top = 270, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal fileName As String)
        Text = Plugin.ThisAddon.Name
        ClientSize = New Size(660, 305)
        ShowIcon = False
        StartPosition = FormStartPosition.CenterParent
        colLogical.Items.AddRange("And", "Or")
        ' Operator names that differ only by case are listed once, with the first kept; Criterias
        ' parses the chosen name back into the enum.
        colOperator.Items.AddRange([Enum].GetNames(GetType(OperatorEnum)).Distinct(StringComparer.OrdinalIgnoreCase).ToArray())
        grid.Columns.AddRange(colLogical, colOpen, colField, colOperator, colValue, colAsk, colClose)
        cboType.Items.AddRange({"Contacts", "Companies", "Groups", "Opportunities"})
        Controls.AddRange({cboType, grid, btnOpen, btnSave, btnPreferences, btnRun, btnClose})
        CancelButton = btnClose
        ' Setting index 0 raises SelectedIndexChanged, which fills the Field column before any
        ' file's rows are added.
        cboType.SelectedIndex = 0
        If fileName <> String.Empty Then LoadFile(fileName)
    End Sub

    ''' <summary>The database's Queries folder, where the query files are kept.</summary>
    Private Shared ReadOnly Property QueriesFolder As String
        Get
            Return Plugin.ACTAPPL.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.Queries, True)
        End Get
    End Property

    Private ReadOnly Property TableType As ACTFunctions.TableType
        Get
            ' The constructor selects an item and LoadFile sets an index from one of the four
            ' types, so an index is in place whenever this is read.
            Return Types(cboType.SelectedIndex)
        End Get
    End Property

    ''' <summary>The fields of the record type the query looks up.</summary>
    Private Function Fields() As Act.Framework.ComponentModel.DBFieldDescriptor()
        Dim fw = Plugin.ACTAPPL.ActFramework
        Select Case TableType
            Case ACTFunctions.TableType.Company : Return fw.Companies.GetFieldDescriptors()
            Case ACTFunctions.TableType.Group : Return fw.Groups.GetFieldDescriptors()
            Case ACTFunctions.TableType.Opportunity : Return fw.Opportunities.GetFieldDescriptors()
            Case Else : Return fw.Contacts.GetFieldDescriptors()
        End Select
    End Function

    Private Sub cboType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboType.SelectedIndexChanged
        ' Changing the type drops every row, since its field names belong to the old record type.
        grid.Rows.Clear()
        colField.Items.Clear()
        colField.Items.AddRange(Fields().Select(Function(f) f.DisplayName).ToArray())
    End Sub

    Private Sub LoadFile(ByVal fileName As String)
        ' The type comes from the file's extension through Bookmark.TableType: "Leads.CRI" gives
        ' C, so Company at index 1. Setting it clears the grid before the rows are added.
        cboType.SelectedIndex = Array.IndexOf(Types, New Bookmark With {.File = fileName}.TableType)
        For Each cr In Plugin.GetCriteriasFromFile(fileName)
            Dim item As New CriteriaItem(cr)
            Dim ask = TypeOf cr.Value Is Plugin.PromptForValue
            ' Cells follow the column order And/Or, (, Field, Operator, Value, Ask, ). An asked
            ' criterion shows an empty value; otherwise the cell shows its first value's DataItem.
            grid.Rows.Add(item.LogicalOperator, item.LeftParentheses, item.ColumnDisplayName, item.Operator, If(ask, "", item.Values(0).DataItem), ask, item.RightParentheses)
        Next
        _fileName = fileName
        Text = String.Format("{0} ({1})", Plugin.ThisAddon.Name, IO.Path.GetFileName(fileName))
    End Sub

    ''' <summary>The rows as criteria; a value asked for is the next PromptForValue.</summary>
    Private Function Criterias() As Criteria()
        Dim list As New List(Of Criteria)
        Dim asked = 0
        For Each row As DataGridViewRow In grid.Rows
            ' The blank new row and rows without a field give no criterion.
            If row.IsNewRow OrElse row.Cells(2).Value Is Nothing Then Continue For
            ' Fields are matched by display name; First throws an exception if none matches.
            Dim field = Fields().First(Function(f) f.DisplayName = CStr(row.Cells(2).Value))
            Dim value As Object = row.Cells(4).Value
            ' Ask rows get PromptForValue indexes 0, 1, 2 and so on in row order, and the typed
            ' value is then dropped. For example, Ask ticked on the first and third rows gives
            ' indexes 0 and 1.
            If CBool(If(row.Cells(5).Value, False)) Then value = New Plugin.PromptForValue(asked) : asked += 1
            ' A blank And/Or becomes And, and the parenthesis counts are read with Val, which
            ' stops at the first character that is not numeric.
            list.Add(New Criteria(CType([Enum].Parse(GetType(LogicalOperator), If(CStr(row.Cells(0).Value), "And")), LogicalOperator), Val(row.Cells(1).Value), Val(row.Cells(6).Value),
                                  Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(field), CType([Enum].Parse(GetType(OperatorEnum), CStr(row.Cells(3).Value)), OperatorEnum), value))
        Next
        Return list.ToArray()
    End Function

    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click
        ' The filter matches any extension ending in RI or RY, which covers all four record types
        ' in both extension styles.
        Using d As New OpenFileDialog With {.Filter = "All Queries(*.*RI;*.*RY)|*.*RI;*.*RY", .InitialDirectory = QueriesFolder}
            If d.ShowDialog() = DialogResult.OK Then LoadFile(d.FileName)
        End Using
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        ' The extension is the type's letter from "QCGO" followed by RY when the preferences ask
        ' for regular extensions, and RI otherwise. For example, Groups with the default setting
        ' gives "GRI".
        Dim ext = "QCGO".Substring(cboType.SelectedIndex, 1) & If(Plugin.iniFile.GetKeyValue("Settings", "UseRegularExtensions", "False") = "True", "RY", "RI")
        Using d As New SaveFileDialog With {.Filter = String.Format("Query (*.{0})|*.{0}", ext), .DefaultExt = ext, .InitialDirectory = QueriesFolder, .FileName = If(_fileName Is Nothing, "", IO.Path.GetFileName(_fileName))}
            If d.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' The extension is forced to ext even when another one was typed, because a file's
            ' extension later decides its record type.
            Dim file = IO.Path.ChangeExtension(d.FileName, ext)
            ' All rows go into a single LookUp; GetCriteriasFromFile reads them back from all
            ' lookups in order.
            Dim query As New ExpoQuery With {.Lookups = New List(Of LookUp) From {New LookUp With {.Criteria = Criterias().Select(Function(c) New CriteriaItem(c)).ToList()}}}
            Using s = IO.File.Create(file)
                Call New XmlSerializer(GetType(ExpoQuery)).Serialize(s, query)
            End Using
            _fileName = file
        End Using
    End Sub

    Private Sub btnRun_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRun.Click
        Dim crits = Criterias()
        If crits.Length = 0 Then Exit Sub
        ' An empty grid runs nothing and leaves the window open; otherwise the window closes
        ' before the prompt and the list view appear.
        Close()
        ' Only the file's name is passed, without its folder; an unsaved query passes an empty
        ' string.
        Plugin.RunQuery(crits, TableType, If(_fileName Is Nothing, "", IO.Path.GetFileName(_fileName)))
    End Sub

    Private Sub btnPreferences_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPreferences.Click
        Using f As New frmPreferences
            ' The Queries menu is rebuilt only when the preferences are accepted.
            If f.ShowDialog() = DialogResult.OK Then InteractiveAdvancedQueriesMenuBar.LoadBar()
        End Using
    End Sub
End Class
