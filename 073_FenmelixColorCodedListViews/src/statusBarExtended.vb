Imports System.Linq
''' <summary>
''' Provides a class to hold a collection of panel definitions, and manage the definitions and the status bar (add or remove expo panels).  
''' Panel definitions are referred to by the associated panel names, in a dictionary.
''' </summary>
''' <remarks></remarks>
Public Class StatusBarExtended
    Public Event PanelClick(sender As Object, e As System.Windows.Forms.StatusBarPanelClickEventArgs)
    Public Event DrawItem(sender As Object, sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs)

    ''' <summary>
    ''' The collection of definitions
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Definitions As New Dictionary(Of String, StatusBarPanelDefinition)

    Public Property Bar As System.Windows.Forms.StatusBar
    Public Sub New(bar As System.Windows.Forms.StatusBar)
        Me.Bar = bar
        AddHandler bar.PanelClick, AddressOf Panel_Click
        AddHandler bar.DrawItem, AddressOf Draw_Item
    End Sub
    Private Sub Draw_Item(sender As Object, sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs)
        RaiseEvent DrawItem(sender, sbdevent)
    End Sub
    Private Sub Panel_Click(sender As Object, e As System.Windows.Forms.StatusBarPanelClickEventArgs)
        RaiseEvent PanelClick(sender, e)
    End Sub

    ''' <summary>
    ''' Inserts the specified panel and creates a definition for the specified group
    ''' </summary>
    ''' <param name="position"></param>
    ''' <param name="panel"></param>
    ''' <param name="definition"></param>
    ''' <remarks></remarks>
    Sub InsertPanel(position As Integer, panel As System.Windows.Forms.StatusBarPanel, definition As StatusBarPanelDefinition)
        ' The suffix is the count of all panels on the bar, not only the Expo ones: with 3
        ' panels the name is "Expo3". That name is the key into Definitions. If Add throws on
        ' a duplicate key, the panel is not inserted and no error surfaces.
        panel.Name = String.Format("Expo{0}", Me.PanelCount)
        panel.Text = definition.Text
        panel.AutoSize = Windows.Forms.StatusBarPanelAutoSize.Contents
        panel.Style = Windows.Forms.StatusBarPanelStyle.OwnerDraw
        panel.BorderStyle = Windows.Forms.StatusBarPanelBorderStyle.Raised
        ' definition.Panel is not set here. The FoundFilterOn setter uses Panel, so callers
        ' must assign it before any toggling.
        panel.ToolTipText = definition.GetViewRecordsTooltip
        Try
            Me.Definitions.Add(panel.Name, definition)
            Me.Bar.Panels.Insert(position, panel)
        Catch ex As Exception : End Try
    End Sub

    ''' <summary>
    ''' Removes all status bar panels beginning with 'Expo' from the status bar, and clears the associated tags dictionary of
    ''' its definitions (what gets removed is the definition of what is supposed to be in a gridgroup's statusbarpanel, plus its panel)
    ''' </summary>
    ''' <remarks></remarks>
    Sub RemoveExpoPanels()
        ' The loop goes backwards so that RemoveAt does not shift the panels that are still to
        ' be checked.
        For i As Integer = Me.PanelCount - 1 To 0 Step -1
            If Plugin.StatusBarExtended.Bar.Panels.Item(i).Name.StartsWith("Expo") Then
                Plugin.StatusBarExtended.Bar.Panels.RemoveAt(i)
            End If
        Next
        ' Only the definitions are cleared; grid rows hidden by a filter stay hidden.
        Me.Definitions.Clear()
    End Sub

    Function PanelCount() As Integer
        Dim ans As Integer
        ' This counts the panels of Plugin.StatusBarExtended.Bar, not Me.Bar.
        For Each sbp As System.Windows.Forms.StatusBarPanel In Plugin.StatusBarExtended.Bar.Panels
            ans += 1
        Next
        Return ans
    End Function

    ''' <summary>
    ''' Returns only the statusbarpaneldefinitions which are currently applying a filter on the grid
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function DefinitionsWithFilterOn() As List(Of StatusBarPanelDefinition)
        Dim ans As New List(Of StatusBarPanelDefinition)
        For Each kvp As KeyValuePair(Of String, StatusBarPanelDefinition) In Me.Definitions
            If kvp.Value.FoundFilterOn Then
                ans.Add(kvp.Value)
                ' The loop stops at the first match, so at most one definition is returned.
                ' ToggleFoundRows clears every filter before turning one on, so only one
                ' filter is on at a time.
                Exit For
            End If
        Next
        Return ans
    End Function
    ''' <summary>
    ''' Removes all active filters associated with panel definitions in tags
    ''' </summary>
    ''' <remarks></remarks>
    Sub RemoveAllFoundFilters()
        For Each pd As StatusBarPanelDefinition In Me.DefinitionsWithFilterOn
            ' Each definition here has its filter on, so toggling shows all rows and clears
            ' the flag.
            pd.ToggleFoundRows()
        Next
    End Sub
End Class

Public Class StatusBarPanelDefinition
    Public ReadOnly Property Text As String
        Get
            ' For example, with the filter on and 4 rows the text is "● 4 found".
            Return String.Format("{0}{1} found", IIf(Me.FoundFilterOn, "● ", "◌ "), Me.RowIndexes.Count)
        End Get
    End Property
    Public Property ForeColor As System.Drawing.Color
    Public Property BackColor As System.Drawing.Color
    ''' <summary>
    ''' The row numbers attributed to the groups or subgroups of records in accordance with the applicable filters
    ''' </summary>
    ''' <remarks></remarks>
    Public Property RowIndexes As New List(Of Integer)
    ''' <summary>
    ''' The grid group which must be filtered by these rules
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Group As GridGroup
    ''' <summary>
    ''' The corresponding statusbar panel
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Panel As System.Windows.Forms.StatusBarPanel
    Public Sub New(group As GridGroup, title As String)
        Me.Group = group
        Me.Title = title
    End Sub
    Public Property Title As String
    Private _foundFilterOn As Boolean
    Public Property FoundFilterOn As Boolean
        Get
            Return _foundFilterOn
        End Get
        Set(value As Boolean)
            ' The panel text and tooltip are refreshed at once; Panel must not be Nothing.
            Me._foundFilterOn = value
            Me.Panel.Text = Me.Text
            If value Then
                Me.Panel.ToolTipText = "Click to remove filter and view all records"
            Else
                Me.Panel.ToolTipText = Me.GetViewRecordsTooltip
            End If
        End Set
    End Property

    Public Sub ToggleFoundRows()
        If Me.FoundFilterOn Then
            ' Row 0 is never changed. RowIndexes hold grid row numbers counted the same way.
            For i As Integer = 1 To Me.Group.Grid.Rows.Count - 1
                Me.Group.Grid.Rows(i).Visible = True
            Next
            Me.FoundFilterOn = False
        Else
            ' Any other panel's filter is removed first, showing all rows, so that only the
            ' rows outside this panel's RowIndexes end up hidden.
            Plugin.StatusBarExtended.RemoveAllFoundFilters()
            For i As Integer = 1 To Me.Group.Grid.Rows.Count - 1
                If Not Me.RowIndexes.Contains(i) Then
                    Me.Group.Grid.Rows(i).Visible = False
                End If
            Next
            Me.FoundFilterOn = True
        End If
    End Sub
    Function GetViewRecordsTooltip() As String
        ' For example, Title "Overdue" with 3 rows gives "[Overdue] Click to only view the 3
        ' records". Counts of 0 and 1 both give the singular "record".
        Return String.Format("[{0}] Click to only view the {1} record{2}", Me.Title, Me.RowIndexes.Count, IIf(Me.RowIndexes.Count > 1, "s", ""))
    End Function

End Class
