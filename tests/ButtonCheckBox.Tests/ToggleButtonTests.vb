' 052/105 ToggleButton: an On/Off pair of buttons (105's copy, the one the General Pack controls inherit).
Imports Fenmelix.Contact_ButtonCheckBox

''' <summary>
''' Tests the On/Off toggle on its own, without a host. Flipping the pair raises one CheckedChanged
''' event. Each style splits the control's size between the two buttons with no gap, and colours,
''' fonts, texts and images apply according to which side is checked. Resizing enforces a minimum
''' size.
''' </summary>
Public Class ToggleButtonTests
    Private Shared Function Part(ByVal t As Control, ByVal name As String) As RadioButton
        ' Finds the named radio button anywhere below the toggle; Single fails if the name is
        ' missing or repeated.
        Return CType(t.Controls.Find(name, True).Single(), RadioButton)
    End Function

    <Fact>
    Public Sub FlipRaisesCheckedChangedStyleLaysOutAndEachStateKeepsItsLook()
        Using t As New ToggleButton With {.Size = New Size(100, 40)}
            Dim flips = 0
            AddHandler t.CheckedChanged, Sub() flips += 1
            Dim onButton = Part(t, "rbOn"), offButton = Part(t, "rbOff")
            offButton.Checked = True
            Assert.False(onButton.Checked)
            ' Two radio buttons change state, yet CheckedChanged is counted only once, so the
            ' toggle raises one event per flip.
            Assert.Equal(1, flips)

            t.Style = ToggleButton.StyleType.Horizontal
            ' In the horizontal style the 100-pixel width is split into two 50-pixel halves, and
            ' each button keeps the full 40-pixel height.
            Assert.Equal(New Rectangle(0, 0, 50, 40), onButton.Bounds)
            Assert.Equal(New Rectangle(50, 0, 50, 40), offButton.Bounds)
            t.Style = ToggleButton.StyleType.Vertical
            ' In the vertical style the 40-pixel height is split instead: the Off button starts at
            ' y 20 and is 20 high.
            Assert.Equal(New Rectangle(0, 20, 100, 20), offButton.Bounds)

            t.TextButton1 = "Yes" : t.TextButton2 = "No"
            t.Button1BackColorOn = Color.Blue : t.Button1BackColorOff = Color.Gray : t.Button2ForeColorOn = Color.White
            t.FontWhenOff = New Font(FontFamily.GenericSansSerif, 11)
            Dim image As New Bitmap(2, 2)
            t.Button2BackgroundImage = image
            Assert.Equal({"Yes", "No"}, {onButton.Text, offButton.Text})
            ' With Off checked, the On side shows its "off" colour (gray, set above), the Off side
            ' shows a red back colour that the test never sets, and the Off side's fore colour is
            ' the white given for its "on" state.
            Assert.Equal({Color.Gray, Color.Red, Color.White}, {onButton.BackColor, offButton.BackColor, offButton.ForeColor})
            Assert.Equal(11, offButton.Font.Size)
            Assert.Same(image, offButton.BackgroundImage)
            onButton.Checked = True
            ' After the flip, each side takes the look of its new state: the On side turns blue,
            ' and the Off side falls back to the system control colour with black text.
            Assert.Equal({Color.Blue, SystemColors.Control, Color.Black}, {onButton.BackColor, offButton.BackColor, offButton.ForeColor})
        End Using
    End Sub

    <Fact>
    Public Sub BothLayoutsSplitAnOddSizeWithoutGapOrOverlap()
        Using t As New ToggleButton With {.Size = New Size(101, 41), .Style = ToggleButton.StyleType.Horizontal}
            ' An odd width of 101 gives the first button 50 pixels and the second the remaining
            ' 51, starting at x 50.
            Assert.Equal(New Rectangle(50, 0, 51, 41), Part(t, "rbOff").Bounds)
            t.Style = ToggleButton.StyleType.Vertical
            t.Size = New Size(103, 43)
            ' An odd height of 43 gives the first button 21 pixels and the Off button the
            ' remaining 22, starting at y 21.
            Assert.Equal(New Rectangle(0, 21, 103, 22), Part(t, "rbOff").Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub ResizeKeepsAtLeast16By20()
        Using t As New ToggleButton With {.Size = New Size(5, 5)}
            ' A 5×5 request is raised to the minimum of 16 wide and 20 high.
            Assert.Equal(New Size(16, 20), t.Size)
        End Using
    End Sub
End Class
