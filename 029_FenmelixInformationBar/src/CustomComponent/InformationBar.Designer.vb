Option Strict On

Namespace CustomComponent
Partial Class InformationBar

    Friend WithEvents InfoBar1 As InfoBar
    Private WithEvents gbBottom As System.Windows.Forms.GroupBox
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

    Private Sub InitializeComponent()
        Me.lblLayout.Visible = False

        If Me.InfoBar1 IsNot Nothing AndAlso Me.InfoBar1.lblImage.ImageList Is Nothing AndAlso Me.InfoBar1.lblImage.Image IsNot Nothing Then
            Me.InfoBar1.lblImage.Image.Dispose()
        End If
        Try
            Me.Hide()
            Me.RemoveAllControls()
        Catch ex As Exception

        End Try

        If Me.FieldCurrentValue = String.Empty Then

            Exit Sub
        Else
            Me.InfoBar1 = New InfoBar
            Me.InfoBar1.lblImage.BackColor = Me.BackgroundColor
            Me.InfoBar1.lblInfo.BackColor = Me.BackgroundColor
            Me.InfoBar1.lblInfo.LinkColor = Me.TextColor
            Me.InfoBar1.cmdExit.BackColor = Me.BackgroundColor
            Me.InfoBar1.Dock = DockStyle.Top

            If CurrentStatus = Status.NotChecked Then
                CurrentStatus = Me.GetStatus
            End If


            If CurrentStatus = Status.OK Then
                Me.InfoBar1.InfoText = Me.FieldCurrentValue
            Else
                Me.InfoBar1.InfoText = "Trial period is over. Click to register to continue."
            End If

            Me.InfoBar1.Font = Me.InformationFont
            Me.InfoBar1.Location = New System.Drawing.Point(0, 0)
            Me.InfoBar1.Name = "InfoBar1"
            Me.InfoBar1.Size = New System.Drawing.Size(Me.Width, Me.Height - 2)
            Me.InfoBar1.TabIndex = 2

            If Me.CustomIcon Is Nothing Then
                If Me.Icon <> InfoBarCtrl.IconIndex.None Then
                    Me.InfoBar1.lblImage.ImageIndex = CInt(Me.Icon)
                End If
            Else
                Dim finfo As New System.IO.FileInfo(Me.CustomIcon)
                If finfo.Exists Then
                    Using img As Image = Image.FromFile(Me.CustomIcon)
                        Me.InfoBar1.lblImage.Image = New Bitmap(img)
                    End Using
                Else
                    Me.InfoBar1.lblImage.ImageIndex = CInt(Me.Icon)
                End If
            End If
            Me.InfoBar1.Visible = True


            Me.Controls.Add(Me.InfoBar1)

            Me.gbBottom = New System.Windows.Forms.GroupBox
            Me.gbBottom.BackColor = Color.Gray
            Me.gbBottom.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.gbBottom.Location = New System.Drawing.Point(0, Me.Height - 2)
            Me.gbBottom.Name = "gbBottom"
            Me.gbBottom.Size = New System.Drawing.Size(20000, 2)
            Me.gbBottom.TabIndex = 0
            Me.gbBottom.TabStop = False
            Me.gbBottom.Visible = True
            Me.Controls.Add(Me.gbBottom)

            AddHandler Me.InfoBar1.cmdExit.Click, New System.EventHandler(AddressOf Me.cmdExit_Click)
            AddHandler Me.InfoBar1.InfoClick, New InfoBar.InfoClickEventHandler(AddressOf Me.cmdExit_Click)

            AddHandler Me.InfoBar1.InfoBarMouseDown, New InfoBar.InfoBarMouseDownEventHandler(AddressOf ShowMenu)
            Me.Show()
        End If
    End Sub

End Class
End Namespace
