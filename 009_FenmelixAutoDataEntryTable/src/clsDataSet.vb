''' <summary>
''' Holds a per-table scheme that ties a reference field to a set of target fields, along with data
''' sets that pair a reference value with its associated values, and a manager for named static
''' lists. Multi-valued text is kept as one string joined with SEPARATOR: clsDataSet builds it with
''' AddAssociatedValue and splits it in GetAssociatedValues, and clsScheme does the same with its
''' target field names. Field descriptors are looked up by name on demand and are not serialized, so
''' a deserialized scheme resolves them again on first access. Collections are plain arrays that
''' grow or shrink by copying, and an emptied collection is stored as Nothing rather than a
''' zero-length array.
''' </summary>
<Serializable()> _
Public Class clsScheme

#Region " Constructors "
Public Sub New()

End Sub

Public Sub New(ByVal Table As Fenmelix.ACTExpo.ACTFunctions.TableType)
    _table = Table
End Sub

Public Sub New(ByVal Table As Fenmelix.ACTExpo.ACTFunctions.TableType, ByVal ReferenceFieldName As String, _
                ByVal TargetFieldsNames As String, ByVal dataSets As clsDataSet(), ByVal isActive As Boolean)

    _table = Table
    _referenceFieldName = ReferenceFieldName
    _targetFields = TargetFieldsNames
    _dataSets = dataSets
    _isActive = isActive

End Sub
#End Region

Private _referenceFieldName As String

Public Property ReferenceFieldName() As String
    Get
        Return _referenceFieldName
    End Get
    Set(ByVal Value As String)
        _referenceFieldName = Value
    End Set
End Property

''' <summary>
''' Cache for the descriptor of _referenceFieldName; it is NonSerialized, so only the name is
''' persisted.
''' </summary>
<NonSerialized()> Private _field As Act.Framework.ComponentModel.DBFieldDescriptor
Public ReadOnly Property ReferenceField() As Act.Framework.ComponentModel.DBFieldDescriptor
    Get
        ' A failed lookup leaves the cache Nothing, so the lookup is tried again on each later
        ' access until it succeeds; the property returns Nothing instead of throwing.
        If _field Is Nothing Then
            Try
                _field = ACTAPPL.ActFramework.GetFieldDescriptor(_referenceFieldName, True)

            Catch ex As Exception
                'ignore
            End Try
        End If
        Return _field
    End Get
End Property

Public ReadOnly Property ReferenceFieldDisplayName() As String
    Get
        ' Goes through ReferenceField so the lazy lookup runs here too; a field that can't be
        ' resolved yields Nothing.
        If ReferenceField Is Nothing Then
            Return Nothing
        Else
            Return ReferenceField.DisplayName
        End If

    End Get
End Property

Private _table As ACTExpo.ACTFunctions.TableType
Public ReadOnly Property Table() As ACTExpo.ACTFunctions.TableType
    Get
        Return _table
    End Get
End Property

Private _targetFields As String
Public Property ConcatenatedTargetFieldNames() As String
    Get
        Return _targetFields
    End Get
    Set(ByVal Value As String)
        _targetFields = Value
    End Set
End Property

''' <summary>
''' Splits the stored names on SEPARATOR and resolves each one separately, giving one slot per name
''' in the same order; two joined names give a two-element array. A slot stays Nothing when its name
''' can't be resolved, and the whole result is Nothing when no target names are set.
''' </summary>
Public ReadOnly Property GetTargetFieldDisplayNames() As String()
    Get
        Dim s As String() = Nothing
        If _targetFields IsNot Nothing Then
            s = _targetFields.Split(SEPARATOR)
        End If
        If s IsNot Nothing Then
            Dim DisplayNames(s.GetUpperBound(0)) As String
            For i As Integer = 0 To s.GetUpperBound(0)
                Dim field As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                Try
                    field = ACTAPPL.ActFramework.GetFieldDescriptor(s(i), True)
                Catch ex As Exception
                    'ignore
                End Try
                If field IsNot Nothing Then
                    DisplayNames(i) = field.DisplayName
                End If
            Next
            Return DisplayNames
        Else
            Return Nothing
        End If
    End Get
End Property

Private _dataSets As clsDataSet()

Public Property DataSets() As clsDataSet()
    Get
        Return _dataSets
    End Get
    Set(ByVal Value As clsDataSet())
        _dataSets = Value
    End Set
End Property

Private _isActive As Boolean

Public Property isActive() As Boolean
    Get
        Return _isActive
    End Get
    Set(ByVal Value As Boolean)
        _isActive = Value
    End Set
End Property

Private bRefreshViewBeforeUpdate As Boolean
Public Property RefreshViewBeforeUpdate() As Boolean
    Get
        Return bRefreshViewBeforeUpdate
    End Get
    Set(ByVal Value As Boolean)
        bRefreshViewBeforeUpdate = Value
    End Set
End Property

Private bRefreshViewAfterUpdate As Boolean
Public Property RefreshViewAfterUpdate() As Boolean
    Get
        Return bRefreshViewAfterUpdate
    End Get
    Set(ByVal Value As Boolean)
        bRefreshViewAfterUpdate = Value
    End Set
End Property

Private bSaveRecordAfterUpdate As Boolean
Public Property SaveRecordAfterUpdate() As Boolean
    Get
        Return bSaveRecordAfterUpdate
    End Get
    Set(ByVal Value As Boolean)
        bSaveRecordAfterUpdate = Value
    End Set
End Property

Private bSaveRecordBeforeUpdate As Boolean
Public Property SaveRecordBeforeUpdate() As Boolean
    Get
        Return bSaveRecordBeforeUpdate
    End Get
    Set(ByVal Value As Boolean)
        bSaveRecordBeforeUpdate = Value
    End Set
End Property

Private bCurrentRecordOff As Boolean
Public Property CurrentRecordOff() As Boolean
    Get
        Return bCurrentRecordOff
    End Get
    Set(ByVal Value As Boolean)
        bCurrentRecordOff = Value
    End Set
End Property

''' <summary>
''' Appends by growing the array one slot; with three sets the upper bound goes from 2 to 3 and ds
''' lands at index 3.
''' </summary>
Public Sub AddDataSet(ByVal ds As clsDataSet)
    If _dataSets Is Nothing Then
        ReDim _dataSets(0)
        _dataSets(0) = ds
    Else
        ReDim Preserve _dataSets(_dataSets.GetUpperBound(0) + 1)
        _dataSets(_dataSets.GetUpperBound(0)) = ds
    End If
End Sub

''' <summary>
''' Removes only the first entry whose ReferenceValue and AssociatedValues both equal those of ds,
''' compared as strings, so a different instance with the same contents matches; if nothing matches,
''' the array is left untouched.
''' </summary>
Public Sub RemoveDataSet(ByVal ds As clsDataSet)
    If _dataSets IsNot Nothing Then
        Dim pos As Integer = -1
        For i As Integer = 0 To _dataSets.GetUpperBound(0)
            If _dataSets(i).ReferenceValue = ds.ReferenceValue Then
                If ds.AssociatedValues = _dataSets(i).AssociatedValues Then
                    pos = i
                    Exit For
                End If
            End If
        Next
        If pos < 0 Then Exit Sub
        ' Removing the only remaining entry leaves DataSets as Nothing, not an empty array.
        If _dataSets.GetUpperBound(0) = 0 Then
            DataSets = Nothing
        Else
            ' Copies around the removed slot; four sets with pos = 1 give a three-slot array
            ' holding old indices 0, 2 and 3.
            Dim newDS(_dataSets.GetUpperBound(0) - 1) As clsDataSet
            For i As Integer = 0 To _dataSets.GetUpperBound(0)
                If i < pos Then
                    newDS(i) = _dataSets(i)
                ElseIf i > pos Then
                    newDS(i - 1) = _dataSets(i)
                End If
            Next
            _dataSets = newDS
        End If
    End If
End Sub

Public Sub ClearDataSets()
    DataSets = Nothing
End Sub

''' <summary>
''' Two schemes count as equal when their reference field names match; table, target fields and data
''' sets are not compared.
''' </summary>
Public Function Equals(ByVal sch As clsScheme)
    If ReferenceFieldName = sch.ReferenceFieldName Then
        Return True
    Else
        Return False
    End If
End Function
End Class

<Serializable()> Public Class clsDataSet


#Region " Constructors "
Public Sub New()

End Sub

''' <summary>
''' The first sub-item becomes the reference value and each following sub-item is appended in order
''' as an associated value; a Nothing collection leaves both unset.
''' </summary>
Public Sub New(ByVal Values As ListViewItem.ListViewSubItemCollection)

    If Not Values Is Nothing Then
        _refValue = Values(0).Text
        For i As Integer = 1 To Values.Count - 1
            AddAssociatedValue(Values(i).Text)
        Next
    End If
End Sub
#End Region
Private _refValue As String
Public Property ReferenceValue() As String
    Get
        Return _refValue
    End Get
    Set(ByVal Value As String)
        _refValue = Value
    End Set
End Property

Private _assocValues As String
Public Property AssociatedValues() As String
    Get
        Return _assocValues
    End Get
    Set(ByVal Value As String)
        _assocValues = Value
    End Set
End Property

Public ReadOnly Property GetAssociatedValues() As String()
    Get
        ' An unset string compares equal to String.Empty in Visual Basic, so both unset and empty
        ' values return Nothing rather than an array.
        If _assocValues <> String.Empty Then
            Return _assocValues.Split(SEPARATOR)
        Else
            Return Nothing
        End If
    End Get
End Property

''' <summary>
''' The first value is stored as is and later values are joined after SEPARATOR, so a value that
''' itself contains SEPARATOR will come back as several values from GetAssociatedValues.
''' </summary>
Public Sub AddAssociatedValue(ByVal Value As String)
    If _assocValues Is Nothing Then
        _assocValues = Value
    Else
        _assocValues &= SEPARATOR & Value
    End If
End Sub
End Class

Public Class clsStaticListManager

Private _StaticLists As clsStaticList()

Public Sub New()

End Sub

Public Property GetLists() As clsStaticList()
    Get
        Return _StaticLists
    End Get
    Set(ByVal Value As clsStaticList())
        _StaticLists = Value
    End Set
End Property

''' <summary>
''' Linear search by exact name; returns the first match or Nothing.
''' </summary>
Public Function GetStaticList(ByVal ListName As String) As clsStaticList
    If _StaticLists IsNot Nothing Then
        For i As Integer = 0 To _StaticLists.GetUpperBound(0)
            Dim sl As clsStaticList = _StaticLists(i)
            If sl.Name = ListName Then Return sl
        Next
    End If
    Return Nothing
End Function

''' <summary>
''' Walks the requested names in order and appends every stored list matching each one, so the
''' result follows the order of ListName, repeats a list whose name is requested twice, and is
''' Nothing when nothing matches.
''' </summary>
Public Function GetStaticLists(ByVal ListName() As String) As clsStaticList()
    Dim Lists() As clsStaticList = Nothing
    If _StaticLists IsNot Nothing Then
        For i As Integer = 0 To ListName.GetUpperBound(0)
            For j As Integer = 0 To _StaticLists.GetUpperBound(0)
                Dim sl As clsStaticList = _StaticLists(j)
                If sl.Name = ListName(i) Then
                    If Lists Is Nothing Then
                        ReDim Lists(0)
                        Lists(0) = sl
                    Else
                        ReDim Preserve Lists(Lists.GetUpperBound(0) + 1)
                        Lists(Lists.GetUpperBound(0)) = sl
                    End If
                End If
            Next
        Next
    End If
    Return Lists
End Function

''' <summary>
''' Same one-slot growth as AddDataSet; names are not checked for duplicates, so GetStaticList would
''' return only the first of them.
''' </summary>
Public Sub Add(ByVal sl As clsStaticList)
    If _StaticLists Is Nothing Then
        ReDim _StaticLists(0)
        _StaticLists(0) = sl
    Else
        ReDim Preserve _StaticLists(_StaticLists.GetUpperBound(0) + 1)
        _StaticLists(_StaticLists.GetUpperBound(0)) = sl
    End If
End Sub

''' <summary>
''' Rebuilds the array without every list of that name; if none remain, the stored array becomes
''' Nothing.
''' </summary>
Public Sub Delete(ByVal ListName As String)
    Dim newLists() As clsStaticList = Nothing
    If _StaticLists IsNot Nothing Then
        For i As Integer = 0 To _StaticLists.GetUpperBound(0)
            Dim sl As clsStaticList = _StaticLists(i)
            If sl.Name <> ListName Then
                If newLists Is Nothing Then
                    ReDim newLists(0)
                    newLists(0) = sl
                Else
                    ReDim Preserve newLists(newLists.GetUpperBound(0) + 1)
                    newLists(newLists.GetUpperBound(0)) = sl

                End If
            End If
        Next
    End If
    _StaticLists = newLists
End Sub


End Class

<Serializable()> Public Class clsStaticList
Private _Name As String
Private _Values As String

Public Sub New()

End Sub

Public Sub New(ByVal Name As String, _
               ByVal Values As String)

    _Name = Name
    _Values = Values
End Sub

Public Property Name() As String
    Get
        Return _Name
    End Get
    Set(ByVal Value As String)
        _Name = Value
    End Set
End Property

Public Property Values() As String
    Get
        Return _Values
    End Get
    Set(ByVal Value As String)
        _Values = Value
    End Set
End Property

End Class
