' Opens a PDF form and sorts the merge fields from its saved settings into one list per record
' category, so callers can tell which kinds of record the form can be filled from. Assigning
' Settings drives the work: the lists are emptied, then ParseMergeFieldList fills them from the
' saved merge field list and from any Table.Field tokens in the naming convention. The PDF itself
' is loaded lazily from FilePath and handed to the Settings constructor. CanBeStartedFrom reads
' only the list counts.
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Syncfusion.Pdf.Parsing
Imports System.IO
Imports System.Text.RegularExpressions

Public Class ExpoPDF
    ''' <summary>
    ''' Stays Nothing until the PdfLoadedDocument property is first read.
    ''' </summary>
    Private _PdfLoadedDocument As PdfLoadedDocument

    Public ReadOnly Property FilePath As String

    Public ReadOnly Property Name As String

    ''' <summary>
    ''' Filled only by ParseMergeFieldList, which appends; CanBeStartedFrom looks only at whether
    ''' these lists are empty.
    ''' </summary>
    Public Property ContactMergeFields As New List(Of MergeField)
    Public Property CompanyMergeFields As New List(Of MergeField)
    Public Property GroupMergeFields As New List(Of MergeField)
    Public Property OpportunityMergeFields As New List(Of MergeField)
    Public Property ProductMergeFields As New List(Of MergeField)
    Public Property CustomMergeFields As New List(Of MergeField)
    Public Property VariablePlaceholders As New List(Of MergeField)

    Public Property MyContactMergeFields As New List(Of MergeField)
    Public Property MyCompanyMergeFields As New List(Of MergeField)

    Public ReadOnly Property PdfLoadedDocument() As PdfLoadedDocument
        Get
            ' Opens the file at _FilePath on first access and reuses that instance afterwards, so
            ' _FilePath must be set before the first read.
            If _PdfLoadedDocument Is Nothing Then _PdfLoadedDocument = New PdfLoadedDocument(_FilePath)
            Return _PdfLoadedDocument
        End Get
    End Property

    Private _settings As Settings
    Public Property Settings() As Settings
        Get
            Return _settings
        End Get
        Set(ByVal value As Settings)
            ' The lists are cleared and then filled again from the new settings.
            _settings = value

            ' Without this, assigning settings twice would double every entry, since
            ' ParseMergeFieldList only adds.
            Me.ContactMergeFields.Clear()
            Me.CompanyMergeFields.Clear()
            Me.GroupMergeFields.Clear()
            Me.OpportunityMergeFields.Clear()
            Me.ProductMergeFields.Clear()
            Me.VariablePlaceholders.Clear()
            Me.MyContactMergeFields.Clear()
            Me.MyCompanyMergeFields.Clear()

            'When we load the settings, we need to refresh the fields
            ParseMergeFieldList()
        End Set
    End Property

    Public Sub New(filePath As String)
        ' Set first because the Settings assignment below reads PdfLoadedDocument, which opens
        ' this path.
        _FilePath = filePath

        Dim fi As FileInfo = New FileInfo(filePath)
        ' The extension is removed to form the name, e.g. "C:\Forms\Order.pdf" gives "Order", and
        ' the default settings file becomes "C:\Forms\Order.dat".
        _Name = fi.Name.Replace(fi.Extension, "")

        'A new expopdf without settings file. Assume it has the default name next
        'to the original
        Me.Settings = New Settings(Me.PdfLoadedDocument, Path.Combine(fi.DirectoryName, fi.Name.Replace(fi.Extension, ".dat")))
    End Sub

    ''' <summary>
    ''' Same as the other constructor, except the settings file path comes from the caller.
    ''' </summary>
    Public Sub New(filePath As String, settingFilePath As String)
        _FilePath = filePath

        Dim fi As FileInfo = New FileInfo(filePath)
        _Name = fi.Name.Replace(fi.Extension, "")

        'A new expopdf with a specifc settings file
        Me.Settings = New Settings(Me.PdfLoadedDocument, settingFilePath)
    End Sub

    ''' <summary>
    ''' Each saved field goes into the list for its MapType; a MapType with no Case below is added
    ''' to no list.
    ''' </summary>
    Private Sub ParseMergeFieldList()
        For Each mf As MergeField In Me.Settings.SavedSettings.MergeFieldList
            Select Case mf.MapType
                Case MergeField.MapTypeEnum.CompanyField
                    Me.CompanyMergeFields.Add(mf)
                Case MergeField.MapTypeEnum.ContactField
                    Me.ContactMergeFields.Add(mf)
                Case MergeField.MapTypeEnum.Variable
                    Me.VariablePlaceholders.Add(mf)
                Case MergeField.MapTypeEnum.GroupField
                    Me.GroupMergeFields.Add(mf)
                Case MergeField.MapTypeEnum.OpportunityField
                    Me.OpportunityMergeFields.Add(mf)
                Case MergeField.MapTypeEnum.ProductField
                    Me.ProductMergeFields.Add(mf)
                Case MergeField.MapTypeEnum.MyRecordContactField
                    Me.MyContactMergeFields.Add(mf)
                Case MergeField.MapTypeEnum.MyRecordCompanyField
                    Me.MyCompanyMergeFields.Add(mf)
            End Select
        Next

        'Naming convention can also contain Merge Fields
        Dim namingConvention As String = Me.Settings.SavedSettings.NamingConvention
        If namingConvention <> String.Empty Then
            ' The lazy pattern matches each bracketed token on its own, e.g.
            ' "[Contact.Name]-[FormName]" gives "[Contact.Name]" and "[FormName]".
            Dim mc = Regex.Matches(namingConvention, "\[(.*?)\]")
            For Each m As Match In mc
                Dim fn As String = m.Value

                'Strip the brackets
                Dim columnName() As String = fn.Replace("[", "").Replace("]", "").Split("."c)
                ' Only tokens with exactly one dot count; "[FormName]" splits into one part and is
                ' skipped.
                If columnName.GetLength(0) = 2 Then
                    Dim mf As MergeField = New MergeField
                    ' These entries hold only a fixed name and a MapType; here their effect is to
                    ' make a category non-empty for CanBeStartedFrom.
                    mf.Name = "_NamingConvention"

                    ' The prefix is compared with the localized table names; a prefix matching
                    ' none of these four, products included, adds nothing.
                    Select Case columnName(0)
                        Case GetLocalizedTableName(Plugin.ACTAPPL, TableType.Contact)
                            mf.MapType = MergeField.MapTypeEnum.ContactField
                            ContactMergeFields.Add(mf)

                        Case GetLocalizedTableName(Plugin.ACTAPPL, TableType.Company)
                            mf.MapType = MergeField.MapTypeEnum.CompanyField
                            CompanyMergeFields.Add(mf)

                        Case GetLocalizedTableName(Plugin.ACTAPPL, TableType.Group)
                            mf.MapType = MergeField.MapTypeEnum.GroupField
                            GroupMergeFields.Add(mf)

                        Case GetLocalizedTableName(Plugin.ACTAPPL, TableType.Opportunity)
                            mf.MapType = MergeField.MapTypeEnum.OpportunityField
                            OpportunityMergeFields.Add(mf)
                    End Select
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' True when the matching category has at least one field; Opportunity also accepts product
    ''' fields, and any other table type gives False.
    ''' </summary>
    Public Function CanBeStartedFrom(tableType As ACTExpo.ACTFunctions.TableType) As Boolean
        Select Case tableType
            Case TableType.Contact
                Return Me.ContactMergeFields.Count > 0
            Case TableType.Company
                Return Me.CompanyMergeFields.Count > 0
            Case TableType.Group
                Return Me.GroupMergeFields.Count > 0
            Case TableType.Opportunity
                Return Me.OpportunityMergeFields.Count > 0 OrElse Me.ProductMergeFields.Count > 0
            Case Else
                Return False
        End Select
    End Function
End Class
