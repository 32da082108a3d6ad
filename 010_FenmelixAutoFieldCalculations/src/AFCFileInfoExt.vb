' Wraps a FileInfo for a calculation or series file and derives the names the plugin shows for it.
' CoreFileName strips the directory and extension. TruncatedFileName and GetPrefix then test that
' core name against the shared Prefixes list in order. DisplayName and TruncatedWithExtension are
' built from the truncated name, and Type, found from the lowercased extension, decides how
' DisplayName formats it. Each property reads the FileInfo created in the constructor.
Imports System.IO

Public Class AFCFileInfoExt

#Region " Members "

    Private _fFile As FileInfo                          ' le fichier référencé par cet objet
    ''' <summary>
    ''' Shared by every instance and tested in array order, so the first prefix that starts the core
    ''' name wins.
    ''' </summary>
    Public Shared Prefixes() As String = {"CONT_", "COMP_", "GRP_"}

#End Region

#Region " Methods "

    Public Sub New(ByVal File As String)

        Try

            _fFile = New FileInfo(File)

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Récupère le nom complet du fichier (sans préfixe) en fonction du type de fichier 
    ''' </summary>
    Public ReadOnly Property TruncatedFileName() As String
        Get
            ' The core name is checked for the prefixes, so a directory or extension never hides
            ' or supplies a match.
            Dim CoreName As String = Me.CoreFileName

            If CoreName <> String.Empty Then
                For TrySearchingPrefix As Integer = 0 To Prefixes.GetUpperBound(0)
                    ' IndexOf returning 0 means the name starts with the prefix; a prefix found
                    ' later in the name does not count. For example, "CONT_Speed" becomes "Speed",
                    ' while "MyCONT_Speed" is returned unchanged.
                    If CoreName.IndexOf(Prefixes(TrySearchingPrefix)) = 0 Then
                        Return CoreName.Substring(Prefixes(TrySearchingPrefix).Length())
                    End If
                Next
            End If

            Return CoreName
        End Get
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            ' Calculations show their bare truncated name, series show it in square brackets, and
            ' any other type gives Nothing.
            Select Case Me.Type
                Case TypeOfFile.Calc
                    Return Me.TruncatedFileName
                Case TypeOfFile.Series
                    Return String.Concat("[", Me.TruncatedFileName, "]")
                Case Else
                    Return Nothing
            End Select

        End Get
    End Property

    Public ReadOnly Property CoreFileName() As String
        Get

            ' For "C:\Data\CONT_Speed.txt", removing DirectoryName "C:\Data" leaves
            ' "\CONT_Speed.txt", removing ".txt" leaves "\CONT_Speed", and removing backslashes
            ' gives "CONT_Speed".
            If _fFile.FullName <> String.Empty Then

                ' remplace le répertoire et l'extension par ""
                Dim sName As String = _fFile.FullName.Replace(_fFile.DirectoryName, "")
                If _fFile.Extension <> "" Then sName = sName.Replace(_fFile.Extension, "")
                Return sName.Replace("\", "")
            Else
                ' pas de fichier spécifié. Retour d'une chaine vide.
            End If

        End Get
    End Property

    Public ReadOnly Property TruncatedWithExtension() As String
        Get
            ' The extension is appended only when there is a truncated name, so an empty name
            ' stays empty instead of becoming a bare extension.
            If Me.TruncatedFileName <> String.Empty Then
                Return Me.TruncatedFileName & Me.Extension
            Else
                Return Me.TruncatedFileName
            End If
        End Get
    End Property

    Public ReadOnly Property Type() As TypeOfFile
        Get
            ' Only the extension is lowercased before the comparison, so it must equal the Plugin
            ' constant exactly as that constant is written.
            If _fFile.Extension.ToLower = Plugin.cExtensionCalc Then
                Return TypeOfFile.Calc
            ElseIf _fFile.Extension.ToLower = Plugin.cExtensionSeries Then
                Return TypeOfFile.Series
            Else
                Return TypeOfFile.Neither
            End If
        End Get
    End Property

    Public Sub Delete()
        _fFile.Delete()
    End Sub

    Public ReadOnly Property Exists() As Boolean
        Get
            Return _fFile.Exists
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _fFile.Name
        End Get
    End Property

    Public ReadOnly Property ToString() As String
        Get
            Return Me.CoreFileName
        End Get
    End Property

    Public ReadOnly Property Extension() As String
        Get
            Return _fFile.Extension
        End Get
    End Property

    Public ReadOnly Property Fullname() As String
        Get
            Return _fFile.FullName
        End Get
    End Property

    Public ReadOnly Property DirectoryName() As String
        Get
            Return _fFile.DirectoryName
        End Get
    End Property

    Public ReadOnly Property GetPrefix() As String
        Get
            ' Uses the same first-match prefix search as TruncatedFileName, so the two properties
            ' always agree on which prefix was removed.
            Dim CoreName As String = Me.CoreFileName

            If CoreName <> String.Empty Then
                For TrySearchingPrefix As Integer = 0 To Prefixes.GetUpperBound(0)
                    If CoreName.IndexOf(Prefixes(TrySearchingPrefix)) = 0 Then
                        Return Prefixes(TrySearchingPrefix)
                    End If
                Next
            End If

            Return String.Empty
        End Get
    End Property


    ''' <summary>
    ''' Renvoi la lettre de (ou, éventuellement, des) drive(s) présent(e) dans le fullname
    ''' </summary>
    Public ReadOnly Property GetDriveLetter() As String
        Get
            If _fFile.FullName <> String.Empty Then
                ' Any colon in the full name is taken as the sign of a drive, and the first
                ' character is returned. With no colon, the property falls through and returns
                ' Nothing.
                If _fFile.FullName.IndexOf(":") > -1 Then
                    Return _fFile.FullName.Substring(0, 1)
                Else
                    ' pas de drive (ie: network path)
                End If
            Else
                ' pas de fullname
            End If
        End Get
    End Property

    ''' <summary>
    ''' Renvoi le fullname sans la lettre de (ou, éventuellement, des) drive(s) présent(e) de celui-ci
    ''' </summary>
    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If _fFile.FullName <> String.Empty Then
                If _fFile.FullName.IndexOf(":") > -1 Then
                    ' Drops the first two characters, so "C:\Data\x.txt" becomes "\Data\x.txt". A
                    ' path without a colon is returned whole.
                    Return _fFile.FullName.Substring(2)
                Else
                    ' pas de drive (ie: network path)
                    Return _fFile.FullName
                End If
            Else
                ' pas de fullname
            End If
        End Get
    End Property

#End Region

#Region " Enums "

    ''' <summary>
    ''' Neither is the result of Type for any extension that matches neither Plugin constant.
    ''' </summary>
    Enum TypeOfFile
        Calc
        Series
        Neither ' cas improbable : fichier n'étant ni un calcul ni une série
    End Enum

#End Region

End Class
