' Lets the user map each field of the component's source record type to a field of its target
' record type, and returns the mapping as a string. On load, every source field becomes a
' two-column list row tagged with a Pair, with the target pre-filled from the component's existing
' name-to-field dictionary. A click in the target column places the floating combo box over that
' cell, and choosing an entry updates both the cell text and the row's Pair. Clicking, scrolling,
' column clicks and focus loss hide the combo, so lvItem, origText and origTarget always describe
' the row that was last opened.
Option Explicit On
Imports Act.UI
Imports System.ComponentModel
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports act.Shared
Imports Fenmelix.AlleVo
Public Class frmFieldMapping
  Private _cbo As Component.CopyDataBetweenRecords
  ''' <summary>
  ''' Index of the editable column, used both to sum the widths of the columns to its left and to
  ''' index SubItems.
  ''' </summary>
  Private cColumnWithCombo As Integer = 1 'Lijst item wat editbaar maken
  ''' <summary>
  ''' Row under edit, set in ListView1_MouseUp and read by the combo's KeyPress and
  ''' SelectedIndexChanged handlers.
  ''' </summary>
  Private lvItem As System.Windows.Forms.ListViewItem
  ''' <summary>
  ''' Snapshot of the cell text and target taken when the combo opens, restored when Escape is
  ''' pressed.
  ''' </summary>
  Private origText As String
  Private origTarget As DBFieldDescriptor
  Private colHeader As ColumnHeader
  ''' <summary>
  ''' Starts as Nothing, which VB treats as equal to String.Empty, so the first pair added in
  ''' btnOK_Click gets no separator.
  ''' </summary>
  Friend ReturnedPairs As String
  Public Sub New(ByVal cbo As Component.CopyDataBetweenRecords)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    ' Add any initialization after the InitializeComponent() call.
    _cbo = cbo
  End Sub

  Private Sub frmFieldMapping_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
    cboFloating.Visible = False
  End Sub

  Private Sub frmFieldSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' May be Nothing, so the row loop below checks it before any lookup.
    Dim d As Dictionary(Of String, DBFieldDescriptor) = _cbo.GetName_FieldPairs
    Select Case _cbo.TargetRecordType
      Case Component.CopyDataBetweenRecords.TypeOfRecord.Contact
        Me.cboFloating.TypeOfField = ACTFunctions.TableType.Contact
        hColTarget.Text = "Target Fields (Contact)"
      Case Component.CopyDataBetweenRecords.TypeOfRecord.Company
        Me.cboFloating.TypeOfField = ACTFunctions.TableType.Company
        hColTarget.Text = "Target Fields (Company)"
      Case Component.CopyDataBetweenRecords.TypeOfRecord.Group
        Me.cboFloating.TypeOfField = ACTFunctions.TableType.Group
        hColTarget.Text = "Target Fields (Group)"
      Case Component.CopyDataBetweenRecords.TypeOfRecord.Opportunity
        Me.cboFloating.TypeOfField = ACTFunctions.TableType.Opportunity
        hColTarget.Text = "Target Fields (Opportunity)"
    End Select

    ' The component's own field display name goes to Populate as its second argument.
    Dim SelectedText() As String = Nothing
    If _cbo.FieldDescriptor IsNot Nothing Then
      ReDim SelectedText(0)
      SelectedText(0) = _cbo.FieldDescriptor.DisplayName()
    Else
      System.Windows.Forms.MessageBox.Show("You either did not select a field when adding the Copy Data Between Record tool to the layout " & _
                                           "or that field does not exist anymore. Please remove the tool from the layout and insert it again.", _
                                           ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
      ' Close is requested, but the rest of this handler still runs with SelectedText left
      ' Nothing.
      Me.Close()
    End If

    Me.cboFloating.Populate(ActApplication.Instance, SelectedText)
    ' The empty string entry lets the user clear a mapping, because SelectedIndexChanged turns a
    ' String item into a Nothing target.
    Me.cboFloating.Items.Add("")
    Me.cboFloating.Sorted = True

    Select Case _cbo.SourceRecordType
    Case Component.CopyDataBetweenRecords.TypeOfRecord.Contact
        Me.cboACTFieldSourceVirtual.TypeOfField = ACTFunctions.TableType.Contact
        hColSource.Text = "Source Fields (Contact)"
      Case Component.CopyDataBetweenRecords.TypeOfRecord.Company
        Me.cboACTFieldSourceVirtual.TypeOfField = ACTFunctions.TableType.Company
        hColSource.Text = "Source Fields (Company)"
      Case Component.CopyDataBetweenRecords.TypeOfRecord.Group
        Me.cboACTFieldSourceVirtual.TypeOfField = ACTFunctions.TableType.Group
        hColSource.Text = "Source Fields (Group)"
      Case Component.CopyDataBetweenRecords.TypeOfRecord.Opportunity
        Me.cboACTFieldSourceVirtual.TypeOfField = ACTFunctions.TableType.Opportunity
        hColSource.Text = "Source Fields (Opportunity)"
  End Select
    Me.cboACTFieldSourceVirtual.Populate(ActApplication.Instance)
    Me.cboACTFieldSourceVirtual.Sorted = True

    ' Each source combo item is used as a DBFieldDescriptor, and each becomes one row.
    For Each dbf As DBFieldDescriptor In Me.cboACTFieldSourceVirtual.Items
      Dim p As New Pair(dbf)
      Dim lvi As New ListViewItem(dbf.DisplayName)
      ' A single space marks an unmapped row, and btnOK_Click trims it away so the row is skipped.
      Dim s As String = " "
      If d IsNot Nothing Then
        Dim TargetField As DBFieldDescriptor = Nothing
        ' The dictionary is keyed by the source field's Name, not its display name.
        If d.ContainsKey(dbf.Name) Then
          TargetField = d.Item(dbf.Name)
        End If
        If TargetField IsNot Nothing Then
          s = TargetField.DisplayName
          p.TargetField = TargetField
        End If
      End If
      lvi.SubItems.Add(s)
      lvi.Tag = p
      ListView1.Items.Add(lvi)
    Next

  End Sub
  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    For Each li As ListViewItem In Me.ListView1.Items
      ' Mapping is decided by the cell text, so the handlers must keep that text and
      ' Pair.TargetField in step. For example, rows A→X, B blank and C→Y give "A=X|C=Y".
      If Trim(li.SubItems(1).Text) <> String.Empty Then
        Dim p As Pair = TryCast(li.Tag, Pair)
        If p IsNot Nothing Then
          If ReturnedPairs = String.Empty Then
            ReturnedPairs &= p.SourceField.Name & "=" & p.TargetField.Name
          Else
            ReturnedPairs &= "|" & p.SourceField.Name & "=" & p.TargetField.Name
          End If
        End If
      End If
    Next

    If ReturnedPairs = String.Empty Then
      ' No is the default button, and choosing it keeps the dialog open without setting
      ' DialogResult.
      If System.Windows.Forms.MessageBox.Show("No fields are currently mapped! Continue?", _
                                              ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.YesNo, _
                                              System.Windows.Forms.MessageBoxIcon.Warning, _
                                              System.Windows.Forms.MessageBoxDefaultButton.Button2 _
                                              ) = System.Windows.Forms.DialogResult.No Then
        Exit Sub
      End If
    End If
    DialogResult = System.Windows.Forms.DialogResult.OK
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    DialogResult = System.Windows.Forms.DialogResult.Cancel
  End Sub

  Private Sub cboFloating_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFloating.KeyPress
    Select Case e.KeyChar
      ' Escape undoes the edit by restoring the text and target saved in ListView1_MouseUp.
      Case Chr(System.Windows.Forms.Keys.Escape)
        Me.cboFloating.Text = origText
        lvItem.SubItems(cColumnWithCombo).Text = origText
        Dim ep As Pair = TryCast(lvItem.Tag, Pair)
        If ep IsNot Nothing Then ep.TargetField = origTarget
        cboFloating.Visible = False
      Case Chr(System.Windows.Forms.Keys.Enter)
        cboFloating.Visible = False
    End Select
  End Sub

  Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
    Dim i As Int32
    Dim rect As Rectangle
    Dim r As Rectangle
    Dim X As Int32
    Dim Y As Int32
    Dim leftOfColumn As Int32

    ' With cColumnWithCombo = 1, leftOfColumn is the width of column 0, and clicks left of that
    ' point are ignored.
    For i = 0 To cColumnWithCombo - 1
      leftOfColumn += ListView1.Columns(i).Width
    Next

    X = e.X
    Y = e.Y
    If X < leftOfColumn Then Exit Sub

    lvItem = Me.ListView1.GetItemAt(X, Y)
    If Not lvItem Is Nothing Then
      rect = lvItem.Bounds
      Dim op As Pair = TryCast(lvItem.Tag, Pair)
      ' The target is saved before the combo opens so that Escape can put it back.
      If op IsNot Nothing Then origTarget = op.TargetField Else origTarget = Nothing
      ' The cell's rectangle, in ListView client coordinates.
      r = New Rectangle(leftOfColumn, rect.Y, Me.ListView1.Columns(cColumnWithCombo).Width, rect.Height)
      ' The cell is scrolled fully off to the left, so there is nowhere to show the combo.
      If (r.Left + Me.ListView1.Columns(cColumnWithCombo).Width) < 0 Then Exit Sub
      If r.Left < 0 Then
        If (r.Left + Me.ListView1.Columns(cColumnWithCombo).Width) > Me.ListView1.Width Then
          r.Width = Me.ListView1.Width
          r.X = 0
        Else
          r.Width = Me.ListView1.Columns(cColumnWithCombo).Width + r.Left
          r.X = leftOfColumn
        End If
      Else
        ' The width is trimmed to the visible right edge. With column 0 at 150, column 1 at 200
        ' and a ListView 300 wide, the width becomes 200 + (300 - 150 - 200) = 150.
        If leftOfColumn + Me.ListView1.Columns(cColumnWithCombo).Width > Me.ListView1.Width Then
          r.Width = Me.ListView1.Columns(cColumnWithCombo).Width + (Me.ListView1.Width - leftOfColumn - Me.ListView1.Columns(cColumnWithCombo).Width)
        Else
        End If
      End If
      ' Offsets by the ListView's position to move into form coordinates, then shrinks slightly so
      ' the combo sits inside the cell borders.
      r.Y += Me.ListView1.Top + 3
      r.X += Me.ListView1.Left + 5
      r.Width -= 4
      r.Height -= 3
      Me.cboFloating.Bounds = r
      Try
        ' The original text is saved before cboFloating.Text changes. Setting Text may select a
        ' matching item and raise SelectedIndexChanged for this same row.
        origText = lvItem.SubItems(cColumnWithCombo).Text
        cboFloating.Text = lvItem.SubItems(cColumnWithCombo).Text
        cboFloating.Text = Trim(cboFloating.Text)

      Catch ex As Exception
        cboFloating.Text = ""
      End Try
      ' BringToFront keeps the combo drawn above the ListView, and Focus lets Leave hide it again
      ' later.
      Me.cboFloating.Visible = True
      Me.cboFloating.BringToFront()
      Me.cboFloating.Focus()
    End If
  End Sub

  Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
    cboFloating.Visible = False
  End Sub

  Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
    cboFloating.Visible = False
  End Sub

  Private Sub cboFloating_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloating.Leave
    cboFloating.Visible = False
  End Sub

  ''' <summary>
  ''' Scrolling moves the rows under the combo, so it is hidden rather than left over the wrong
  ''' cell.
  ''' </summary>
  Private Sub ListView1_Scroll(ByVal e As ListViewWithScrollEventArgs) Handles ListView1.Scroll
    cboFloating.Visible = False
    Diagnostics.Debug.Print(e.FirstVisibleItemIndex)
  End Sub

  Private Sub cboFloating_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloating.SelectedIndexChanged
    ' Updates the cell text and the Pair together, which is what btnOK_Click relies on.
    lvItem.SubItems(cColumnWithCombo).Text = cboFloating.Text
    Dim p As Pair = TryCast(lvItem.Tag, Pair)
    If p IsNot Nothing Then
      If TypeOf cboFloating.SelectedItem Is String Then
        p.TargetField = Nothing
      Else
        p.TargetField = DirectCast(cboFloating.SelectedItem, DBFieldDescriptor)
      End If
    End If
  End Sub
End Class

''' <summary>
''' Holds one source field, fixed at construction, and a changeable target. A Nothing target means
''' the row is unmapped.
''' </summary>
Public Class Pair
  Private _sourceField As DBFieldDescriptor
  Private _targetField As DBFieldDescriptor
  Public Sub New(ByVal SourceField As DBFieldDescriptor)
    _sourceField = SourceField
  End Sub
  Public ReadOnly Property SourceField As DBFieldDescriptor
    Get
      Return _sourceField
    End Get
  End Property
  Public Property TargetField As DBFieldDescriptor
    Get
      Return _targetField
    End Get
    Set(value As DBFieldDescriptor)
      _targetField = value
    End Set
  End Property
End Class
