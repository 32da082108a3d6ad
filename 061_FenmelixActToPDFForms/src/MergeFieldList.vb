''' <summary>
''' Holds the PDF form fields of a template together with what each one is mapped to: an Act field
''' (contact, company, group, opportunity, product or MyRecord), a named function, or nothing. Each
''' MergeField keeps the loaded Syncfusion field, set through SetPdfField, and its mapping, set
''' through SetActField, SetFunction or RemoveMap, which write MapType, MapDescriptor and the cached
''' field object together. The list finds entries by name regardless of case and works out which row
''' numbers can be offered for a map type. Read-only properties derive a label, the resolved field
''' and the kind of form control from that state.
''' </summary>
Public Class MergeFieldList
    Inherits List(Of MergeField)

    ''' <summary>
    ''' Compares lower-cased names, so "Name" matches "name". Returns the first match, or Nothing
    ''' when no entry matches.
    ''' </summary>
    Public Function GetField(fieldName As String) As MergeField
        Dim returnField As MergeField = Nothing
        For Each item As MergeField In Me
            If item.Name.ToLower = fieldName.ToLower Then
                returnField = item
                Exit For
            End If
        Next
        Return returnField
    End Function

    ''' <summary>
    ''' Returns "1" up to one past the highest row number among fields of the given map type, so one
    ''' more row can be chosen. Example: rows "1" and "3" give {"1","2","3","4"}. With no numbered
    ''' fields, maxIndex stays 0 and the result is {"1"}.
    ''' </summary>
    Public Function GetAcceptableIndexes(mapType As MergeField.MapTypeEnum) As List(Of String)

        Dim returnList As New List(Of String)
        Dim maxIndex As Integer = 0

        For Each item As MergeField In Me
            If item.MapType = mapType Then
                ' VB string comparison treats Nothing as equal to String.Empty, so unset rows are
                ' skipped as well.
                If item.RowNumber <> String.Empty Then
                    If CInt(item.RowNumber) > maxIndex Then
                        maxIndex = CInt(item.RowNumber)
                    End If
                End If
            End If
        Next

        For index = 1 To maxIndex + 1
            returnList.Add(CStr(index))
        Next

        Return returnList

    End Function

End Class
''' <summary>
''' One PDF form field plus its mapping. MapType decides how MapDescriptor and the cached field
''' object are read.
''' </summary>
<Serializable()>
Public Class MergeField
    ''' <summary>
    ''' Late-bound field object from SetActField. DisplayName, Name and RealName are called on it by
    ''' name at run time, so a missing member only fails when it is reached.
    ''' </summary>
    Private _field As Object
    Public Enum MapTypeEnum
        None = 0
        ContactField = 1
        CompanyField = 2
        GroupField = 3
        OpportunityField = 4
        ProductField = 5
        Variable = 6
        MyRecordContactField = 7
        MyRecordCompanyField = 8
    End Enum

    Public Enum FieldTypeEnum
        Unknown = 0
        TextBox = 1
        Checkbox = 2
        Dropdown = 3
        List = 4
        RadioButton = 5
    End Enum

    Public Property Name As String
    Public Property MapDescriptor As String
    Public Property MapType As MapTypeEnum
    Public Property RowNumber As String
    Private _pdfField As Syncfusion.Pdf.Parsing.PdfLoadedField

    Public ReadOnly Property GetPdfField As Syncfusion.Pdf.Parsing.PdfLoadedField
        Get
            Return _pdfField
        End Get
    End Property

    ''' <summary>
    ''' Variable maps show the function name. MyRecord maps subtract 7 and add 1, so 7 becomes 1 and
    ''' 8 becomes 2, and the TableType name for that value is prefixed with "My ". Other Act maps
    ''' use their own numeric value as the TableType, and a set RowNumber is appended in brackets,
    ''' such as "[2]". The result is Nothing when unmapped or when no field object is cached.
    ''' </summary>
    Public ReadOnly Property DisplayName As String
        Get
            Dim returnName As String = Nothing
            If MapType = MapTypeEnum.Variable Then
                returnName = MapDescriptor
            ElseIf MapType > MapTypeEnum.None Then 'Actfield

                If MapType = MapTypeEnum.MyRecordContactField OrElse MapType = MapTypeEnum.MyRecordCompanyField Then

                    If _field IsNot Nothing Then
                        returnName = "My " & System.Enum.GetName(GetType(Fenmelix.ACTExpo.ACTFunctions.TableType), (MapType - 7) + 1) & " | " & _field.DisplayName

                    End If
                Else
                    If _field IsNot Nothing Then
                        If RowNumber = String.Empty Then
                            returnName = System.Enum.GetName(GetType(Fenmelix.ACTExpo.ACTFunctions.TableType), MapType) & " | " & _field.DisplayName
                        Else
                            returnName = System.Enum.GetName(GetType(Fenmelix.ACTExpo.ACTFunctions.TableType), MapType) & " | " & _field.DisplayName & String.Format("[{0}]", RowNumber)
                        End If
                    End If
                End If
            End If

            Return returnName
        End Get
    End Property


    Public Sub SetPdfField(field As Syncfusion.Pdf.Parsing.PdfLoadedField)
        _pdfField = field
    End Sub

    ''' <summary>
    ''' Product fields store RealName as the descriptor and other fields store Name. Passing Nothing
    ''' clears the mapping but leaves RowNumber as it was.
    ''' </summary>
    Public Sub SetActField(field As Object, mapType As MapTypeEnum, Optional ByVal rowNumber As String = Nothing)

        If field IsNot Nothing Then
            _field = field

            If TypeOf field Is Fenmelix.ACTExpo.ProductField Then
                MapDescriptor = _field.RealName
            Else
                MapDescriptor = _field.Name
            End If
            Me.MapType = mapType
            Me.RowNumber = rowNumber
        Else
            _field = Nothing
            MapDescriptor = Nothing
            Me.MapType = MapTypeEnum.None
        End If

    End Sub
    ''' <summary>
    ''' Drops any Act field, so DisplayName shows the function name itself.
    ''' </summary>
    Public Sub SetFunction(functionName As String)
        _field = Nothing
        MapDescriptor = functionName
        MapType = MapTypeEnum.Variable
    End Sub

    ''' <summary>
    ''' RowNumber and the PDF field are kept; only the mapping is reset.
    ''' </summary>
    Public Sub RemoveMap()
        _field = Nothing
        MapDescriptor = Nothing
        MapType = MapTypeEnum.None
    End Sub

    ''' <summary>
    ''' Returns the cached field. If none is cached but a descriptor exists, it looks the descriptor
    ''' up through the Act framework on every call without storing it. Product descriptors go
    ''' through the opportunity product manager. Lookup errors are swallowed and give Nothing.
    ''' </summary>
    Public ReadOnly Property GetActField As Object
        Get
            Dim returnField As Object = _field
            If returnField Is Nothing AndAlso MapDescriptor <> String.Empty Then
                If MapType <> MapTypeEnum.ProductField Then
                    Try
                        returnField = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(MapDescriptor, True)
                    Catch ex As Exception

                    End Try
                Else
                    Try
                        returnField = Plugin.ACTAPPL.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptor(MapDescriptor, True)
                    Catch ex As Exception

                    End Try
                End If
            End If

            Return returnField
        End Get
    End Property

    ''' <summary>
    ''' Unknown when no PDF field is set or when its class is none of the five checked.
    ''' </summary>
    Public ReadOnly Property FieldType As FieldTypeEnum
        Get
            Dim returnType As FieldTypeEnum = FieldTypeEnum.Unknown

            If _pdfField IsNot Nothing Then
                If TypeOf _pdfField Is Syncfusion.Pdf.Parsing.PdfLoadedCheckBoxField Then
                    returnType = FieldTypeEnum.Checkbox
                ElseIf TypeOf _pdfField Is Syncfusion.Pdf.Parsing.PdfLoadedTextBoxField Then
                    returnType = FieldTypeEnum.TextBox
                ElseIf TypeOf _pdfField Is Syncfusion.Pdf.Parsing.PdfLoadedComboBoxField Then
                    returnType = FieldTypeEnum.Dropdown
                ElseIf TypeOf _pdfField Is Syncfusion.Pdf.Parsing.PdfLoadedListBoxField Then
                    returnType = FieldTypeEnum.List
                ElseIf TypeOf _pdfField Is Syncfusion.Pdf.Parsing.PdfLoadedRadioButtonListField Then
                    returnType = FieldTypeEnum.RadioButton
                End If
            End If

            Return returnType
        End Get
    End Property

End Class
