Partial Class ContactInformationBar
    Inherits InfoBarCtrl

    Friend WithEvents InfoBar1 As InfoBar
    Private WithEvents gbBottom As GroupBox

    Private Sub InitializeComponent()
        Me.lblLayout.Visible = False
        If InfoBar1 IsNot Nothing AndAlso InfoBar1.lblImage.ImageList Is Nothing AndAlso InfoBar1.lblImage.Image IsNot Nothing Then
            InfoBar1.lblImage.Image.Dispose()
        End If
        Try
            Me.Hide()
            RemoveAllControls()
        Catch ex As Exception

        End Try
        If FieldCurrentValue Is Nothing = False Then
            InfoBar1 = New InfoBar
            InfoBar1.lblImage.BackColor = BackgroundColor
            InfoBar1.lblInfo.BackColor = BackgroundColor
            InfoBar1.lblInfo.LinkColor = TextColor
            InfoBar1.cmdExit.BackColor = BackgroundColor
            InfoBar1.Dock = DockStyle.Top
            If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()
            If CurrentStatus = Status.OK Then
                InfoBar1.InfoText = FieldCurrentValue
            Else
                InfoBar1.InfoText = "Trial period is over. Click to register to continue."
            End If
            InfoBar1.Font = InformationFont

            ' 
            'InfoBar1
            ' 
            InfoBar1.Location = New System.Drawing.Point(0, 0)
            InfoBar1.Name = "InfoBar1"
            InfoBar1.Size = New System.Drawing.Size(Me.Width, Me.Height - 2)
            InfoBar1.TabIndex = 2
            If CustomIcon Is Nothing Then
                If Icon <> InfoBarCtrl.IconIndex.None Then
                    InfoBar1.lblImage.ImageIndex = CInt(Icon)
                End If
            Else
                Dim impFi As New System.IO.FileInfo(CustomIcon)
                If impFi.Exists Then
                    Using img As Image = Image.FromFile(CustomIcon)
                        InfoBar1.lblImage.Image = New Bitmap(img)
                    End Using
                Else
                    InfoBar1.lblImage.ImageIndex = CInt(Icon)
                End If
            End If
            InfoBar1.Visible = True
            Me.Controls.Add(InfoBar1)

            gbBottom = New GroupBox
            gbBottom.BackColor = System.Drawing.Color.Gray
            gbBottom.FlatStyle = System.Windows.Forms.FlatStyle.System
            gbBottom.Location = New System.Drawing.Point(0, Me.Height - 2)
            gbBottom.Name = "gbBottom"
            gbBottom.Size = New System.Drawing.Size(20000, 2)
            gbBottom.TabIndex = 0
            gbBottom.TabStop = False
            gbBottom.Visible = True
            Me.Controls.Add(gbBottom)


            AddHandler InfoBar1.cmdExit.Click, AddressOf cmdExit_Click
            AddHandler InfoBar1.InfoClick, AddressOf cmdExit_Click
            AddHandler InfoBar1.InfoBarMouseDown, AddressOf ShowMenu
            Me.Show()
        End If
    End Sub

End Class
