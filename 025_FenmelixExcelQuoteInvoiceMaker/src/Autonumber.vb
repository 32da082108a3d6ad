' Represents one named section of an INI file that holds autonumber data: a syntax pattern, the
' next number and a document folder. Each property reads its key on first get and caches the
' result, and each set writes straight back to the file, so the object holds no unsaved changes.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.ACTFunctions

Public Class Autonumber

   Public Sub New(ByVal Name As String, ByVal AutonumberFile As OldIniFile)
      Me._Name = Name
      Me._AutonumberFile = AutonumberFile
   End Sub

   Private _Name As String
   Public ReadOnly Property Name() As String
      Get
         Return Me._Name
      End Get
   End Property

   ''' <summary>
   ''' Any exception from the file is swallowed and reported only as False.
   ''' </summary>
   Public Function Delete() As Boolean
      Try
         Me._AutonumberFile.DeleteSection(Me._Name)
      Catch ex As Exception
         Return False
      End Try

      Return True
   End Function

   Private _Syntax As String
   Public Property Syntax() As String
      Get
         ' Nothing and an empty string both equal String.Empty under VB comparison, so an empty
         ' cached value is re-read from the file, with "[#]" as the fallback.
         If Me._Syntax = String.Empty Then
            Me._Syntax = Me._AutonumberFile.GetKeyValue(Me._Name, "Syntax", "[#]")
         End If
         Return Me._Syntax
      End Get
      Set(ByVal Value As String)
         Me._Syntax = Value
         Me._AutonumberFile.SetKeyValue(Me._Name, "Syntax", Me._Syntax)
      End Set
   End Property

   Private _NextNumber As String
   Public Property NextNumber() As String
      Get
         If Me._NextNumber = String.Empty Then
            Me._NextNumber = Me._AutonumberFile.GetKeyValue(Me._Name, "Next", "1")
         End If
         Return Me._NextNumber
      End Get
      Set(ByVal Value As String)
         Me._NextNumber = Value
         Me._AutonumberFile.SetKeyValue(Me._Name, "Next", Me._NextNumber)
      End Set
   End Property

   Private _SpecificDefaultDocumentLocation As String
   Public Property DefaultDocumentLocation() As String
      Get
         If Me._SpecificDefaultDocumentLocation = String.Empty Then
            ' When this section stores no location of its own, the fallback is the DOCUMENT_FOLDER
            ' setting.
            Me._SpecificDefaultDocumentLocation = Me._AutonumberFile.GetKeyValue(Me._Name, "DocumentLocation", Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DOCUMENT_FOLDER))
         End If
         Return Me._SpecificDefaultDocumentLocation
      End Get
      Set(ByVal Value As String)
         Me._SpecificDefaultDocumentLocation = Value
         Me._AutonumberFile.SetKeyValue(Me._Name, "DocumentLocation", Me._SpecificDefaultDocumentLocation)
      End Set
   End Property

   Private _AutonumberFile As OldIniFile
End Class
