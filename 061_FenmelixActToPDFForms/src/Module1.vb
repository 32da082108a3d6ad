' Shared helpers for filling PDF forms from Act data. Opportunity products are fetched in
' create-date order, either through the framework's sort criteria or, if that throws, by sorting
' in memory. Placeholder tokens are pulled out of text with regular expressions, and an autonumber
' combo box is filled and preselected. Product values are written into the merge's field-to-value
' dictionary one row per product, and image bytes become temporary bitmap files referenced by a
' file URI.
Imports Fenmelix.ActToPDFForms.Merge
Imports Act.Framework.MutableEntities
Imports Act.Shared.Collections
Imports Act.Framework.Opportunities
Imports Act.Framework.ComponentModel
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports Fenmelix.ActToPDFForms.Placeholder
Imports Syncfusion.Pdf.Parsing
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Act.Framework.CustomEntities
Imports Fenmelix.ActExpo
Imports System.Drawing

Module Module1

    ''' <summary>
    ''' Sorts ascending on the product create-date descriptor when it exists, and otherwise returns
    ''' GetProducts unsorted. The result is untyped, so callers receive an Object.
    ''' </summary>
    Friend Function GetSortedListOfOppProducts(opp As Opportunity)

        Dim returnList = Nothing
        Try

            Dim dsc = Plugin.ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor("TBL_PRODUCTSERVICE.CREATEDATE")
            If dsc IsNot Nothing Then
                ' In VB, (0) is the upper bound, so this is a one-element array.
                Dim sort As SortCriteria() = New SortCriteria(0) {}
                sort(0) = New SortCriteria(dsc, ListSortDirection.Ascending)
                returnList = opp.GetProducts(sort)
            Else
                returnList = opp.GetProducts(Nothing)
            End If

        Catch ex As Exception
            ' Any failure falls back to fetching unsorted products and ordering them in memory
            ' through the overload below.
            returnList = GetSortedListOfOppProducts(opp.GetProducts(Nothing))
        End Try
        Return returnList
    End Function

    ''' <summary>
    ''' Products are returned in CreateDate order.
    ''' </summary>
    Friend Function GetSortedListOfOppProducts(productList As CustomEntityList(Of OpportunityProduct)) As List(Of OpportunityProduct)

        ' OrderBy is stable, so products with equal dates keep their fetched order.
        Return productList.Cast(Of OpportunityProduct)().OrderBy(Function(p) p.CreateDate).ToList()
    End Function

    ''' <summary>
    ''' The non-greedy pattern makes "[[C:Name]] x [[Y:City]]" yield two tokens, brackets included,
    ''' rather than one span. Text without tokens gives an empty list.
    ''' </summary>
    Friend Function ExtractFields(cellValue As String) As List(Of String)
        Dim returnList As New List(Of String)

        For Each match As Match In Regex.Matches(cellValue, "\[\[(.*?)\]\]")
            returnList.Add(match.Value)
        Next
        Return returnList

    End Function

    ''' <summary>
    ''' Finds "[Table.Field]" tokens for one table and builds the matching "[[prefix:Field]]"
    ''' syntax. Example: tableName "Contact" with "[Contact.First Name]" gives "[[C:First Name]]".
    ''' </summary>
    Friend Function ExtractSpecificFieldsFromNamingConvention(namingConvention As String, tableName As String) As List(Of MergeField)
        Dim returnList As New List(Of MergeField)

        For Each match As Match In Regex.Matches(namingConvention, String.Format("\[{0}\.(.*?)\]", tableName))

            Dim ent As String = Nothing
            Dim rowNumber As String = Nothing
            Dim fieldName As String = Nothing
            Dim syntax As String = Nothing

            ' Only opportunities get a row suffix, so "[Opportunity.Amount]" becomes
            ' "[[O:Amount.Row1]]". Other table names leave ent Nothing, which formats as empty.
            Select Case tableName
                Case "Contact"
                    ent = "C"
                Case "Company"
                    ent = "Y"
                Case "Group"
                    ent = "G"
                Case "Opportunity"
                    ent = "O"
                    rowNumber = ".Row1"
            End Select

            ' Keeps text after the first dot, so a field name that itself contains dots stays
            ' whole.
            fieldName = match.Value.Substring(match.Value.IndexOf(".") + 1).Replace("]", "")
            syntax = String.Format("[[{0}:{1}{2}]]", ent, fieldName, rowNumber)

        Next

        Return returnList
    End Function

    Public DefaultDocumentLocation As String
    Public functionsNamingConvention As New List(Of String) From {"Mid", "Ucase", "Lcase", "Trim", "Ltrim", "Rtrim", "Space", "Left", "Right", "Initials"}

    ''' <summary>
    ''' " None" starts with a space, so it sorts ahead of names that begin with a letter or digit.
    ''' The first Autonumber whose Name equals DefaultItem (case-sensitive) is selected; otherwise
    ''' index 0 is.
    ''' </summary>
    Public Sub Populate_AutoNumberList(cbo As ComboBox, DefaultItem As String)

        cbo.Items.Clear()
        cbo.Sorted = True
        cbo.DisplayMember = "Name"

        Dim autonrList As List(Of Autonumber) = AutonumberManager.GetAutonumbers
        cbo.Items.Add(" None")

        For Each autonrItem In autonrList
            cbo.Items.Add(autonrItem)
        Next

        If cbo.Items.Count > 0 Then
            For i = 0 To cbo.Items.Count - 1
                If TypeOf (cbo.Items(i)) Is Autonumber Then
                    Dim autonr As Autonumber = cbo.Items(i)
                    If autonr.Name = DefaultItem Then
                        cbo.SelectedIndex = i
                        Exit For
                    End If
                End If
            Next
            ' The count is never zero here because " None" was just added.
            If cbo.SelectedIndex = -1 Then cbo.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Rows are 1-based, so productIndex 0 fills placeholders whose RowNumber is "1". Each
    ''' placeholder is filled at most once, and any exception while reading it is swallowed, leaving
    ''' no entry.
    ''' </summary>
    Public Sub SaveProductDataToDictionaryPlaceholdersValues(productIndex As Integer, p As OpportunityProduct, merge As Merge)
        For Each ph As MergeField In merge.pdf.ProductMergeFields
            If CDbl(ph.RowNumber) = productIndex + 1 Then

                ' Skipping existing keys keeps Add from throwing on a duplicate placeholder.
                If merge.dictionaryMergeField_Data.ContainsKey(ph) = False Then

                    Try
                        If ph.GetActField IsNot Nothing Then
                            Dim field = CType(ph.GetActField, Fenmelix.ACTExpo.ProductField).Field(Plugin.ACTAPPL)
                            If field IsNot Nothing Then

                                Dim value = field.GetValue(p)
                                If value IsNot Nothing Then
                                    If TypeOf (value) Is Byte() Then
                                        Dim bytes As Byte() = CType(value, Byte())
                                        Using ms As New MemoryStream(bytes, False)
                                            ' GDI+ needs the source stream open while the image is
                                            ' used, so the bitmap is saved and disposed inside the
                                            ' stream's Using block.
                                            Using bmp = CType(Image.FromStream(ms), Bitmap)

                                                Dim tempFile = CStr(Fenmelix.ACTExpo.Windows.Windows.GetTempFileName(".bmp"))
                                                bmp.Save(tempFile)

                                                merge.dictionaryMergeField_Data.Add(ph, "file://" & tempFile)
                                            End Using
                                        End Using
                                    Else
                                        merge.dictionaryMergeField_Data.Add(ph, value)
                                    End If

                                End If
                            End If

                        End If
                    Catch ex As Exception

                    End Try
                End If

            End If
        Next

    End Sub

End Module
