' A user control whose single inner button fills its whole area and forwards its appearance
' settings. OpenIt shows either a file-open dialog or a folder browser, chosen by BrowseFor. It
' starts the dialog at the location of the current FileName when that location exists on disk, or
' at DefaultFolder when FileName is empty. FileName then holds the confirmed pick. A cancelled
' dialog leaves FileName unchanged, so callers should check the returned DialogResult before
' reading it.
Imports System.ComponentModel

Public Class BrowseButtonCtl

    ''' <summary>
    ''' Holds the last confirmed selection or any value assigned through FileName; OpenIt reads it
    ''' to choose where the dialog opens.
    ''' </summary>
    Private m_File As String
    Private m_Text As String
    Private m_Path As String
    Public Shared dlgResult As DialogResult = DialogResult.Cancel

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Function OpenIt() As DialogResult

        ' m_BType starts as File, the enum's first member, so a control whose BrowseFor is never
        ' set browses for files.
        If m_BType = BType.File Then
            With Me.OpenFileDialog1
                ' In Visual Basic an unset (Nothing) string compares equal to "", so an unset
                ' FileName takes the DefaultFolder branch. A non-empty FileName that no longer
                ' exists leaves InitialDirectory as it was, and DefaultFolder is not used then.
                If FileName <> "" Then
                    Dim target As New System.IO.FileInfo(FileName)
                    ' For example, an existing C:\data\a.txt opens the dialog in C:\data.
                    If target.Exists Then .InitialDirectory = target.DirectoryName
                Else
                    .InitialDirectory = m_Path
                End If
                ' With this set, the dialog only accepts the names of files that already exist.
                .CheckFileExists = True
                .Filter = "All files (*.*)|*.*" 'Other choices
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' m_File changes only on OK; on Cancel the earlier selection is kept.
                    m_File = .FileName
                    Return DialogResult.OK
                Else
                    Return DialogResult.Cancel
                End If
            End With
        Else
            With Me.FolderBrowserDialog1
                .Description = "Select the folder which path you want to store in the target field:"
                If FileName <> "" Then
                    ' DirectoryInfo reports Exists as false for a path that names a file. So a
                    ' FileName left over from a file pick does not set SelectedPath, and the
                    ' browser keeps its previous SelectedPath.
                    Dim target As New System.IO.DirectoryInfo(FileName)
                    If target.Exists Then .SelectedPath = target.FullName
                Else
                    .SelectedPath = m_Path
                End If
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    m_File = .SelectedPath
                    Return DialogResult.OK
                Else
                    Return DialogResult.Cancel
                End If
            End With
        End If
    End Function

    Private Sub BrowseButtonCtl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Matching the button to the control's size makes the whole control surface clickable and
        ' keeps it so whenever the host resizes it.
        Me.Button1.Size = Me.Size
    End Sub

#Region " Delegates "

    '--------------------------------------------------------------------------------
    '
    ' Summary:     Determines the display of the control when users move the mouse over
    '              the control and click.
    '
    ' See Also: Caption
    '
    '--------------------------------------------------------------------------------
    <Description("Determines the display of the control when users move the mouse over the control and click."), _
        Category("Appearance")> _
    Public Property FlatStyle() As FlatStyle
        Get
            Return Button1.FlatStyle
        End Get
        Set(ByVal Value As FlatStyle)
            Button1.FlatStyle = Value
        End Set
    End Property

    '--------------------------------------------------------------------------------
    '
    ' Summary:     Specifies the text in the control's caption.
    '
    ' See Also: FlatStyle
    '
    '--------------------------------------------------------------------------------
    <Description("The text contained in the control."), _
        Category("Appearance")> _
    Public Property Caption() As String
        Get
            ' Caption and ButtonText both read and write the same Button1.Text, so changing either
            ' one changes the other.
            Return Button1.Text
        End Get
        Set(ByVal Value As String)
            Button1.Text = Value
        End Set
    End Property

    '--------------------------------------------------------------------------------
    '
    ' Summary:     Specifies the text in the control's caption.
    '
    ' See Also: FlatStyle
    '
    '--------------------------------------------------------------------------------
    <Description("The text contained in the control."), _
        Category("Appearance")> _
    Public Property ButtonText() As String
        Get
            Return Button1.Text
        End Get
        Set(ByVal Value As String)
            Button1.Text = Value
        End Set
    End Property

    '--------------------------------------------------------------------------------
    ' Summary: Represents the image displayed on the control.
    '--------------------------------------------------------------------------------
    <Description("The image that will be displayed on the face of the control."), _
       Category("Appearance")> _
    Public Property Image() As Image
        Get
            Return Me.Button1.Image
        End Get
        Set(ByVal value As Image)
            Me.Button1.Image = value
        End Set
    End Property

    '--------------------------------------------------------------------------------
    ' Summary: Represents the the image alignement displayed on the control.
    '--------------------------------------------------------------------------------
    <Description("The alignement of the image that will be displayed in the face of the control."), _
       Category("Appearance")> _
    Public Property ImageAlign() As ContentAlignment
        Get
            Return Me.Button1.ImageAlign
        End Get
        Set(ByVal value As ContentAlignment)
            Me.Button1.ImageAlign = value
        End Set
    End Property

    '--------------------------------------------------------------------------------
    ' Summary: Represents the text alignement displayed on the control.
    '--------------------------------------------------------------------------------
    <Description("The alignement of the text that will be displayed in the face of the control."), _
       Category("Appearance")> _
    Public Property TextAlign() As ContentAlignment
        Get
            Return Me.Button1.TextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            Me.Button1.TextAlign = value
        End Set
    End Property

    '--------------------------------------------------------------------------------
    '
    ' Summary: Specifies the Filename (with a complete path!).
    '
    ' See Also: FileName
    '
    '--------------------------------------------------------------------------------
    Friend Property FileName() As String
        Get
            ' Setting FileName before calling OpenIt decides where the dialog starts; after OpenIt
            ' returns OK it holds the chosen full path.
            Return m_File
        End Get
        Set(ByVal Value As String)
            m_File = Value
        End Set
    End Property

    ''' <summary>
    ''' Only used when FileName is empty. The FolderNameEditor gives this property a folder picker
    ''' in the designer's property grid.
    ''' </summary>
    <Description("(Optional) Folder where file might be located."), _
        Category("Behavior"), _
        Editor(GetType(System.Windows.Forms.Design.FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property DefaultFolder() As String
        Get
            Return m_Path
        End Get
        Set(ByVal Value As String)
            m_Path = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects which dialog OpenIt shows: File uses OpenFileDialog1, and Folder uses
    ''' FolderBrowserDialog1.
    ''' </summary>
    Public Enum BType
        File
        Folder
    End Enum

    Private m_BType As BType
    ''' <summary>
    ''' Any value other than File, including Folder, makes OpenIt use the folder browser.
    ''' </summary>
    <Description("Browse for file or folder."), Category("Behavior")> Public Property BrowseFor() As BType
        Get
            Return m_BType
        End Get
        Set(ByVal Value As BType)
            m_BType = Value
        End Set
    End Property


#End Region

End Class
