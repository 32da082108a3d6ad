' Provides helpers for a template merge. They fetch an opportunity's products in creation order,
' pull placeholder tokens out of cell text and naming-convention strings, write field display
' names to an INI-style temp file, fill an autonumber combo box, and copy one product's values
' into a merge's placeholder dictionary. Tokens become Placeholder objects, whose RowNumber ties a
' product placeholder to that product's 1-based position in the sorted list, so product lists must
' be ordered the same way whenever they are fetched.
Imports Act.Shared.Collections
Imports Act.Framework
Imports Fenmelix.ACTExpo
Imports System.IO
Imports System.Text.RegularExpressions

Public Module Module1

    Public DefaultDocumentLocation As String
    Public functionsNamingConvention As New Generic.List(Of String) From {"Mid", "Ucase", "Lcase", "Trim", "Ltrim", "Rtrim", "Space", "Left", "Right", "Initials"}

    ''' <summary>
    ''' Returns an untyped Object. On success it is whatever GetProducts gives back, sorted by the
    ''' framework on the CREATEDATE descriptor when that descriptor resolves and unsorted when it
    ''' does not. On the fallback path it is a Generic.List from the overload below.
    ''' </summary>
    Friend Function GetSortedListOfOppProducts(ByVal opp As Act.Framework.Opportunities.Opportunity)

        Dim lst As Object = Nothing
        Try
            Dim prdFieldCreateDate As Act.Framework.ComponentModel.DBFieldDescriptor = ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor("TBL_PRODUCTSERVICE.CREATEDATE")
            If prdFieldCreateDate IsNot Nothing Then
                ' Declares a one-element array, since the upper bound is 0.
                Dim lstSort(0) As Act.Shared.Collections.SortCriteria
                lstSort(0) = New Act.Shared.Collections.SortCriteria(prdFieldCreateDate, System.ComponentModel.ListSortDirection.Ascending)
                lst = opp.GetProducts(lstSort)
            Else
                lst = opp.GetProducts(Nothing)
            End If
        Catch ex As Exception
            ' If the sorted fetch throws, the unsorted list is fetched and ordered by the
            ' overload that takes the product list instead.
            lst = GetSortedListOfOppProducts(opp.GetProducts(Nothing))
        End Try
        Return lst
    End Function

    ''' <summary>
    ''' OrderBy is a stable sort, so products sharing a CreateDate keep the order the framework
    ''' returned them in.
    ''' </summary>
    Friend Function GetSortedListOfOppProducts(ByVal productList As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.Opportunities.OpportunityProduct)) As Generic.List(Of Act.Framework.Opportunities.OpportunityProduct)
        ' Products are returned in CreateDate order.
        Return productList.Cast(Of Act.Framework.Opportunities.OpportunityProduct)().OrderBy(Function(x) x.CreateDate).ToList()
    End Function

    ''' <summary>
    ''' Copies the items into a typed list. A Nothing or empty input yields a new empty list rather
    ''' than Nothing.
    ''' </summary>
    Friend Function ConvertToProductList(ByVal list As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.Opportunities.OpportunityProduct)) As List(Of Act.Framework.Opportunities.OpportunityProduct)
        Dim resultList As New List(Of Act.Framework.Opportunities.OpportunityProduct)
        If list IsNot Nothing AndAlso list.Count > 0 Then
            Dim p As Act.Framework.Opportunities.OpportunityProduct
            For Each p In list
                resultList.Add(p)
            Next
        End If
        Return resultList
    End Function

    ''' <summary>
    ''' The lazy quantifier stops at the first closing pair, so "[[C:Name]] and [[Y:City]]" yields
    ''' two tokens. Each token keeps its brackets, and duplicates are kept.
    ''' </summary>
    Friend Function ExtractFields(ByVal cellValue As String) As List(Of String)
        Dim list As New Generic.List(Of String)
        For Each f As Match In System.Text.RegularExpressions.Regex.Matches(cellValue, "\[\[(.*?)\]\]")
            list.Add(f.Value)
        Next
        Return list
    End Function


    Friend Function ExtractSpecificFieldsFromCell(ByVal cellValue As String, ByVal prefix As String) As List(Of Placeholder)
        Dim list As New Generic.List(Of Placeholder)
        ' The prefix is inserted as regex text. For prefix "P", "[[P:Price.Row2]]" matches and
        ' builds a Placeholder with RowNumber 2.
        For Each f As Match In System.Text.RegularExpressions.Regex.Matches(cellValue, String.Format("\[\[{0}:(.*?)\]\]", prefix))
            list.Add(New Placeholder(f.Value))
        Next
        Return list
    End Function

    ''' <summary>
    ''' Rewrites single-bracket references into merge syntax. "[Contact.First Name]" becomes
    ''' "[[C:First Name]]", and "[Opportunity.Name]" becomes "[[O:Name.Row1]]". A tableName outside
    ''' the four cases leaves tableCode Nothing, which formats as empty and gives "[[:Name]]", whose
    ''' type parses as Unknown.
    ''' </summary>
    Friend Function ExtractSpecificFieldsFromNamingConvention(ByVal namingConvention As String, ByVal tableName As String) As Generic.List(Of Placeholder)
        Dim list As New Generic.List(Of Placeholder)
        For Each crit As Match In System.Text.RegularExpressions.Regex.Matches(namingConvention, String.Format("\[{0}\.(.*?)\]", tableName))

            Dim tableCode As String = Nothing
            Dim rn As String = Nothing
            Select Case tableName
                Case "Contact"
                    tableCode = "C"
                Case "Company"
                    tableCode = "Y"
                Case "Group"
                    tableCode = "G"
                Case "Opportunity"
                    tableCode = "O"
                    rn = ".Row1"
            End Select
            ' Cuts at the first dot only, so any later dots stay in the field name.
            Dim fName As String = crit.Value.Substring(crit.Value.IndexOf(".") + 1).Replace("]", "")
            Dim fieldSyntax As String = String.Format("[[{0}:{1}{2}]]", tableCode, fName, rn)
            Dim ph As New Placeholder(fieldSyntax)
            list.Add(ph)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Overwrites the temp field list with sections ContactFields, CompanyFields, GroupFields,
    ''' OppFields and ProductFields, using the system default encoding. The folder setting and the
    ''' file name are joined with no separator added. If the writer cannot be opened, the sub does
    ''' nothing.
    ''' </summary>
    Public Sub ExportFieldNamesToFile()

        Dim sw As System.IO.StreamWriter = Nothing
        Try
            sw = New System.IO.StreamWriter(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION) & DBFIELDS_TEMP_FILENAME, False, System.Text.Encoding.Default)
        Catch
        End Try
        If sw IsNot Nothing Then
            sw.AutoFlush = True

            Dim lstFldDes() As Act.Framework.ComponentModel.DBFieldDescriptor

            lstFldDes = ACTAPPL.ActFramework.Contacts.GetFieldDescriptors
            WriteFieldsToFile(sw, "ContactFields", lstFldDes)

            lstFldDes = ACTAPPL.ActFramework.Companies.GetFieldDescriptors
            WriteFieldsToFile(sw, "CompanyFields", lstFldDes)

            lstFldDes = ACTAPPL.ActFramework.Groups.GetFieldDescriptors
            WriteFieldsToFile(sw, "GroupFields", lstFldDes)

            lstFldDes = ACTAPPL.ActFramework.Opportunities.GetFieldDescriptors
            WriteFieldsToFile(sw, "OppFields", lstFldDes)

            sw.WriteLine("[ProductFields]")
            ' The [ProductFields] header is written even when there are no product fields.
            If Productfields IsNot Nothing Then
                For Each p As ProductField In Productfields.Values

                    sw.WriteLine(String.Format("{0}={1}", p.DisplayName, p.RealName))

                Next
            End If

            sw.Close()
        End If

    End Sub

    ''' <summary>
    ''' Writes one section of "DisplayName=Name" lines sorted by display name. When two fields share
    ''' a display name, only the first one is kept.
    ''' </summary>
    Private Sub WriteFieldsToFile(ByVal writer As System.IO.StreamWriter, ByVal sectionName As String, ByVal fields() As Act.Framework.ComponentModel.DBFieldDescriptor)
        writer.WriteLine(String.Format("[{0}]", sectionName))
        If fields IsNot Nothing Then

            Dim dct As New SortedDictionary(Of String, String)
            For i = 0 To fields.GetUpperBound(0)
                'strip out line feeds
                Dim key As String = fields(i).DisplayName.Replace(vbCrLf, "")
                If Not dct.ContainsKey(key) Then
                    dct.Add(key, fields(i).Name)
                End If
            Next

            Dim fieldCount As Integer
            For Each keyvPair As Generic.KeyValuePair(Of String, String) In dct
                ' Starts a new numbered section after each 700 entries. Entries 1 to 700 go under
                ' [ContactFields], and entry 701 opens [ContactFields1], because 700 / 700 prints
                ' as 1.
                If fieldCount > 0 AndAlso fieldCount Mod 700 = 0 Then
                    writer.WriteLine(String.Format("[{0}{1}]", sectionName, fieldCount / 700))
                End If
                fieldCount += 1
                writer.WriteLine(String.Format("{0}={1}", keyvPair.Key, keyvPair.Value))
            Next
        End If
    End Sub


    ''' <summary>
    ''' Fills the combo with the " None" string plus every Autonumber, shown by Name. It then
    ''' selects the one named DefaultItem, or index 0 when none matches.
    ''' </summary>
    Public Sub Populate_AutoNumberList(ByVal cbo As ComboBox, ByVal DefaultItem As String)
        cbo.Items.Clear()

        cbo.Sorted = True
        cbo.DisplayMember = "Name"

        Dim numbers As Generic.List(Of Autonumber) = AutonumberManager.GetAutonumbers()

        cbo.Items.Add(" None")     'Pour permettre de garder la valeur actuelle 

        For Each n As Autonumber In numbers
            cbo.Items.Add(n)
        Next

        If cbo.Items.Count > 0 Then

            ' The search runs after all items are added because Sorted reorders them, so i is a
            ' position in the sorted list. The " None" string is skipped by the type check.
            For i = 0 To cbo.Items.Count - 1
                If TypeOf cbo.Items.Item(i) Is Autonumber Then
                    Dim an As Autonumber = cbo.Items.Item(i)
                    If an.Name = DefaultItem Then
                        cbo.SelectedIndex = i
                        Exit For
                    End If
                End If
            Next

            If cbo.SelectedIndex = -1 Then
                cbo.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores values for the product placeholders whose row matches this product. productIndex is
    ''' zero-based and RowNumber is one-based, so index 0 fills the Row1 placeholders. A placeholder
    ''' already in the dictionary keeps its first value. Values that are Nothing leave the
    ''' placeholder absent, and any exception skips only that placeholder.
    ''' </summary>
    Public Sub SaveProductDataToDictionaryPlaceholdersValues(ByVal productIndex As Integer,
                                                             ByVal p As Act.Framework.Opportunities.OpportunityProduct,
                                                             ByVal merge As Merge)

        For Each ph As Placeholder In merge.template.ProductPlaceholders
            If ph.RowNumber = productIndex + 1 Then
                If Not merge.dictionaryPlaceholdersData.ContainsKey(ph) Then
                    Try
                        If ph.Field IsNot Nothing Then
                            Dim value = CType(ph.Field, ProductField).Field(ACTAPPL)
                            If value IsNot Nothing Then
                                Dim val = value.GetValue(p)
                                If val IsNot Nothing Then
                                    If TypeOf val Is Byte() Then
                                        Using m As New MemoryStream(CType(val, Byte()), False)
                                            Using imageFromStream As Bitmap = System.Drawing.Image.FromStream(m)
                                                Dim tmpImgLocation = CStr(Fenmelix.ACTExpo.Windows.Windows.GetTempFileName(".bmp"))
                                                imageFromStream.Save(tmpImgLocation)
                                                merge.dictionaryPlaceholdersData.Add(ph, "file://" & tmpImgLocation)
                                            End Using
                                        End Using
                                    Else
                                        merge.dictionaryPlaceholdersData.Add(ph, val)
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        'do nothing
                    End Try
                End If
            End If
        Next

    End Sub

End Module
