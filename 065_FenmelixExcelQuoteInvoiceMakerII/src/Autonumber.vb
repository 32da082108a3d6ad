' Each instance is one named numbering scheme kept as a section, keyed by Name, of an INI-style
' file. Its properties read their key from that section on first use, supply a default when the
' key is absent, cache the result and write straight back to the file when set. GetNextNumber
' works out the next value from the cached number and the step, and GetTargetField turns the
' stored field name into a contact field descriptor.
Imports System.Windows.Forms
Imports Act.Framework.ComponentModel
Public Class Autonumber
    Private _Name As String
    Private _Syntax As String
    Private _NextNumber As String
    Private _AutonumberFile As Fenmelix.ACTExpo.Files.OldIniFile
    Private _SpecificDefaultDocumentLocation As String
    Private _TargetContactField As String
    Private _Increment As Integer?

    Public Sub New(Name As String, AutonumberFile As ACTExpo.Files.OldIniFile)
        _Name = Name
        _AutonumberFile = AutonumberFile
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property

    ''' <summary>
    ''' Returns False if the section cannot be removed; the cached values stay as they are either
    ''' way.
    ''' </summary>
    Public Function Delete() As Boolean
        Try
            _AutonumberFile.DeleteSection(_Name)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Property Syntax As String
        Get
            ' An empty string counts as "not loaded", so setting a property to "" makes the next
            ' read go back to the file.
            If _Syntax = "" Then
                _Syntax = _AutonumberFile.GetKeyValue(_Name, "Syntax", "[#]")
            End If
            Return _Syntax
        End Get
        Set(ByVal Value As String)
            _Syntax = Value
            _AutonumberFile.SetKeyValue(_Name, "Syntax", _Syntax)
        End Set
    End Property

    Public Property NextNumber As String
        Get
            If _NextNumber = "" Then
                _NextNumber = _AutonumberFile.GetKeyValue(_Name, "Next", "1")
            End If
            Return _NextNumber
        End Get
        Set(value As String)
            _NextNumber = value
            _AutonumberFile.SetKeyValue(_Name, "Next", _NextNumber)
        End Set
    End Property

    Public Property DefaultDocumentLocation As String
        Get
            If _SpecificDefaultDocumentLocation = "" Then
                ' Without its own key, the scheme falls back to the document folder from the
                ' application-wide settings.
                _SpecificDefaultDocumentLocation = _AutonumberFile.GetKeyValue(_Name, "DocumentLocation", Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DOCUMENT_FOLDER))
            End If
            Return _SpecificDefaultDocumentLocation
        End Get
        Set(ByVal value As String)
            _SpecificDefaultDocumentLocation = value
            _AutonumberFile.SetKeyValue(_Name, "DocumentLocation", _SpecificDefaultDocumentLocation)
        End Set
    End Property

    Public Property TargetContactField As String
        Get
            If _TargetContactField = "" Then
                _TargetContactField = _AutonumberFile.GetKeyValue(_Name, "TargetContactField", "")
            End If
            Return _TargetContactField
        End Get
        Set(ByVal value As String)
            _TargetContactField = value
            _AutonumberFile.SetKeyValue(_Name, "TargetContactField", _TargetContactField)
        End Set
    End Property

    Public Property Increment As Integer
        Get
            ' The nullable field keeps "not loaded yet" apart from a stored step of 0, which
            ' selects the time-based step.
            If Not _Increment.HasValue Then
                _Increment = CInt(_AutonumberFile.GetKeyValue(_Name, "Increment", "1"))
            End If
            Return _Increment.Value
        End Get
        Set(value As Integer)
            _Increment = value
            _AutonumberFile.SetKeyValue(_Name, "Increment", CStr(value))
        End Set
    End Property

    Public Function GetTargetField() As DBFieldDescriptor
        Dim fd As DBFieldDescriptor = Nothing
        ' Gives Nothing when no field is set or when the lookup throws.
        If TargetContactField <> "" Then
            Try
                fd = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(TargetContactField)
            Catch ex As Exception
            End Try
        End If

        Return fd
    End Function

    ''' <summary>
    ''' Reads _NextNumber rather than the property and does not save the result, so the stored
    ''' number only changes when NextNumber is set.
    ''' </summary>
    Friend Function GetNextNumber() As String
        Select Case Increment
            Case 0
                ' The step is the last digit of the current second plus one, which is 1 to 10. For
                ' example, at second 37 the step is 8, so "100" becomes "108".
                Dim i As Integer = Second(Now())
                Dim v As Integer = CInt(CDbl(Right(CStr(i), 1)) + 1)

                Return CStr(CDbl(_NextNumber) + v)
        End Select
        ' With a next number of "100" and a step of 5, the result is "105".
        Return CStr(CDbl(_NextNumber) + Increment)
    End Function
End Class
