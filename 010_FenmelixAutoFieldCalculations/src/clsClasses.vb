''' <summary>
''' Wraps one calculation definition stored as an XML file. The constructor reads every setting from
''' the file's Calculation section once. Each property setter then updates its cached field and
''' passes the new text to the inherited ChangeValue, under the same key it was read from. Booleans
''' are written as "1" or "0", which is the form CBool reads back on the next load. CalcSyntax keeps
''' a formula in two forms, one with real field names and one with display names, and converts
''' between them for a given table; Calculation stores only the real-name form. clsAssoc and
''' clsStaticList are plain serializable pairs of strings.
''' </summary>
Friend Class Calculation
    Inherits CalculationFile
    Private _fi As AFCFile
    Private _tgtField
    Private dbName As String
    Private tgtFieldName As String
    Private ow As Plugin.OverwriteType
    Private sAppend As String
    Private sCalc As String
    Private bFlashAfterUpdate As Boolean
    Private bRefreshViewBeforeUpdate As Boolean
    Private bRefreshViewAfterUpdate As Boolean
    Private bSaveRecordAfterUpdate As Boolean
    Private bSaveRecordBeforeUpdate As Boolean
    Private bCurrentRecordOff As Boolean
    Private bPromptConfirmation As Boolean
    Private _Table As ACTExpo.ACTFunctions.TableType
    ''' <summary>
    ''' Each key is read with a fallback default, so a key missing from the file yields "", "-", "0"
    ''' or, for SaveRecordBefore, "1" (True). Any exception, such as CBool meeting text that is
    ''' neither numeric nor Boolean, skips every later read and leaves those fields at their .NET
    ''' defaults; nothing is reported.
    ''' </summary>
    Public Sub New(ByVal fi As AFCFile)
        MyBase.New(fi)
        Dim xmlfi As ACTExpo.Files.xmlFile = Nothing
        _fi = fi
        Try
            xmlfi = New ACTExpo.Files.xmlFile(_fi.Fullname, False)
            tgtFieldName = xmlfi.GetKeyValue("Calculation", "TargetField", "")
            ' The stored text is converted to a number and then to the enum, so "2" gives the
            ' OverwriteType member whose value is 2.
            ow = CInt(xmlfi.GetKeyValue("Calculation", "Overwrite", "0"))
            sAppend = xmlfi.GetKeyValue("Calculation", "Append", "-")
            sCalc = xmlfi.GetKeyValue("Calculation", "Calc", "")
            bFlashAfterUpdate = CBool(xmlfi.GetKeyValue("Calculation", "FlashControl", "0"))
            Dim i As Integer
            ' The table is the position of the file's prefix in Plugin.Prefixes: a prefix that
            ' matches element 1 gives TableType value 1. With no match, _Table keeps its default
            ' of 0.
            For i = 0 To Plugin.Prefixes.GetUpperBound(0)
                If Plugin.Prefixes(i) = fi.GetPrefix Then
                    _Table = CType(i, ACTExpo.ACTFunctions.TableType)
                    Exit For
                End If
            Next
            bRefreshViewAfterUpdate = CBool(xmlfi.GetKeyValue("Calculation", "RefreshView", "0"))
            bRefreshViewBeforeUpdate = CBool(xmlfi.GetKeyValue("Calculation", "RefreshViewBefore", "0"))
            bSaveRecordAfterUpdate = CBool(xmlfi.GetKeyValue("Calculation", "SaveRecord", "0"))
            ' These two are assigned through their property setters rather than their fields, so
            ' ChangeValue also runs for them while the file is being loaded.
            SaveRecordBeforeUpdate = CBool(xmlfi.GetKeyValue("Calculation", "SaveRecordBefore", "1"))
            CurrentRecordOff = CBool(xmlfi.GetKeyValue("Calculation", "CurrentRecordOff", "0"))
            bPromptConfirmation = CBool(xmlfi.GetKeyValue("Calculation", "PromptConfirmation", "0"))
        Catch ex As Exception
        Finally
            ' xmlfi is still Nothing if opening the file failed; the NullReferenceException from
            ' Close is then swallowed by this inner Try.
            Try
                xmlfi.Close(False)
            Catch ex As Exception
            End Try
        End Try
    End Sub
    Public ReadOnly Property Name() As String
        Get
            Return _fi.CoreFileName
        End Get
    End Property
    ''' <summary>
    ''' Looked up lazily from tgtFieldName on the first read and cached. A failed lookup is
    ''' swallowed and returns Nothing, and the lookup is tried again on the next read because the
    ''' cache is still empty.
    ''' </summary>
    Public Property TargetField() As Act.Framework.ComponentModel.DBFieldDescriptor
        Get
            If _tgtField Is Nothing Then
                Try
                    _tgtField = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(tgtFieldName, True)
                Catch ex As Exception
                End Try
            End If
            Return _tgtField
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.DBFieldDescriptor)
            _tgtField = Value
            ' Assigning Nothing stores Nothing in the cache and then throws NullReferenceException
            ' here, so nothing is written to the file.
            ChangeValue("Calculation", "TargetField", Value.Name)
        End Set
    End Property
    Public Property Overwrite() As Plugin.OverwriteType
        Get
            Return ow
        End Get
        Set(ByVal Value As Plugin.OverwriteType)
            ow = Value
            ChangeValue("Calculation", "Overwrite", CStr(CInt(Value)))
        End Set
    End Property
    Public Property AppendString() As String
        Get
            Return sAppend
        End Get
        Set(ByVal Value As String)
            sAppend = Value
            ChangeValue("Calculation", "Append", Value)
        End Set
    End Property
    Public Property CalcSyntax() As CalcSyntax
        Get
            ' A new CalcSyntax is built from the stored real-name text on every read, so the
            ' conversion to display names runs again each time.
            Return New CalcSyntax(sCalc, _Table, True)
        End Get
        Set(ByVal Value As CalcSyntax)
            ' A syntax whose real-name form still contains the marker Unknown_Field is rejected
            ' before anything is stored, leaving sCalc and the file unchanged.
            If Value.SyntaxWithFieldIDs.IndexOf("Unknown_Field") > -1 Then
                Throw New Exception("This calculation contains unrecognized fields! You should verify its syntax." & vbCr _
                    & vbCr & "Open the syntax editor and make sure you use the field dropdown list to insert a field.")
            End If
            sCalc = Value.SyntaxWithFieldIDs
            ChangeValue("Calculation", "Calc", sCalc)
        End Set
    End Property
    ''' <summary>
    ''' FlashAfterUpdate, RefreshViewAfterUpdate and SaveRecordAfterUpdate are saved under the keys
    ''' FlashControl, RefreshView and SaveRecord, not under their property names.
    ''' </summary>
    Public Property FlashAfterUpdate() As Boolean
        Get
            Return bFlashAfterUpdate
        End Get
        Set(ByVal Value As Boolean)
            bFlashAfterUpdate = Value
            If Value Then
                ChangeValue("Calculation", "FlashControl", "1")
            Else
                ChangeValue("Calculation", "FlashControl", "0")
            End If
        End Set
    End Property
    Public Property RefreshViewBeforeUpdate() As Boolean
        Get
            Return bRefreshViewBeforeUpdate
        End Get
        Set(ByVal Value As Boolean)
            bRefreshViewBeforeUpdate = Value
            If Value Then
                ChangeValue("Calculation", "RefreshViewBefore", "1")
            Else
                ChangeValue("Calculation", "RefreshViewBefore", "0")
            End If
        End Set
    End Property
    Public Property RefreshViewAfterUpdate() As Boolean
        Get
            Return bRefreshViewAfterUpdate
        End Get
        Set(ByVal Value As Boolean)
            bRefreshViewAfterUpdate = Value
            If Value Then
                ChangeValue("Calculation", "RefreshView", "1")
            Else
                ChangeValue("Calculation", "RefreshView", "0")
            End If
        End Set
    End Property
    Public Property SaveRecordAfterUpdate() As Boolean
        Get
            Return bSaveRecordAfterUpdate
        End Get
        Set(ByVal Value As Boolean)
            bSaveRecordAfterUpdate = Value
            If Value Then
                ChangeValue("Calculation", "SaveRecord", "1")
            Else
                ChangeValue("Calculation", "SaveRecord", "0")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other flags, a file without this key loads as True.
    ''' </summary>
    Public Property SaveRecordBeforeUpdate() As Boolean
        Get
            Return bSaveRecordBeforeUpdate
        End Get
        Set(ByVal Value As Boolean)
            bSaveRecordBeforeUpdate = Value
            If Value Then
                ChangeValue("Calculation", "SaveRecordBefore", "1")
            Else
                ChangeValue("Calculation", "SaveRecordBefore", "0")
            End If
        End Set
    End Property
    Public Property CurrentRecordOff() As Boolean
        Get
            Return bCurrentRecordOff
        End Get
        Set(ByVal Value As Boolean)
            bCurrentRecordOff = Value
            If Value Then
                ChangeValue("Calculation", "CurrentRecordOff", "1")
            Else
                ChangeValue("Calculation", "CurrentRecordOff", "0")
            End If
        End Set
    End Property
    Public Property PromptConfirmation() As Boolean
        Get
            Return bPromptConfirmation
        End Get
        Set(ByVal Value As Boolean)
            bPromptConfirmation = Value
            If Value Then
                ChangeValue("Calculation", "PromptConfirmation", "1")
            Else
                ChangeValue("Calculation", "PromptConfirmation", "0")
            End If
        End Set
    End Property
End Class

''' <summary>
''' Stores the formula in the form it is given and derives the other form once, at construction,
''' through SyntaxManager for the given table; both forms are fixed afterwards. RealNames tells
''' which form Syntax is in.
''' </summary>
Friend Class CalcSyntax
    Private _SyntaxWithFieldRealNames As String
    Private _SyntaxWithFieldFriendlyNames As String
    Public Sub New(ByVal Syntax As String, ByVal Table As ACTExpo.ACTFunctions.TableType, ByVal RealNames As Boolean)
        If RealNames Then
            _SyntaxWithFieldRealNames = Syntax
            _SyntaxWithFieldFriendlyNames = ACTExpo.Syntax.SyntaxManager.Replace_RealNamesInBetweenBrackets_WithDisplayNames(Plugin.ACTAPPL, Syntax, Table)
        Else
            _SyntaxWithFieldFriendlyNames = Syntax
            _SyntaxWithFieldRealNames = ACTExpo.Syntax.SyntaxManager.Replace_DisplayNamesInBetweenBrackets_WithRealNames(Plugin.ACTAPPL, Syntax, Table)
        End If

    End Sub
    Public ReadOnly Property SyntaxWithFieldFriendlyNames() As String
        Get
            Return _SyntaxWithFieldFriendlyNames
        End Get
    End Property
    ''' <summary>
    ''' Returns the real-name form; Calculation saves this text and checks it for Unknown_Field.
    ''' </summary>
    Public ReadOnly Property SyntaxWithFieldIDs() As String
        Get
            Return _SyntaxWithFieldRealNames
        End Get
    End Property
End Class

<Serializable()> Friend Class clsAssoc
    Property Value() As String
    Property ListName() As String
    Public Sub New()
    End Sub
    Public Sub New(ByVal Value As String, ByVal ListName As String)
        ' Auto-properties are backed by fields named with a leading underscore, and this
        ' constructor assigns those fields directly.
        _Value = Value : _ListName = ListName
    End Sub
End Class

<Serializable()> Friend Class clsStaticList
    Property Name() As String
    Property Values() As String
    Public Sub New()
    End Sub
    Public Sub New(ByVal Name As String, ByVal Values As String)
        ' Name and Values are set through the same underscore-prefixed backing fields.
        _Name = Name : _Values = Values
    End Sub
End Class
