' 057 ActControls: its controls, built once in 003 (Fenmelix.ACTExpo.Controls), the copy its callers use.
Imports System.Runtime.InteropServices
Imports Fenmelix.ACTExpo.Controls

''' <summary>
''' Exercises three controls from the ACTExpo controls library directly, without the Act host: the
''' two-list picker, the syntax-colouring formula box and the list view with scroll and header
''' events.
''' </summary>
Public Class ActControlsTests
    <Fact>
    Public Sub TwoListPickerMovesItemsAcrossReordersThemAndTakesThemBackOnADoubleClick()
        Using picker As New SelectComboNotSorted()
            For Each s In {"c", "a", "b"}
                picker.AddToSource(s)
            Next
            ' The two picks go to the target as b then c, not in their source order c, a, b, and
            ' only a stays available.
            picker.lstSource.SelectedItems.Add("b")
            picker.lstSource.SelectedItems.Add("c")
            picker.btnAdd.PerformClick()
            Assert.Equal({"b", "c"}, picker.SelectedItems.Cast(Of String)().ToArray())
            Assert.Equal(1, picker.AvailableCount)
            ' Clearing first makes the next assignment a real change, so the selection handler
            ' that sets the arrow buttons runs whatever the move left selected.
            picker.lstTarget.SelectedIndex = -1
            picker.lstTarget.SelectedIndex = 1
            Assert.True(picker.btnUp.Enabled)
            Assert.False(picker.btnDown.Enabled)
            picker.btnUp.PerformClick()
            Assert.Equal({"c", "b"}, picker.SelectedItems.Cast(Of String)().ToArray())
            ' Raise calls the protected OnDoubleClick; c, moved to index 0 by Up, goes back and is
            ' appended after a in the source list.
            RecordsHost.Raise(picker.lstTarget, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal({"b"}, picker.SelectedItems.Cast(Of String)().ToArray())
            Assert.Equal({"a", "c"}, Enumerable.Range(0, picker.AvailableCount).Select(Function(i) CStr(picker.AvailableItem(i))).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub FormulaBoxColoursFunctionsPlaceholdersAndComments()
        ' The form is shown so the box has a handle, and typing can colour the text.
        Using form As New Form(), box As New RTextSyntax With {.Dock = DockStyle.Fill}
            form.Controls.Add(box)
            form.Show()
            ' Each character is inserted on its own, as typing would, so the box colours while the
            ' text grows.
            For Each ch In "Left(<string>, 2) 'x"
                box.SelectedText = ch
            Next
            ' Selecting one character to read its colour moves the box's selection as a side
            ' effect.
            Dim colourAt = Function(i As Integer) As Integer
                               box.Select(i, 1)
                               Return box.SelectionColor.ToArgb()
                           End Function
            Assert.Equal(Color.Blue.ToArgb(), colourAt(0))
            ' Index 6 is the s inside the placeholder, and index 19 is the x after the quote mark
            ' that starts the comment.
            Assert.Equal(Color.Red.ToArgb(), colourAt(6))
            Assert.Equal(Color.Green.ToArgb(), colourAt(19))
        End Using
    End Sub

    ''' <summary>
    ''' Sends one message by invoking the protected WndProc through reflection, and returns the
    ''' Result the control set.
    ''' </summary>
    Private Shared Function Send(ByVal list As ListViewEx, ByVal msg As Integer, Optional ByVal code As Integer = 0) As IntPtr
        ' The notification header: two pointer-sized fields, then the code.
        Dim header = Marshal.AllocHGlobal(2 * IntPtr.Size + 4)
        Try
            ' The code goes at byte offset 2 * IntPtr.Size, which is 16 in a 64-bit process.
            Marshal.WriteInt32(header, 2 * IntPtr.Size, code)
            Dim args As Object() = {Message.Create(list.Handle, msg, IntPtr.Zero, header)}
            GetType(ListViewEx).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, args)
            ' WndProc takes the Message ByRef, so Invoke writes the changed structure back into
            ' args(0); the original Message value would still hold a zero Result.
            Return CType(args(0), Message).Result
        Finally
            ' The header is freed even if WndProc throws.
            Marshal.FreeHGlobal(header)
        End Try
    End Function

    <Fact>
    Public Sub ListViewRaisesScrollAndHeaderEventsAndCanRefuseColumnResizing()
        Using list As New ListViewEx()
            Dim scrolled As New List(Of ListViewEx.ScrollDirection)
            Dim resized = 0
            AddHandler list.Scroll, Sub(s, d) scrolled.Add(d)
            AddHandler list.ColumnsResized, Sub(s) resized += 1
            ' &H115 and &H114 are WM_VSCROLL and WM_HSCROLL, and they raise Vertical and
            ' Horizontal in that order.
            Send(list, &H115)
            Send(list, &H114)
            Assert.Equal(New List(Of ListViewEx.ScrollDirection) From {ListViewEx.ScrollDirection.Vertical, ListViewEx.ScrollDirection.Horizontal}, scrolled)
            ' Header notifications (WM_NOTIFY): begin-track -326, item-changing -320.
            Assert.Equal(IntPtr.Zero, Send(list, &H4E, -326))
            Assert.Equal(IntPtr.Zero, Send(list, &H4E, -320))
            Assert.Equal(1, resized)
            list.AllowColumnResize = False
            ' With resizing off, both notifications return 1, which stops the header from tracking
            ' or changing the column.
            Assert.Equal(New IntPtr(1), Send(list, &H4E, -326))
            Assert.Equal(New IntPtr(1), Send(list, &H4E, -320))
            Assert.Equal(1, resized)
        End Using
    End Sub
End Class
