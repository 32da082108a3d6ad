' Describes one picture for the viewer, built either from a tab-separated text line or from a
' record's picture field with an in-memory image. The text constructor splits the line into path,
' title and rotation. Name joins title and file name for display, and Size reads the file's
' dimensions on demand. Rotation and title can be changed after construction.
Imports Act.Framework
Imports System.IO
Imports Act.Framework.ComponentModel.Core
Imports System.Drawing
Imports Fenmelix.AlleVo
Imports System.ComponentModel

Public Class clsImage
    Private m_img As String
    Private m_title As String
    Private m_fullpath As String
    Private m_Rotation As RotateFlipType = RotateFlipType.RotateNoneFlipNone
    Sub New(ByVal str As String)
        ' Example: "C:\pics\a.jpg<TAB>Front<TAB>1" gives Img "a.jpg", Title "Front", Rotation 1
        ' (Rotate90FlipNone), and Name "Front (a.jpg)".
        Dim myStr() As String = str.Split(vbTab)
        If myStr.Length > 0 Then

            If myStr(0) IsNot Nothing Then
                ' Web addresses are kept whole, while file paths keep only the file name for
                ' display.
                If isPathImageURI(myStr(0)) Then
                    m_img = myStr(0)
                Else
                    Dim img As New System.IO.FileInfo(myStr(0))
                    m_img = img.Name
                End If
            End If

            Try
                ' FullPath is assigned first so it survives when a short line makes the later
                ' indexing throw; title and rotation then keep their defaults.
                m_fullpath = myStr(0)
                m_title = myStr(1)
                If myStr(2) Is Nothing Then
                    m_Rotation = RotateFlipType.RotateNoneFlipNone
                ElseIf IsNumeric(myStr(2)) Then
                    m_Rotation = CInt(myStr(2))
                Else
                    m_Rotation = RotateFlipType.RotateNoneFlipNone
                End If
            Catch ex As Exception
            End Try
        Else
            If isPathImageURI(myStr(0)) Then
                m_fullpath = myStr(0)
                m_img = myStr(0)
            Else
                Dim img As New System.IO.FileInfo(myStr(0))
                m_img = img.Name
                m_fullpath = myStr(0)
                m_title = Nothing
            End If
        End If

    End Sub
    ''' <summary>
    ''' A picture held in a picture field of the record rather than in a file; it is named after the
    ''' field.
    ''' </summary>
    Sub New(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Image As Image, ByVal Title As String, ByVal Rotation As RotateFlipType)
        m_Field = Field
        m_image = Image
        m_img = Field.ToString()
        m_title = Title
        m_Rotation = Rotation
    End Sub
    ''' <summary>
    ''' Set only by the picture-field constructor, so both stay Nothing for entries built from text.
    ''' </summary>
    Private m_Field As Act.Framework.ComponentModel.DBFieldDescriptor
    Private m_image As Image
    ReadOnly Property Field() As Act.Framework.ComponentModel.DBFieldDescriptor
        Get
            Return m_Field
        End Get
    End Property
    ReadOnly Property Image() As Image
        Get
            Return m_image
        End Get
    End Property
    ReadOnly Property FullPath() As String
        Get
            Return m_fullpath
        End Get
    End Property
    Public Property Img() As String
        Get
            Return m_img
        End Get
        Set(ByVal value As String)
            m_img = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return m_title
        End Get
        Set(ByVal value As String)
            m_title = value
        End Set
    End Property
    Public Property Rotation() As RotateFlipType
        Get
            Return m_Rotation
        End Get
        Set(ByVal value As RotateFlipType)
            m_Rotation = value
        End Set
    End Property
    ReadOnly Property Name() As String
        Get
            ' An empty title is treated like a missing one, so only the file name is shown.
            If Not Me.Title Is Nothing AndAlso Me.Title <> "" Then
                Return m_title & " (" & m_img & ")"
            Else
                Return m_img
            End If
        End Get
    End Property
    ReadOnly Property Size() As Size
        Get
            Try

                ' The file is opened on each call and released at once by Using. When it can't be
                ' loaded, for example a picture-field entry with no path, the catch falls through
                ' and the property returns an empty Size.
                Using l = New Bitmap(m_fullpath)
                    Return l.Size
                End Using

            Catch ex As Exception

            End Try
        End Get
    End Property

End Class
