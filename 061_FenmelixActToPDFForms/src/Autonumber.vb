' Represents one named autonumber stored as a section of an INI file. It reads the syntax, next
' number and document folder from that section lazily and writes every assignment straight back to
' it. AutonumberManager creates the instances and gives each one the OldIniFile it read the
' section names from.
Imports Fenmelix.ACTExpo.Files

Imports Act.Shared.Collections

Public Class Autonumber

    Private _Name As String
    Private _Syntax As String
    Private _NextNumber As String
    Private _AutonumberFile As OldIniFile
    Private _SpecificDefaultDocumentLocation As String

    Sub New(ByVal Name As String, ByVal AutonumberFile As OldIniFile)
        _Name = Name
        _AutonumberFile = AutonumberFile
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property
    ''' <summary>
    ''' Any exception from DeleteSection gives False. The cached values stay set either way.
    ''' </summary>
    Public Function Delete() As Boolean
        Try
            _AutonumberFile.DeleteSection(_Name)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Property Syntax() As String
        Get
            ' A field that is still Nothing compares equal to String.Empty in VB, so the first
            ' read loads the value from the file, with "[#]" as the default. Later reads reuse the
            ' cached value, and assigning "" makes the next read go back to the file.
            If _Syntax = [String].Empty Then
                _Syntax = _AutonumberFile.GetKeyValue(_Name, "Syntax", "[#]")
            End If
            Return _Syntax
        End Get
        Set(ByVal value As String)
            _Syntax = value
            _AutonumberFile.SetKeyValue(_Name, "Syntax", value)
        End Set
    End Property

    Public Property NextNumber() As String
        Get
            If _NextNumber = [String].Empty Then
                _NextNumber = _AutonumberFile.GetKeyValue(_Name, "Next", "1")
            End If
            Return _NextNumber
        End Get
        Set(ByVal value As String)
            _NextNumber = value
            _AutonumberFile.SetKeyValue(_Name, "Next", value)
        End Set
    End Property

    Public Property DefaultDocumentLocation() As String
        Get
            If _SpecificDefaultDocumentLocation = [String].Empty Then
                ' Falls back to the global DOCUMENT_FOLDER setting when this section has no
                ' DocumentLocation key.
                _SpecificDefaultDocumentLocation = _AutonumberFile.GetKeyValue(_Name, "DocumentLocation", Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DOCUMENT_FOLDER))
            End If
            Return _SpecificDefaultDocumentLocation
        End Get
        Set(ByVal value As String)
            _SpecificDefaultDocumentLocation = value
            _AutonumberFile.SetKeyValue(_Name, "DocumentLocation", _SpecificDefaultDocumentLocation)
        End Set
    End Property
End Class
