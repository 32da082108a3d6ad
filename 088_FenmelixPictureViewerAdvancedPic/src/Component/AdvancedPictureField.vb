' Displays a picture stored in a field of the current record of a bound entity list, and lets the
' user replace, clear, copy, paste, drag or save it. Binding starts in ListComponent, whose
' Connected event reaches OnConnected. OnConnected attaches to the list's CurrencyManager, so
' RecordChanged reloads the field whenever the position moves or the whole list is reset.
' RecordChanged also caches the record that UpdateValue1 later writes the picture back to. Each
' new picture, whether from a file, a drop or the clipboard, goes through SetImage, which reduces
' resolution, dimensions, JPEG quality and scale until a temporary copy fits MaxWeight, as
' EnforceCriterias directs. The display and most menu actions depend on
' modAddon.ThisAddon.Registration, which OnConnected and Register create when it is Nothing before
' reading it.
Imports Act.Framework.ComponentModel
Imports Act.UI
Imports Act.Shared.ComponentModel
Imports Fenmelix.AlleVo
Imports Act.Framework

Imports System
Imports System.ComponentModel
Imports System.Design
Imports System.Drawing

Namespace Component


    ''' <summary>
    ''' A PictureBox that implements the host's field-bound control interfaces. The host supplies
    ''' FieldDescriptor and ListComponent, and the picture held in Image is both what is shown and
    ''' what UpdateValue1 writes to the record.
    ''' </summary>
    <Designer(GetType(MyControlDesigner)), _
    LayoutToolboxItemFriendlyName(), _
    ToolboxItemFilter("Standard"), Tabable(True), CustomControl(True)> _
    Public Class AdvancedPictureField
        Inherits System.Windows.Forms.PictureBox
        Implements IUpdateableComponent, IMutableEntityFieldBoundControl


#Region " Fields "

        '***************************************************
        '
        'List to which the field belongs
        '
        '***************************************************
        Private dSource As MutableEntityListComponent

        '***************************************************
        '
        'Manager for the List
        '
        '***************************************************

        Private ListManager As CurrencyManager

        '***************************************************
        '
        'Field for which the control is used for
        '
        '***************************************************

        Private _Field As DBFieldDescriptor

#End Region

        Private Const WARNING As String = "Click to register"

        Private FirstPaint As Boolean = True

        ''' <summary>
        ''' AllowDrop is needed for the DragEnter and DragDrop handlers below to be raised. The
        ''' transparent background is replaced by black when RecordChanged shows the trial image.
        ''' </summary>
        Sub New()
            MyBase.New()

            Me.BackColor = Color.Transparent
            Me.AllowDrop = True

        End Sub

        Private Sub OnConnected()

            ' RecordChanged and Field_MouseDown read Registration without a null check, so it is
            ' created here first while it is still Nothing.
            If modAddon.ThisAddon.Registration Is Nothing Then
                modAddon.ThisAddon.InitializeRegistration()
                modAddon.ThisAddon.Registration.InitializationAfterLogon()
            End If


            ' Uses And, so all three tests are evaluated. Binding is skipped in the designer and
            ' while the control has no BindingContext, and any exception inside the block is
            ' swallowed, leaving the control unbound.
            If dSource IsNot Nothing And Me.BindingContext IsNot Nothing And Not Me.DesignMode Then
                Try
                    If dSource.MutableEntityList IsNot Nothing Then


                        ' If OnConnected runs again, detaching from the previous manager first
                        ' keeps RecordChanged and ListChanged from being attached twice to the
                        ' same events.
                        If ListManager IsNot Nothing Then
                            RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
                            RemoveHandler ListManager.ListChanged, AddressOf ListChanged
                        End If

                        'Set on the List
                        ListManager = Me.BindingContext.Item(dSource.MutableEntityList)
                        AddHandler ListManager.PositionChanged, AddressOf RecordChanged
                        AddHandler ListManager.ListChanged, AddressOf ListChanged

                        'Do not wait for a record to be changed 
                        'to refresh value displayed by this control
                        RecordChanged(Nothing, Nothing)

                    End If
                Catch
                End Try

            End If

        End Sub

        '***************************************************
        '
        'When list is reset (i.e. when another entity object is assigned to it)
        'refresh the value displayed by this control
        '
        '***************************************************
        Private Sub ListChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ListChangedEventArgs)

            ' Other change types, such as a single item changing, are ignored here. Moves to
            ' another record arrive through PositionChanged instead.
            If e.ListChangedType = ListChangedType.Reset Then

                'Entity has been assigned to the list

                'Do not wait for a record to be changed 
                'to refresh value displayed by this control
                RecordChanged(Nothing, Nothing)

            End If

        End Sub

        ''' <summary>
        ''' The record last reported by the CurrencyManager. RecordChanged sets it, and UpdateValue1
        ''' writes into it only while it is still the application's current record. If reading
        ''' Current throws, the previously cached record is kept.
        ''' </summary>
        Private _currentRecordAccordingToListManagerEvents As Object

        Private Sub RecordChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

            ' Uses And, so both parts are evaluated. Position is -1 when there is no current item,
            ' and in that case nothing is refreshed and the previous picture stays on screen.
            If ListManager.Count > 0 And ListManager.Position > -1 Then


                Try
                    _currentRecordAccordingToListManagerEvents = ListManager.Current
                Catch ex As Exception
                End Try


                If _currentRecordAccordingToListManagerEvents IsNot Nothing Then


                    ' For a user who is not authorized, the field value is never loaded. An
                    ' embedded trial image is shown instead, on a black background with a hand
                    ' cursor, and the method returns.
                    If Not modAddon.ThisAddon.Registration.IsCurrentUserAuthorized Then

                        ' The resource name is built from the simple assembly name, which is the
                        ' text before the first comma of FullName, followed by .trial_expired.gif.
                        Me.Image = New Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(",")(0) + ".trial_expired.gif"))
                        Me.BackColor = Color.Black
                        Me.Cursor = Cursors.Hand

                        Exit Sub

                    End If

                    If Not _Field Is Nothing Then

                        'Refresh image according to record changes
                        Me.Cursor = Cursors.Default
                        ' The cursor is reset because an earlier unauthorized pass may have set it
                        ' to the hand. The field value is then assigned straight to Image.
                        Me.Image = _Field.GetValue(_currentRecordAccordingToListManagerEvents)

                    End If

                End If


            End If
        End Sub

#Region "drop"

        ''' <summary>
        ''' Only the first dropped path is used. Its bytes are copied into a MemoryStream so the
        ''' source file is not kept open. A path that is not a readable image throws, the exception
        ''' is swallowed, and the drop is ignored.
        ''' </summary>
        Private Sub AdvancedPictureField_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
            Dim newImg As Image = Nothing

            Try
                newImg = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(e.Data.GetData(DataFormats.FileDrop)(0))))
            Catch ex As Exception

            End Try

            If Not newImg Is Nothing Then

                SetImage(newImg)

            End If

        End Sub

        ''' <summary>
        ''' Only file drops get the Copy effect. With None, the DragDrop event is not raised for
        ''' this control.
        ''' </summary>
        Private Sub AdvancedPictureField_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
                Debug.Print("OK")
            Else
                e.Effect = DragDropEffects.None
            End If
        End Sub
#End Region

#Region "mouse management"
        ''' <summary>
        ''' The right button rebuilds and shows the context menu. Any other button arms bMouseDown,
        ''' so the next MouseMove starts a drag of the picture, and a user who is not registered is
        ''' also sent through Register.
        ''' </summary>
        Private Sub Field_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

            If e.Button = Windows.Forms.MouseButtons.Right Then
                ShowMenu(sender, e)
            Else
                bMouseDown = True

                If Not (modAddon.ThisAddon.Registration.IsCurrentUserRegistered) Then 'If not registered
                    Register(sender, e)
                End If

            End If

        End Sub

        ''' <summary>
        ''' Set by a MouseDown of any button except the right one, and cleared by the next MouseMove
        ''' whether or not that move starts a drag.
        ''' </summary>
        Dim bMouseDown As Boolean

        Private Sub AdvancedPictureField_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
            If bMouseDown Then
                If Me.Image IsNot Nothing Then
                    Dim [dO] As New System.Windows.Forms.DataObject

                    ' The picture is exported as a temporary file because the drop carries a file
                    ' list. DoDragDrop blocks until the drop ends, so the file can be deleted
                    ' straight after it.
                    Dim tempF As System.IO.FileInfo = CreateTempFile(Me.Image)
                    Dim fileList As New System.Collections.Specialized.StringCollection
                    fileList.Add(tempF.FullName)
                    [dO].SetFileDropList(fileList)

                    Me.DoDragDrop([dO], DragDropEffects.Copy)
                    Me.DeleteFile(tempF)
                End If
            End If

            ' Cleared on every move, so one press starts at most one drag.
            bMouseDown = False
        End Sub


#End Region



#Region "INTERFACE"

        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "Advanced Picture Field"
            End Get
        End Property

        Public ReadOnly Property version() As String
            Get
                Return modAddon.ThisAddon.Version
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Each limit setter ignores zero and negative values and keeps the previous limit. For
        ''' example, setting maxWidth to 0 leaves it at 640.
        ''' </summary>
        Private _MaxWidth As Integer = 640
        <Category("Behavior"), DisplayName("Maximum Picture Width"), Description("Maximum Picture Width accepted by the control")> _
        Public Property maxWidth() As Integer
            Get
                Return _MaxWidth
            End Get
            Set(ByVal value As Integer)
                If value > 0 Then
                    _MaxWidth = value
                End If
            End Set
        End Property

        Private _MaxHeight As Integer = 640
        <Category("Behavior"), DisplayName("Maximum Picture Height"), Description("Maximum Picture Height accepted by the control")> _
        Public Property maxHeight() As Integer
            Get
                Return _MaxHeight
            End Get
            Set(ByVal value As Integer)
                If value > 0 Then
                    _MaxHeight = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Compared with the byte length of a temporary file saved from the picture, so 150000
        ''' means about 150 KB on disk.
        ''' </summary>
        Private _MaxWeight As Long = 150000
        <Category("Behavior"), DisplayName("Maximum Picture File Weight"), Description("Maximum File Weight accepted by the control")> _
        Public Property MaxWeight() As Long
            Get
                Return _MaxWeight
            End Get
            Set(ByVal value As Long)
                If value > 0 Then
                    _MaxWeight = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Compared with HorizontalResolution only, in dots per inch. The vertical resolution is
        ''' not checked.
        ''' </summary>
        Private _MaxResolution As Integer = 96
        <Category("Behavior"), DisplayName("Maximum Resolution"), Description("Maximum Picture Resolution accepted by the control")> _
        Public Property MaxResolution() As Integer
            Get
                Return _MaxResolution
            End Get
            Set(ByVal value As Integer)
                If value > 0 Then
                    _MaxResolution = value
                End If
            End Set
        End Property

        <Category("Behavior"), DisplayName("Enforce"), Description("Whether you want all limits to be enforced always or only when the picture does not meet weight criteria")> _
        Public Property EnforceCriterias() As Enforce
            Get
                Return Me._Enforce
            End Get
            Set(ByVal value As Enforce)
                Me._Enforce = value
            End Set
        End Property
        Private _Enforce As Enforce = Enforce.Always

        ''' <summary>
        ''' The lowest JPEG quality that CompressImageToMeetWeight will try. The setter accepts 0
        ''' through 100 inclusive and ignores any other value.
        ''' </summary>
        Private _MinJPEGCompression As Integer = 75
        <Category("Behavior"), DisplayName("Minimum Compression Rate"), Description("Minimum Compression Rate accepted by the control, i.e. the control will not compress below this rate.")> _
        Public Property MinimumJPEGCompression() As Integer
            Get
                Return _MinJPEGCompression
            End Get
            Set(ByVal value As Integer)
                If value <= 100 AndAlso value >= 0 Then
                    _MinJPEGCompression = value
                End If
            End Set
        End Property

        Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
            Return (False)
        End Function

        Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
            Return (False)
        End Function

        Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
            Return (False)
        End Function

        '***************************************************
        '
        'Resizable
        '
        '***************************************************
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)


            ' Keeps both sides at least 4 pixels whatever BoundsSpecified says. For example, a
            ' requested 0 by 120 becomes 4 by 120.
            If width < 4 Then width = 4
            If height < 4 Then height = 4


            MyBase.SetBoundsCore(x, y, width, height, specified)


        End Sub

#Region "contextMenu"

        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
        Friend WithEvents mnuSep2 As System.Windows.Forms.MenuItem
        Friend WithEvents mnuSep3 As System.Windows.Forms.MenuItem
        Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
        Friend WithEvents mnuSaveAsFile As System.Windows.Forms.MenuItem
        Friend WithEvents mnuSetImage As System.Windows.Forms.MenuItem
        Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
        Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
        Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
        Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem

        ''' <summary>
        ''' The menu and all its items are recreated on every right click, and the previous menu is
        ''' disposed. The handlers added below are therefore bound to fresh items each time.
        ''' </summary>
        Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
            Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
            Me.mnuSep = New System.Windows.Forms.MenuItem
            Me.mnuAbout = New System.Windows.Forms.MenuItem
            Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem
            Me.mnuSep = New System.Windows.Forms.MenuItem
            Me.mnuSep1 = New System.Windows.Forms.MenuItem
            Me.mnuSep2 = New System.Windows.Forms.MenuItem
            Me.mnuSep3 = New System.Windows.Forms.MenuItem
            Me.mnuSaveAsFile = New System.Windows.Forms.MenuItem
            Me.mnuHelp = New System.Windows.Forms.MenuItem
            Me.mnuSetImage = New System.Windows.Forms.MenuItem
            Me.mnuClear = New System.Windows.Forms.MenuItem
            Me.mnuCopy = New System.Windows.Forms.MenuItem
            Me.mnuPaste = New System.Windows.Forms.MenuItem

            ' The Index values assigned below follow the order given to AddRange.
            Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuSetImage, mnuClear, mnuSep1, mnuCopy, mnuPaste, mnuSep2, mnuSaveAsFile, mnuSep3, mnuHelp})
            Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuSep, Me.mnuAbout})


            Me.mnuSetImage.Text = "Set Image..."
            Me.mnuSetImage.Index = 0

            Me.mnuClear.Text = "Clear Image..."
            Me.mnuClear.Index = 1

            Me.mnuSep1.Text = "-"
            Me.mnuSep1.Index = 2

            Me.mnuCopy.Text = "Copy"
            Me.mnuCopy.Index = 3

            Me.mnuPaste.Text = "Paste"
            Me.mnuPaste.Index = 4

            Me.mnuSep2.Text = "-"
            Me.mnuSep2.Index = 5

            Me.mnuSaveAsFile.Text = "Save as File..."
            Me.mnuSaveAsFile.Index = 6

            Me.mnuSep3.Text = "-"
            Me.mnuSep3.Index = 7


            Me.mnuHelp.Text = "Help"
            Me.mnuHelp.Index = 8


            Me.mnuOnlineHelp.Index = 0
            Me.mnuOnlineHelp.Text = "Online help"

            Me.mnuSep.Index = 1
            Me.mnuSep.Text = "-"


            Me.mnuSep1.Index = 2
            Me.mnuSep1.Text = "-"


            Me.mnuAbout.Index = 2
            Me.mnuAbout.Text = "About..."

            AddHandler mnuSetImage.Click, AddressOf SetImage
            AddHandler mnuClear.Click, AddressOf ClearImage
            AddHandler mnuCopy.Click, AddressOf CopyImage
            AddHandler mnuPaste.Click, AddressOf PasteImage
            AddHandler mnuSaveAsFile.Click, AddressOf SaveAsFile
            AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
            AddHandler mnuAbout.Click, AddressOf Register

            ' Clear, Copy and Save are enabled only when a picture is shown. Paste is enabled only
            ' when the clipboard holds an image.
            mnuClear.Enabled = Me.Image IsNot Nothing
            mnuCopy.Enabled = Me.Image IsNot Nothing
            mnuPaste.Enabled = Not Clipboard.GetImage Is Nothing
            mnuSaveAsFile.Enabled = Me.Image IsNot Nothing

            ' Opened at the mouse position, in this control's own coordinates.
            Me.ContextMenu1.Show(Me, New Point(e.X, e.Y))

        End Sub

#End Region

#Region "function"

        ''' <summary>
        ''' Menu handler. It returns at once when HasUserClearedAccessShowNagScreenOnlyLast3Days
        ''' reports False, and ClearImage, CopyImage, PasteImage and SaveAsFile apply the same test.
        ''' </summary>
        Private Sub SetImage(ByVal sender As Object, ByVal e As System.EventArgs)
            If Not (modAddon.ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days()) Then Exit Sub


            Dim ofd As OpenFileDialog = New OpenFileDialog
            ofd.Filter = "Image File (*.jpg;*.bmp;*.gif;*.png)|*.jpg;*.bmp;*.gif;*.png"
            ofd.CheckFileExists = True
            ' Cancelling the dialog leaves the current picture unchanged.
            If ofd.ShowDialog() = DialogResult.OK Then

                'Set the image
                Dim tmpF As New System.IO.FileInfo(ofd.FileName)
                Dim sourceImage As System.Drawing.Image = System.Drawing.Image.FromFile(tmpF.FullName)

                SetImage(sourceImage)

            End If


        End Sub

        ''' <summary>
        ''' Shared entry for the menu, drop and paste paths. Each weight test saves a temporary file
        ''' with CreateTempFile and reads its length. Each of these temporary files is deleted
        ''' before the next one is created, and the picture is shown and stored only after the
        ''' limits chosen by EnforceCriterias have been applied.
        ''' </summary>
        Private Sub SetImage(ByVal newImg As System.Drawing.Image)

            Select Case Me._Enforce
                ' In Always mode, resolution and the width-by-height box are applied first,
                ' whatever the weight. The weight check then decides whether JPEG compression, and
                ' after it stepwise scaling, are needed.
                Case Enforce.Always

                    If (Not MeetsResolution(newImg)) Then newImg = Me.SetResolution(newImg, MaxResolution)

                    ' Resizing only happens when a side is too large, so ResizeImage always
                    ' shrinks here. For example, 1600 by 1200 within 640 by 640 becomes 640 by
                    ' 480.
                    If (Not (MeetsWidth(newImg) AndAlso MeetsHeight(newImg))) Then newImg = Me.ResizeImage(newImg, maxWidth, maxHeight)

                    Dim tmpF As System.IO.FileInfo = Me.CreateTempFile(newImg)
                    Dim _fileSizeMeetsCriteria As Boolean = Me.MeetsWeight(tmpF)

                    If Not _fileSizeMeetsCriteria Then

                        ' The compressed result is measured again through CreateTempFile. Only if
                        ' it is still too heavy is it scaled down step by step, and that step can
                        ' return Nothing.
                        newImg = CompressImageToMeetWeight(newImg)
                        Me.DeleteFile(tmpF)
                        tmpF = CreateTempFile(newImg)
                        _fileSizeMeetsCriteria = Me.MeetsWeight(tmpF)
                        If Not _fileSizeMeetsCriteria Then
                            Me.DeleteFile(tmpF)

                            newImg = Me.ResizeImageToMeetWeight(newImg)
                        Else
                            Me.DeleteFile(tmpF)

                        End If


                    Else

                        Me.DeleteFile(tmpF)

                    End If

                ' An image whose file already fits MaxWeight is kept untouched. Otherwise the
                ' fixes are tried one at a time, in the order resolution, size, compression and
                ' scaling. Each step works on the previous result, and the sequence stops at the
                ' first step after which the file fits.
                Case Enforce.OnlyIfDoesNotMeetWeightCondition
                    Dim tmpF As System.IO.FileInfo = Me.CreateTempFile(newImg)
                    Dim fileWeightMeetsCriteria As Boolean = Me.MeetsWeight(tmpF)

                    If Not fileWeightMeetsCriteria Then


                        Dim _meetsResolution As Boolean = Me.MeetsResolution(newImg)

                        If Not _meetsResolution Then

                            newImg = Me.SetResolution(newImg, MaxResolution)
                            ' From here on, fileWeightMeetsCriteria means that the image was
                            ' changed and must be measured again, not that it fits.
                            fileWeightMeetsCriteria = True

                        End If


                        If fileWeightMeetsCriteria Then

                            Me.DeleteFile(tmpF)

                            tmpF = CreateTempFile(newImg)

                            If MeetsWeight(tmpF) Then

                                Me.DeleteFile(tmpF)
                                ' Exit Select jumps straight to the assignment that follows the
                                ' Select block.
                                Exit Select

                            Else
                                Me.DeleteFile(tmpF)
                            End If


                        End If

                        ' The file may already have been deleted above. DeleteFile swallows any
                        ' error, so the repeated call does not throw.
                        Me.DeleteFile(tmpF)

                        ' Reset so that the size step re-measures only when it actually resized
                        ' the image.
                        fileWeightMeetsCriteria = False


                        If Not (MeetsWidth(newImg) AndAlso MeetsHeight(newImg)) Then

                            newImg = Me.ResizeImage(newImg, maxWidth, maxHeight)
                            fileWeightMeetsCriteria = True

                        End If

                        If fileWeightMeetsCriteria Then

                            tmpF = CreateTempFile(newImg)

                            If MeetsWeight(tmpF) Then

                                Me.DeleteFile(tmpF)
                                Exit Select

                            Else

                                Me.DeleteFile(tmpF)

                            End If

                        End If

                        ' Reached when the resolution and size changes were either not enough or
                        ' not needed.
                        newImg = CompressImageToMeetWeight(newImg)

                        tmpF = CreateTempFile(newImg)

                        fileWeightMeetsCriteria = Me.MeetsWeight(tmpF)

                        If Not fileWeightMeetsCriteria Then

                            Me.DeleteFile(tmpF)

                            newImg = Me.ResizeImageToMeetWeight(newImg)

                        Else

                            Me.DeleteFile(tmpF)

                        End If


                    Else

                        Me.DeleteFile(tmpF)

                    End If


            End Select


            ' newImg is Nothing when ResizeImageToMeetWeight ran out of steps. The current picture
            ' is then left as it was and nothing is written.
            If newImg IsNot Nothing Then
                Me.Image = newImg

                ' Stores the new picture in the record. UpdateValue1 skips the write in the cases
                ' described there.
                Me.UpdateValue1()
            Else
                MsgBox("newImg Is Nothing")
            End If

        End Sub

        ''' <summary>
        ''' Selects the SetImage path. Always applies the resolution and size limits to every
        ''' picture, while OnlyIfDoesNotMeetWeightCondition applies limits only to pictures whose
        ''' file exceeds MaxWeight.
        ''' </summary>
        Public Enum Enforce

            Always
            OnlyIfDoesNotMeetWeightCondition
        End Enum

        ''' <summary>
        ''' Errors are swallowed, so callers may pass Nothing or a file that has already been
        ''' deleted.
        ''' </summary>
        Private Sub DeleteFile(ByVal fi As System.IO.FileInfo)
            Try
                If fi IsNot Nothing Then fi.Delete()
            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Saves the image as JPEG at quality 100, 95, 90 and so on down to MinimumJPEGCompression,
        ''' stopping at the first file within MaxWeight. With the default of 75 that is at most six
        ''' saves, and if none fits, the quality-75 result is returned anyway. On any error the
        ''' original image is returned unchanged.
        ''' </summary>
        Private Function CompressImageToMeetWeight(ByVal img As System.Drawing.Image) As System.Drawing.Image
            CompressImageToMeetWeight = img

            Dim tmpF As String = System.IO.Path.GetTempFileName

            Dim tmpFI As System.IO.FileInfo = Nothing

            Try

                ' When MinimumJPEGCompression is not reached by steps of 5 from 100, the last
                ' quality tried is the lowest step above it. For example, a minimum of 72 stops at
                ' 75.
                For i = 100 To MinimumJPEGCompression Step -5

                    'Saving new compressed file 
                    Jpeg.SaveJpeg(tmpF, img, i)

                    'Check the compressed file weight
                    tmpFI = New System.IO.FileInfo(tmpF)


                    'Stop as soon as the weight is within the max allowed,
                    'otherwise continue to compress the image 
                    If tmpFI.Length <= MaxWeight Then
                        Exit For
                    End If

                Next

                ' The file is read through a MemoryStream, so the temporary file can be deleted in
                ' Finally while the returned image stays usable.
                CompressImageToMeetWeight = System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(tmpFI.FullName)))

            Catch ex As Exception

            Finally
                Try
                    If tmpFI IsNot Nothing Then tmpFI.Delete()
                Catch ex As Exception

                End Try
            End Try

        End Function


        '
        'Resize a  Image so its heigh and width does not pass the defined
        'max value.
        '
        Private Function ResizeImage(ByVal img As System.Drawing.Image, _
                                       ByVal maxWidthAllowed As Integer, _
                                       ByVal maxHeightAllowed As Integer) As System.Drawing.Image

            Dim returnValue As System.Drawing.Image = Nothing

            'Determination du ratio de transformation
            Dim ratio_largeur As Double = _
                            CType(maxWidthAllowed, Double) / CType(img.Width, Double)

            'Determination du ratio de transformation
            Dim ratio_hauteur As Double = _
                            CType(maxHeightAllowed, Double) / CType(img.Height, Double)

            ' The smaller of the two ratios is used, so the result fits inside the box and keeps
            ' its aspect ratio. For example, 1000 by 500 into 640 by 640 gives ratios 0.64 and
            ' 1.28, so 0.64 is used and the result is 640 by 320. A ratio above 1 enlarges the
            ' image.
            Dim ratio_transformation As Double
            If ratio_hauteur > ratio_largeur Then
                ratio_transformation = ratio_largeur
            Else
                ratio_transformation = ratio_hauteur
            End If

            'Détermination du nouveau format de l'image
            Dim ny As Integer = CType(img.Height * ratio_transformation, Integer)
            ' CType rounds to the nearest integer, with halves going to the even value.
            Dim nx As Integer = CType(img.Width * ratio_transformation, Integer)

            'Création de la nouvelle image redimensionnée
            returnValue = New System.Drawing.Bitmap(img, nx, ny)

            Return returnValue

        End Function

        '
        'Reduce the image size step by step until its weight
        'does not pass the max value
        '
        Private Function ResizeImageToMeetWeight(ByVal img As System.Drawing.Image) As System.Drawing.Image

            ' Each attempt scales the original img, not the previous attempt, to 95%, 90% and so
            ' on down to 5%, which is at most 19 tries. It returns the first result whose
            ' temporary file fits MaxWeight, or Nothing if even 5% is too heavy.
            Dim currentPercentage As Integer = 95

            Do

                ' The box passed to ResizeImage has the same proportions as img, so both ratios
                ' are about the percentage. For example, 1000 by 800 at 90% becomes 900 by 720.
                Dim resizedImg As System.Drawing.Image = ResizeImage(img, CInt(img.Width * currentPercentage / 100), CInt(img.Height * currentPercentage / 100))
                Dim tmpF As System.IO.FileInfo = Me.CreateTempFile(resizedImg)

                If tmpF.Length <= MaxWeight Then
                    tmpF.Delete()
                    Return resizedImg
                End If

                tmpF.Delete()
                currentPercentage -= 5

            Loop While currentPercentage > 0

            Return Nothing

        End Function

        ''' <summary>
        ''' GetTempFileName creates an empty, uniquely named file, which Save then overwrites. The
        ''' caller owns the returned file and must delete it.
        ''' </summary>
        Private Function CreateTempFile(ByVal img As System.Drawing.Image) As System.IO.FileInfo

            Dim tmpF As String = System.IO.Path.GetTempFileName()
            Dim tmpFI As New System.IO.FileInfo(tmpF)

            img.Save(tmpF)

            Return tmpFI

        End Function

        ''' <summary>
        ''' Returns a copy rescaled by the target resolution divided by the source's horizontal
        ''' resolution, with the source resolution rounded to a whole number of dpi. For example, a
        ''' 300 dpi picture of 1500 by 1200 with a target of 96 gets ratio 0.32 and becomes 480 by
        ''' 384.
        ''' </summary>
        Private Function SetResolution(ByVal sourceImage As System.Drawing.Image, _
                                         ByVal resolution As Integer) As System.Drawing.Image

            Dim ratio_redimensionnement = CType(resolution, Double) / CInt(sourceImage.HorizontalResolution)

            Dim bitmap As New System.Drawing.Bitmap(sourceImage.Width, _
                                           sourceImage.Height, _
                                           sourceImage.PixelFormat)

            bitmap.SetResolution(resolution, resolution)

            Dim tempBMP As New System.Drawing.Bitmap(sourceImage, _
                          sourceImage.Width * ratio_redimensionnement, _
                          sourceImage.Height * ratio_redimensionnement)

            Using G As Graphics = Graphics.FromImage(bitmap)
                G.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                G.DrawImage(tempBMP, 0, 0)
            End Using
            Return tempBMP
        End Function

        ''' <summary>
        ''' Limits are inclusive, so a picture exactly maxWidth wide passes. maxHeight, MaxWeight
        ''' and MaxResolution are tested the same way.
        ''' </summary>
        Private Function MeetsWidth(ByVal img As System.Drawing.Image) As Boolean
            Return img.Width <= Me.maxWidth
        End Function

        Private Function MeetsHeight(ByVal img As System.Drawing.Image) As Boolean
            Return img.Height <= Me.maxHeight
        End Function

        Private Function MeetsWeight(ByVal fi As System.IO.FileInfo) As Boolean
            Return fi.Length <= Me.MaxWeight
        End Function

        Private Function MeetsResolution(ByVal img As System.Drawing.Image) As Boolean
            Return img.HorizontalResolution <= Me.MaxResolution
        End Function

        ''' <summary>
        ''' Clearing writes Nothing to the record through UpdateValue1 and does not pass through
        ''' SetImage's limits.
        ''' </summary>
        Private Sub ClearImage(ByVal sender As Object, ByVal e As System.EventArgs)
            If Me.Image IsNot Nothing Then
                If Not (modAddon.ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days()) Then Exit Sub

                Me.Image = Nothing
                Me.UpdateValue1()
            End If
        End Sub

        Private Sub CopyImage(ByVal sender As Object, ByVal e As System.EventArgs)
            If Me.Image IsNot Nothing Then
                If Not (modAddon.ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days()) Then Exit Sub

                Clipboard.SetImage(Me.Image)
            End If
        End Sub

        Private Sub PasteImage(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Pasted pictures go through SetImage, so they get the same limits as files and drops.
            Dim i As Image = Clipboard.GetImage

            If i IsNot Nothing Then
                If Not (modAddon.ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days()) Then

                    Exit Sub
                End If

                Me.SetImage(i)
            End If
        End Sub



        Private Sub SaveAsFile(ByVal sender As Object, ByVal e As System.EventArgs)
            If Me.Image IsNot Nothing Then
                If Not (modAddon.ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days()) Then Exit Sub

                Dim saveFile As SaveFileDialog = New SaveFileDialog
                ' FilterIndex is 1-based and follows the order of this filter string, so the
                ' Select below must stay in step with it. Entries 1 to 4 are JPEG at qualities 75,
                ' 90, 60 and 100, and entries 5 to 7 are BMP, GIF and PNG.
                saveFile.Filter = "JPEG File - Good Quality 75% (*.jpg)|*.jpg|JPEG File - High Quality 90% (*.jpg)|*.jpg|JPEG File - Low Quality 60% (*.jpg)|*.jpg|JPEG File - No Loss 100% (*.jpg)|*.jpg|Bitmap File (*.bmp)|*.bmp|Gif File (*.gif)|*.gif|PNG File (*.png)|*.png"
                If saveFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Select Case saveFile.FilterIndex
                        Case 1
                            Jpeg.SaveJpeg(saveFile.FileName, Me.Image, 75)
                        Case 2
                            Jpeg.SaveJpeg(saveFile.FileName, Me.Image, 90)
                        Case 3
                            Jpeg.SaveJpeg(saveFile.FileName, Me.Image, 60)
                        Case 4
                            Jpeg.SaveJpeg(saveFile.FileName, Me.Image, 100)
                        Case 5
                            Me.Image.Save(saveFile.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                        Case 6
                            Me.Image.Save(saveFile.FileName, System.Drawing.Imaging.ImageFormat.Gif)
                        Case 7
                            Me.Image.Save(saveFile.FileName, System.Drawing.Imaging.ImageFormat.Png)
                    End Select
                End If
            End If
        End Sub

        Private Sub OnlineHelp(ByVal sender As Object, ByVal e As System.EventArgs)
            modAddon.ThisAddon.OpenOnlineManual()
        End Sub


        ''' <summary>
        ''' Authorization is read before the About window opens, so a change made inside it from
        ''' unauthorized to authorized can be detected afterwards. Only this control is refreshed
        ''' then, and the message tells the user that other instances update on the next record
        ''' move.
        ''' </summary>
        Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
            If modAddon.ThisAddon.Registration Is Nothing Then
                modAddon.ThisAddon.InitializeRegistration()
                modAddon.ThisAddon.Registration.InitializationAfterLogon()
            End If


            Dim isAuthorized As Boolean = modAddon.ThisAddon.Registration.IsCurrentUserAuthorized

            modAddon.ThisAddon.Registration.ShowAboutWindow()

            'If registration isn't null, and is now authorized
            If (Not isAuthorized) AndAlso (Not modAddon.ThisAddon.Registration Is Nothing) Then
                If modAddon.ThisAddon.Registration.IsCurrentUserAuthorized Then

                    MessageBox.Show("If you have multiple " + modAddon.ThisAddon.SubProductName + "s in your layout, move to another record to refresh all pictures.", modAddon.ThisAddon.SubProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    'Force record changed 
                    Me.RecordChanged(Nothing, Nothing)


                End If
            End If
        End Sub

#End Region

#Region " INTERFACE Members "

        '***************************************************
        '
        'Field property
        '
        '***************************************************

        '***************************************************
        '
        'Field that the control is bound to
        '
        '***************************************************
        Public Property FieldDescriptor() As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.FieldDescriptor
            Get
                Return _Field
            End Get
            Set(ByVal value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)

                _Field = value


            End Set
        End Property

        '***************************************************
        '
        'Get list of all field data type accepted by the control
        'You can use this function to retrieve them and filter the list of 
        'available fields. Hence, only fields with a type from the returned list
        'will be available for data binding.
        '
        'If the return array is empty or nothing is returned then
        'no filtering will be applied.
        '
        '***************************************************
        Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IMutableEntityFieldBoundControl.GetFieldTypeFilter
            Return Nothing
        End Function


        '***************************************************
        '
        'List property
        '
        '***************************************************
        '***************************************************
        '
        'Get the list/view to which the field belongs
        '
        '***************************************************
        Public Property ListComponent() As Act.Framework.ComponentModel.MutableEntityListComponent Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.ListComponent
            Get
                Return dSource
            End Get
            Set(ByVal value As Act.Framework.ComponentModel.MutableEntityListComponent)
                dSource = value

                ' OnConnected does the actual binding when the list raises Connected. Until then,
                ' RecordChanged is not attached and nothing from the list is shown.
                If Not dSource Is Nothing Then

                    AddHandler dSource.Connected, AddressOf OnConnected

                End If
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Left empty. The record is written only from UpdateValue1, which this control calls after
        ''' the user sets or clears the picture.
        ''' </summary>
        Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue
        End Sub

        Public Sub UpdateValue1()
            ' Before OnConnected has created a CurrencyManager, nothing is written and the picture
            ' exists only on screen.
            If ListManager IsNot Nothing Then


                ' Any failure while storing is reported to the user, as the picture can stay on
                ' screen without having been saved to the record.
                Try


                    If _Field IsNot Nothing Then


                        ' This is a reference comparison. The write happens only when the record
                        ' cached by RecordChanged is the application's current record; otherwise
                        ' the change stays on screen only.
                        If _currentRecordAccordingToListManagerEvents Is ACTFunctions.GetCurrentRecord(ActApplication.Instance) Then

                            'Nullify before updating 
                            'just to solve any legacy issues.
                            If Me.Image IsNot Nothing Then
                                ' When a picture is being stored, the field is first cleared and
                                ' saved, so two Update calls are made. Clearing the picture makes
                                ' a single write of Nothing.
                                _Field.SetValue(_currentRecordAccordingToListManagerEvents, Nothing)
                                _currentRecordAccordingToListManagerEvents.Update()

                            End If

                            'Set value
                            _Field.SetValue(_currentRecordAccordingToListManagerEvents, Me.Image)
                            _currentRecordAccordingToListManagerEvents.Update()

                        End If

                    End If


                Catch ex As Exception
                    MessageBox.Show(ex.Message, modAddon.ThisAddon.SubProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try


            End If
        End Sub
    End Class
End Namespace
