Imports Act.Framework.Contacts

''' <summary>
''' Classe d'objet permettant de manipuler simplement un fichier
''' </summary>
Public Class FileInfoExt

    ''' <summary>
    ''' Every member reads from this one FileInfo, which is created once in the constructor and
    ''' never replaced.
    ''' </summary>
    Private m_fFile As System.IO.FileInfo

    Public Sub New(ByVal File As String)

        ' On instantie notre objet principal, celui-ci gardera le fichier portant ce nom
        m_fFile = New System.IO.FileInfo(File)

    End Sub

    Public ReadOnly Property CoreFileName() As String
        Get
            ' Removes the directory, the extension and the separator from the full name,
            ' leaving the bare name, e.g. "C:\img\logo.png" gives "logo".
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            Return sName.Replace(GetFolderSeparator(m_fFile.DirectoryName), "")
        End Get
    End Property

    ''' <summary>
    ''' Supprime un fichier
    ''' </summary>
    Public Sub Delete()
        Me.m_fFile.Delete()
    End Sub

    ''' <summary>
    ''' Vérifie si le fichier existe bel et bien
    ''' </summary>
    Public ReadOnly Property Exists() As Boolean
        Get
            Return m_fFile.Exists
        End Get
    End Property

    ''' <summary>
    ''' Retourne le nom du fichier
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Return m_fFile.Name
        End Get
    End Property

    ''' <summary>
    ''' Retourne le nom du fichier sans son extension
    ''' </summary>
    Public ReadOnly Property ToString() As String
        Get
            Return CoreFileName
        End Get
    End Property

    ''' <summary>
    ''' Retourne l'extension du fichier (ex .png)
    ''' </summary>
    Public ReadOnly Property Extension() As String
        Get
            Return m_fFile.Extension
        End Get
    End Property

    ''' <summary>
    ''' Retourne le chemin complet du fichier
    ''' </summary>
    Public ReadOnly Property Fullname() As String
        Get
            Return m_fFile.FullName
        End Get
    End Property

    ''' <summary>
    ''' Retourne le répertoire du fichier
    ''' </summary>
    Public ReadOnly Property DirectoryName() As String
        Get
            Return m_fFile.DirectoryName
        End Get
    End Property

    ''' <summary>
    ''' Retourne la lettre du disque (C,D,E...)
    ''' </summary>
    Public ReadOnly Property GetDriveLetter() As String
        Get
            Dim sReturn As String

            ' A colon anywhere in the full name is treated as the sign of a drive letter.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                sReturn = m_fFile.FullName.Substring(0, 1)
            Else

            End If
            ' Returns Nothing when the full name has no colon.
            Return sReturn
        End Get
    End Property

    ''' <summary>
    ''' Retourne le chemin d'accès complet mais sans lettre de disque (C,D,E...)
    ''' </summary>
    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                ' Drops the first two characters, e.g. "C:\img\logo.png" gives
                ' "\img\logo.png".
                Return m_fFile.FullName.Substring(2)
            Else
                ' Without a colon the full name is returned unchanged.
                Return m_fFile.FullName
            End If
        End Get
    End Property

End Class
