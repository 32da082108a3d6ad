' Base class for calculation and series files. From the file name it works out the file type and
' the table; from the file's DB section it gets the database the file belongs to. Scope is derived
' from that database name, not stored. Every setter writes straight to the file through
' ChangeValue, which, like DeleteSection, opens, edits and closes the file on each call.
Imports Fenmelix.Shared
Imports Act.Framework
Imports Fenmelix.Shared.Base
Imports Act.Shared
Imports Fenmelix.AutoFieldCalculations.Common

Friend Class clsCalculationFile
    Enum TableType
        Contact
        [Group]
        Company
    End Enum

    Enum ScopeType
        ForThisDB
        ForAnotherDB
        ForAllDBs
    End Enum

    Private _fi As clsAFCFile
    Private db As clsAFCFile
    Private tp As TableType
    Private tpf As Plugin.TypeOfFile

    Public Sub New(ByVal fi As clsAFCFile)
        _fi = fi
        ' Unlike clsAFCFile.Type, this compares the extension as is, without lowercasing.
        If fi.Extension = Plugin.cExtensionSeries Then
            tpf = Plugin.TypeOfFile.Series
        ElseIf fi.Extension = Plugin.cExtensionCalc Then
            tpf = Plugin.TypeOfFile.Calc
        Else
            tpf = Plugin.TypeOfFile.Neither
        End If
        ' Files of neither type skip table and database detection, so Table stays Contact and
        ' DatabaseFile stays Nothing.
        If tpf <> Plugin.TypeOfFile.Neither Then
            ' Prefix 0 is tested first, then 2, then 1; a name that matches none keeps the
            ' default, Contact.
            If fi.NameWithExtension.IndexOf(Plugin.Prefixes(0)) = 0 Then
                tp = TableType.Contact
            ElseIf fi.NameWithExtension.IndexOf(Plugin.Prefixes(2)) = 0 Then
                tp = TableType.Company
            ElseIf fi.NameWithExtension.IndexOf(Plugin.Prefixes(1)) = 0 Then
                tp = TableType.Group
            End If

            Dim xml As xmlIniReader = Nothing
            Try
                xml = New xmlIniReader(fi.Fullname, False)
                ' If the read fails, db stays Nothing.
                Dim sDocPath As String = xml.GetKeyValue("DB", "Path", "")
                db = New clsAFCFile(sDocPath)
            Catch ex As Exception
            Finally
                Try
                    xml.Close(False)
                Catch ex As Exception
                End Try
            End Try
        End If
    End Sub

    Public ReadOnly Property Table() As TableType
        Get
            Return tp
        End Get
    End Property

    Public ReadOnly Property TypeOfFile() As Plugin.TypeOfFile
        Get
            Return tpf
        End Get
    End Property

    Public Property Scope() As ScopeType
        Get
            ' DatabaseName is Nothing when db is Nothing, and VB's = treats Nothing and
            ' String.Empty as equal, so a file with no database counts as ForAllDBs. A name equal
            ' to Plugin.sDBName gives ForThisDB, and any other name gives ForAnotherDB.
            If DatabaseName = String.Empty Then
                Return ScopeType.ForAllDBs
            ElseIf DatabaseName = Plugin.sDBName Then
                Return ScopeType.ForThisDB
            Else
                Return ScopeType.ForAnotherDB
            End If
        End Get
        Set(ByVal Value As ScopeType)
            ' Only ForAllDBs and ForThisDB are handled. Assigning ForAnotherDB changes nothing; a
            ' specific database is set through DatabaseFile.
            Select Case Value
                Case ScopeType.ForAllDBs
                    Call ChangeValue("DB", "Path", String.Empty)
                    db = Nothing
                Case ScopeType.ForThisDB
                    Call ChangeValue("DB", "Path", Plugin.ACTAPPL.PADFileToOpen)
                    db = New clsAFCFile(Plugin.ACTAPPL.PADFileToOpen)
            End Select
        End Set
    End Property

    Public Sub DeleteSection(ByVal section As String)
        ' The file is opened and closed with True here, unlike the constructors' read paths, which
        ' pass False to both.
        Dim xml As New xmlIniReader(_fi.Fullname, True)
        xml.DeleteSection(section, False)
        xml.Close(True)
    End Sub

    Public Sub ChangeValue(ByVal Section As String, Key As String, Value As String)
        Dim xml As New xmlIniReader(_fi.Fullname, True)
        xml.SetKeyValue(Section, Key, Value, False)
        xml.Close(True)
    End Sub

    Public ReadOnly Property File() As clsAFCFile
        Get
            Return _fi
        End Get
    End Property

    Public Property DatabaseFile() As clsAFCFile
        Get
            Return db
        End Get
        Set(ByVal Value As clsAFCFile)
            db = Value
            If db IsNot Nothing Then
                Call ChangeValue("DB", "Path", db.Fullname)
            Else
                Call ChangeValue("DB", "Path", "")
            End If
        End Set
    End Property

    Public ReadOnly Property DatabaseName() As String
        Get
            Try
                If db IsNot Nothing Then
                    Return db.NameWithoutExtension
                End If
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

End Class
