' Links a loaded PDF form to an XML settings file that records how each form field maps to Act!
' data. The constructor stores the document and path, then deserializes the file from a temporary
' copy into SavedSettings, binding each saved mapping to the current Act! field descriptors.
' FieldDictionary joins the PDF's form fields with those saved mappings on first use. SaveToFile
' writes SavedSettings back to the same path. A missing or unreadable file gives a default
' ExpoPDFSettings.
Imports System.Xml.Serialization
Imports System.IO
Imports Syncfusion.Pdf.Parsing
Imports Syncfusion.Pdf
Imports Fenmelix.ACTExpo
Imports Act.Framework
Imports System.Linq
Imports Act.Framework.CustomEntities
Public Class Settings

  Private _document As Syncfusion.Pdf.Parsing.PdfLoadedDocument
  ''' <summary>
  ''' Built on the first FieldDictionary read and then reused; later changes to SavedSettings do not
  ''' rebuild it.
  ''' </summary>
  Private _fieldList As Dictionary(Of String, MergeField)
  Private _tablesInvolved As List(Of ACTFunctions.TableType)

  Sub New(document As PdfLoadedDocument, settingsFilePath As String)
    _document = document
    _FilePath = settingsFilePath
    ' Loading happens here so SavedSettings is filled before FieldDictionary reads it.
    Me.SavedSettings() = Me.LoadSettingsFromFile
  End Sub
  ReadOnly Property FilePath As String

  Property SavedSettings As ExpoPDFSettings

  ''' <summary>
  ''' Creates one entry per PDF form field. A saved mapping with the same name is reused, otherwise
  ''' a blank MergeField is made, and both get the name and the live PDF field. A GetField exception
  ''' counts as no mapping, and when two fields share a name the failed Add leaves the first one in
  ''' place.
  ''' </summary>
  ReadOnly Property FieldDictionary As MergeFieldDictionary
    Get
      If _fieldList Is Nothing Then
        _fieldList = New MergeFieldDictionary
        For Each pdfField As Syncfusion.Pdf.Parsing.PdfLoadedField In _document.Form.Fields
          Dim mfield As MergeField = Nothing
          If SavedSettings.MergeFieldList.Count > 0 Then
            Try
              mfield = SavedSettings.MergeFieldList.GetField(pdfField.Name)
            Catch ex As Exception
            End Try
          End If
          If mfield Is Nothing Then mfield = New MergeField
          mfield.Name = pdfField.Name
          mfield.SetPdfField(pdfField)
          Try
            _fieldList.Add(pdfField.Name, mfield)
          Catch ex As Exception
          End Try
        Next
      End If
      Return _fieldList
    End Get
  End Property

  ReadOnly Property Exists As Boolean
    Get
      Dim fInfo As New FileInfo(FilePath)
      Return fInfo.Exists
    End Get
  End Property

  Public Sub SaveToFile()
    Dim overWrites As New XmlSerializer(GetType(ExpoPDFSettings))
    Dim insWriter As StreamWriter = Nothing
    Try
      ' A StreamWriter on an existing path overwrites the file; if it cannot be opened, insWriter
      ' stays Nothing and Serialize fails into the message below.
      insWriter = New StreamWriter(FilePath)
    Catch ex As Exception
    End Try
    Try
      overWrites.Serialize(insWriter, Me.SavedSettings)
    Catch ex As Exception
      ' On failure the writer is closed before the message is shown; the second Close below is
      ' wrapped so a repeated or Nothing close does nothing.
      Try
        insWriter.Close()
      Catch ex2 As Exception
      End Try
      MessageBox.Show(String.Format("Unable to save the settings.{0} The settings file might be open in another application. If it is the case, close it. {1}{2}{3}", vbCrLf, vbCrLf, vbCrLf, ex.Message) _
         , Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Try
      insWriter.Close()
    Catch ex As Exception
    End Try
  End Sub

  Private Function LoadSettingsFromFile() As ExpoPDFSettings
    Dim myExpoPDFSettings As New ExpoPDFSettings
    Dim currentFilePath As String = Nothing
    Dim hasCopy As Boolean
    Dim overWrites As New XmlSerializer(GetType(ExpoPDFSettings))
    Dim insReader As StreamReader = Nothing
    ' Reading goes through a temporary copy that is deleted afterwards. If the copy fails,
    ' GetFileCopy returns Nothing, the reader cannot be created and the default settings remain.
    If IO.File.Exists(FilePath) Then
      currentFilePath = Me.GetFileCopy(FilePath)
      If currentFilePath IsNot Nothing Then hasCopy = True
      Try
        insReader = New StreamReader(currentFilePath)
      Catch ex As Exception
      End Try
      Try
        myExpoPDFSettings = DirectCast(overWrites.Deserialize(insReader), ExpoPDFSettings)
      Catch ex As Exception
      End Try
      Try
        insReader.Close()
        If hasCopy = True Then IO.File.Delete(currentFilePath)
      Catch ex As Exception
      End Try
    End If
    ' None and Variable mappings need no Act! field. Product mappings are looked up through the
    ' opportunity product manager, and the rest through the entity matching their MapType, with
    ' MyRecord types using the contact and company descriptors. A lookup that throws or returns
    ' Nothing leaves that field as deserialized.
    If myExpoPDFSettings.MergeFieldList.Count > 0 Then
      For Each currentMergeField In myExpoPDFSettings.MergeFieldList
        Select Case currentMergeField.MapType
          Case MergeField.MapTypeEnum.None, MergeField.MapTypeEnum.Variable

          Case MergeField.MapTypeEnum.ProductField
            ' p is typed Object, so DisplayName and Name are resolved by late binding.
            Dim p As Object = Nothing
            Try
              p = Plugin.ACTAPPL.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptor(currentMergeField.MapDescriptor, True)
            Catch ex As Exception
            End Try
            If p Is Nothing Then
              Continue For
            End If
            currentMergeField.SetActField(New Fenmelix.ACTExpo.ProductField(p.DisplayName, p.Name), MergeField.MapTypeEnum.ProductField, currentMergeField.RowNumber)

          Case Else
            Dim p As Object = Nothing
            Try
              Select Case currentMergeField.MapType
                Case MergeField.MapTypeEnum.ContactField, MergeField.MapTypeEnum.MyRecordContactField
                  p = Plugin.ACTAPPL.ActFramework.Contacts.GetFieldDescriptor(currentMergeField.MapDescriptor)
                Case MergeField.MapTypeEnum.CompanyField, MergeField.MapTypeEnum.MyRecordCompanyField
                  p = Plugin.ACTAPPL.ActFramework.Companies.GetFieldDescriptor(currentMergeField.MapDescriptor)
                Case MergeField.MapTypeEnum.GroupField
                  p = Plugin.ACTAPPL.ActFramework.Groups.GetFieldDescriptor(currentMergeField.MapDescriptor)
                Case MergeField.MapTypeEnum.OpportunityField
                  p = Plugin.ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor(currentMergeField.MapDescriptor)
              End Select
            Catch ex As Exception
            End Try
            If p Is Nothing Then
              Continue For
            End If
            ' The existing MapType and RowNumber are passed back in, so only the bound field
            ' descriptor changes.
            currentMergeField.SetActField(p, currentMergeField.MapType, currentMergeField.RowNumber)
        End Select
      Next
    End If

    Return myExpoPDFSettings
  End Function

  ''' <summary>
  ''' The copy name is the temp folder, then the current UTC file time, then the original name. For
  ''' example, "form.xml" at file time 133000000000000000 becomes
  ''' "&lt;temp&gt;133000000000000000form.xml", so successive copies get distinct names. If the copy
  ''' fails, the function returns Nothing.
  ''' </summary>
  Private Function GetFileCopy(filePath As String) As String
    Dim copyFilePath As String = ""
    If File.Exists(filePath) Then
      Dim fInfo As New FileInfo(filePath)
      copyFilePath = System.IO.Path.GetTempPath & Microsoft.VisualBasic.Now.ToFileTimeUtc.ToString & fInfo.Name
      Try
        File.Copy(filePath, copyFilePath)
      Catch ex As Exception
        Return Nothing
      End Try
    End If
    Return copyFilePath
  End Function

End Class
