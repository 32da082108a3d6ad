Imports Fenmelix.ACTExpo

''' <summary>
''' A query on the Queries menu: the name shown, the query file it runs and whether a line sets it
''' apart from the item above.
''' </summary>
Public Class Bookmark
    Public Property DisplayName As String
    Public Property File As String
    Public Property BeginGroup As Boolean

    ''' <summary>
    ''' The records the query looks up, by the first letter of its file's extension: Q contacts, C
    ''' companies, G groups, O opportunities (.QRI or .QRY ...).
    ''' </summary>
    Public ReadOnly Property TableType As ACTFunctions.TableType
        Get
            Select Case IO.Path.GetExtension(File).TrimStart("."c).ToUpper().Substring(0, 1)
                Case "C" : Return ACTFunctions.TableType.Company
                Case "G" : Return ACTFunctions.TableType.Group
                Case "O" : Return ACTFunctions.TableType.Opportunity
                Case Else : Return ACTFunctions.TableType.Contact
            End Select
        End Get
    End Property
End Class
