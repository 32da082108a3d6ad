''' <summary>
''' Holds the list of lists and does the association between the reference field and the lists.
''' </summary>
Public Class clsListManager
    ' List of lists
    Private _Lists As clsList()

    Public Property IsAdminLimitedToAdministrator As Boolean

    ''' <summary>
    ''' Holds the lists of fields for which the user is allowed to restricts the values of the target
    ''' field right after his choice of a value of the source field.
    ''' </summary>
    Public Property GetLists() As clsList()
        Get
            ' The internal array itself is returned, not a copy, so changes a caller makes to
            ' its elements change this manager's state.
            Return _Lists
        End Get
        Set(ByVal Value As clsList())
            _Lists = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the list for which the target field is passed as parameter.
    ''' </summary>
    ''' <param name="TargetFieldName">Name of the target field.</param>
    ''' <returns>clsList. Returns null if no list was found for this designated target field.</returns>
    ''' <remarks>Used in Configuration Form and in Entity form.</remarks>
    Public Function GetList(ByVal TargetFieldName As String) As clsList
        If Not _Lists Is Nothing Then
            Dim i As Integer
            For i = 0 To _Lists.GetUpperBound(0)
                ' A Nothing slot ends the search and returns Nothing, so any list stored after
                ' that slot is never found by this overload.
                If Not _Lists(i) Is Nothing Then
                    ' Search for the list associated to the specified target field.
                    If _Lists(i).TargetField = TargetFieldName Then
                        ' The first list whose target field matches wins. Add does not reject
                        ' a second list with the same target, and that second list stays
                        ' hidden here.
                        Return _Lists(i)
                    End If
                Else
                    ' No? Exit.
                    Return Nothing
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the list for which the target field and the reference field names are passed as parameters.
    ''' </summary>
    ''' <param name="TargetFieldName">Name of the target field.</param>
    ''' <param name="ReferenceFieldName">Name of the reference field.</param>
    ''' <returns>clsList. Returns null if no list was not found.</returns>
    ''' <remarks>Used in Configuration Form and in Entity form.</remarks>
    Public Function GetList(ByVal TargetFieldName As String, ByVal ReferenceFieldName As String) As clsList
        If Not _Lists Is Nothing Then
            Dim i As Integer
            For i = 0 To _Lists.GetUpperBound(0)
                ' Unlike the one-argument overload, this loop does not test slots for Nothing,
                ' so it expects every slot in _Lists to hold a list.
                If _Lists(i).TargetField = TargetFieldName Then
                    ' Search for the list associated to the specified target field.
                    If _Lists(i).ReferenceField = ReferenceFieldName Then
                        ' Search for the list associated to the specified ref. field.
                        Return _Lists(i)
                    End If
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds a new list to the collection of lists.
    ''' </summary>
    ''' <param name="l">clsList. List to be added.</param>
    ''' <remarks>Used in Entity form.</remarks>
    Public Sub Add(ByVal l As clsList)
        If _Lists Is Nothing Then
            ReDim _Lists(0)
            _Lists(0) = l
        Else
            ' ReDim Preserve allocates a new array and copies the old one on every call, so
            ' each Add costs time proportional to the current count.
            ReDim Preserve _Lists(_Lists.GetUpperBound(0) + 1)
            _Lists(_Lists.GetUpperBound(0)) = l
        End If
    End Sub

    ''' <summary>
    ''' Deletes a list from the collection.
    ''' </summary>
    ''' <param name="TargetFieldName">Name of the target field of the list to be deleted.</param>
    ''' <remarks>Used in Entity form.</remarks>
    Public Sub Delete(ByVal TargetFieldName As String)
        Dim i As Integer
        Dim TempList() As clsList = Nothing

        If Not _Lists Is Nothing Then
            For i = 0 To _Lists.GetUpperBound(0)
                With _Lists(i)
                    ' The comparison is exact and case-sensitive. Every list with this target
                    ' field is dropped, not only the first one.
                    If .TargetField <> TargetFieldName Then
                        ' Remove all the corresponding list by exclusion.
                        If TempList Is Nothing Then
                            ReDim TempList(0)
                            TempList(0) = _Lists(i)
                        Else
                            ReDim Preserve TempList(TempList.GetUpperBound(0) + 1)
                            TempList(TempList.GetUpperBound(0)) = _Lists(i)
                        End If
                    End If
                End With
            Next
        End If
        ' When no list survives, or _Lists was already Nothing, the collection becomes Nothing
        ' instead of an empty array. Every reader here checks for Nothing before looping.
        _Lists = TempList
    End Sub

    ''' <summary>
    ''' Checks if the specified Static List is used to correspond to a reference field value.
    ''' </summary>
    ''' <param name="StaticList">Static List to be verified if used.</param>
    ''' <returns>True if the Static List is used to correspond to a reference field value, False if not.</returns>
    ''' <remarks>Used in Configuration Form.</remarks>
    Public Function IsStaticListUsed(ByVal StaticList As clsStaticList) As Boolean
        If Not _Lists Is Nothing Then
            Dim i, i2 As Integer
            For i = 0 To _Lists.GetUpperBound(0)
                With _Lists(i)
                    If Not .Associations Is Nothing Then
                        For i2 = 0 To .Associations.GetUpperBound(0)
                            With .Associations(i2)
                                ' Lists are linked only by name, with an exact, case-sensitive
                                ' match. Renaming a static list therefore breaks its links
                                ' without any error. The first association found is enough to
                                ' report it as used.
                                If .ListName = StaticList.Name Then Return True
                            End With
                        Next
                    End If
                End With
            Next
        End If
        Return False
    End Function

End Class

''' <summary>
''' Holds the information about one specified list linked to one particular field of the entity.
''' </summary>
<Serializable()> Public Class clsList
    ' Reference field
    Private _RefField As String
    ' Target field
    Private _TargetField As String
    ' Default list
    Private _DefaultList As String
    ' Associations between Reference Field's values and Static Lists
    Private _Associations As clsAssoc()
    ' Is Activated
    Private _IsActivated As Boolean
    ' Multi Select Not Allowed
    Private _MultiSelectNotAllowed As Boolean
    ' Limit To List
    Private _LimitToList As Boolean

    ''' <summary>
    ''' Reference Field (Source Field).
    ''' </summary>
    ''' <remarks>Used in Configuration Form and in Entity form.</remarks>
    Public Property ReferenceField() As String
        Get
            Return _RefField
        End Get
        Set(ByVal Value As String)
            _RefField = Value
        End Set
    End Property

    ''' <summary>
    ''' Name of the target field (Actually the name of the sales record field name.)
    ''' </summary>
    ''' <remarks>Used in Configuration Form and in Entity form.</remarks>
    Public ReadOnly Property Name() As String
        Get
            ' Name must be the field's name and not some arbitrary designation. It is the field's name in ACT!. Again,
            ' for perfect integration with ACT!
            Dim field As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            ' Any failure of the field lookup is swallowed, so Name never throws. A target
            ' field that no longer exists shows up as the fallback text below.
            Try
                field = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(_TargetField, True)
            Catch ex As Exception
            End Try
            If Not field Is Nothing Then
                Return field.DisplayName
            Else
                ' This text is shown as the list's name whenever the field descriptor cannot
                ' be obtained.
                Return "Missing field"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Target Field (Destination Field).
    ''' </summary>
    ''' <remarks>Used in Configuration Form and in Entity form.</remarks>
    Public Property TargetField() As String
        Get
            Return _TargetField
        End Get
        Set(ByVal Value As String)
            _TargetField = Value
        End Set
    End Property

    ''' <summary>
    ''' Default List Name.
    ''' </summary>
    ''' <remarks>Used in Configuration Form.</remarks>
    Public Property DefaultList() As String
        Get
            Return _DefaultList
        End Get
        Set(ByVal Value As String)
            _DefaultList = Value
        End Set
    End Property

    ''' <summary>
    ''' List of links between values of the Reference Field (Source Field) and values of the Static Lists.
    ''' </summary>
    ''' <remarks>Used in Configuration Form.</remarks>
    Public Property Associations() As clsAssoc()
        Get
            Return _Associations
        End Get
        Set(ByVal Value As clsAssoc())
            _Associations = Value
        End Set
    End Property

    ''' <summary>
    ''' Specifies if the automated target field and reference field update like restricting the set of possible
    ''' values of a target field according to the reference field is activated or not for the concerned field.
    ''' </summary>
    ''' <remarks>Used in Configuration Form and in Entity form.</remarks>
    Public Property IsActivated() As Boolean
        Get
            Return _IsActivated
        End Get
        Set(ByVal Value As Boolean)
            _IsActivated = Value
        End Set
    End Property

    ''' <summary>
    ''' Specifies if the list has to follow the ACT! Grid behavior which is a multi-select possible field
    ''' where the values are separated by semicolumn or not.
    ''' </summary>
    ''' <value>If True, multi select won't be followed and used. If False, it will be up to the field type
    ''' to decide if it supports or not multi select.</value>
    ''' <remarks>Used in Entity form.</remarks>
    Public Property MultiSelectNotAllowed() As Boolean
        Get
            Return _MultiSelectNotAllowed
        End Get
        Set(ByVal Value As Boolean)
            _MultiSelectNotAllowed = Value
        End Set
    End Property

    ''' <summary>
    ''' specifies if the list is limited to list or if all the values can be added.
    ''' </summary>
    ''' <remarks>Used in Entity form.</remarks>
    Public Property LimitToList() As Boolean
        Get
            Return _LimitToList
        End Get
        Set(ByVal value As Boolean)
            _LimitToList = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the different restricted list that applies to the specific value of the reference field.
    ''' </summary>
    ''' <param name="ReferenceFieldValue">Value of the reference field.</param>
    ''' <returns>String(). Returns null if there are no restricting lists found associated to the passed reference field value.</returns>
    ''' <remarks>Used in Entity form.</remarks>
    Public Function GetListNames(ByVal ReferenceFieldValue As String) As String()
        Dim ListNames As String() = Nothing
        If Not ReferenceFieldValue Is Nothing Then
            Dim i1, i2 As Integer

            ' Separate the different values.
            Dim refvals As String() = ReferenceFieldValue.Split(";"c)
            If Not _Associations Is Nothing Then
                For i1 = 0 To refvals.GetUpperBound(0)
                    For i2 = 0 To _Associations.GetUpperBound(0)
                        ' Matching ignores case, so a source value of "north" selects an
                        ' association stored as "North". No trimming is done, so the field
                        ' value "A; B" yields " B", which does not match an association for
                        ' "B".
                        If _Associations(i2).Value.ToLower = refvals(i1).ToLower Then
                            ' Find the corresponding static list.
                            If ListNames Is Nothing Then
                                ReDim ListNames(0)
                                ListNames(0) = _Associations(i2).ListName
                            Else
                                ' Names are appended in the order of the source values, then
                                ' in association order, and are not deduplicated. If A and B
                                ' both link to L1, "A;B" returns {"L1", "L1"}.
                                ReDim Preserve ListNames(ListNames.GetUpperBound(0) + 1)
                                ListNames(ListNames.GetUpperBound(0)) = _Associations(i2).ListName
                            End If
                        End If
                    Next i2
                Next i1
            End If
        End If
        ' Returns Nothing rather than an empty array when the value is Nothing, when there are
        ' no associations, or when nothing matches. An empty string is still split into one
        ' empty part, which can match an association whose value is "".
        Return ListNames
    End Function

End Class

''' <summary>
''' Holds the corresponding static list name for a Reference Field Value
''' </summary>
<Serializable()> Public Class clsAssoc
    ' Reference Field's value
    Private _Value As String
    ' Static list's name
    Private _ListName As String

    ' Constructors
    ''' <summary>
    ''' Default constructor.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Constructor. Initializes with the passed parameters.
    ''' </summary>
    ''' <param name="Value">Reference field value.</param>
    ''' <param name="ListName">Static list name.</param>
    Public Sub New(ByVal Value As String, ByVal ListName As String)
        _Value = Value
        _ListName = ListName
    End Sub

    ''' <summary>
    ''' Reference Field Value. (Source Field)
    ''' </summary>
    ''' <remarks>Used in Configuration Form.</remarks>
    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal Value As String)
            _Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Static List Name.
    ''' </summary>
    ''' <remarks>Used in Configuration Form.</remarks>
    Public Property ListName() As String
        Get
            Return _ListName
        End Get
        Set(ByVal Value As String)
            _ListName = Value
        End Set
    End Property

End Class

''' <summary>
''' Holds the static list manager that hold all the static lists under its collection.
''' </summary>
Public Class clsStaticListManager
    ' Static List Manager
    Private _StaticLists As clsStaticList()

    ''' <summary>
    ''' Returns the collection of static lists that is held by this manager.
    ''' </summary>
    ''' <remarks>Used in Configuration Form.</remarks>
    Public Property GetLists() As clsStaticList()
        Get
            ' The internal array itself is returned, not a copy.
            Return _StaticLists
        End Get
        Set(ByVal Value As clsStaticList())
            _StaticLists = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets the static list by its name.
    ''' </summary>
    ''' <param name="ListName">Name of the list to be found.</param>
    ''' <returns>clsStaticList. Returns Nothing if the static list is not found.</returns>
    ''' <remarks>Used in Configuration Form.</remarks>
    Public Function GetStaticList(ByVal ListName As String) As clsStaticList
        If Not _StaticLists Is Nothing Then
            Dim i As Integer
            For i = 0 To _StaticLists.GetUpperBound(0)
                ' The name match is exact and case-sensitive, and the first static list with
                ' that name is returned.
                If _StaticLists(i).Name = ListName Then
                    Return _StaticLists(i)
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Gets the set of static lists by their names.
    ''' </summary>
    ''' <returns>clsStaticList(). Returns Nothing if none of the static lists is not found.</returns>
    ''' <remarks>Used in Configuration Form.</remarks>
    Public Function GetStaticLists(ByVal ListName() As String) As clsStaticList()
        Dim i1, i2 As Integer
        Dim sls() As clsStaticList = Nothing
        If Not _StaticLists Is Nothing Then
            ' Results follow the order of the requested names. A name that is requested twice,
            ' or that is shared by two stored lists, appears more than once. Names with no
            ' matching list are skipped silently.
            For i1 = 0 To ListName.GetUpperBound(0)
                For i2 = 0 To _StaticLists.GetUpperBound(0)
                    If _StaticLists(i2).Name = ListName(i1) Then
                        ' Found! This Static list is in the array, add it to the array of static lists.
                        If sls Is Nothing Then
                            ReDim sls(0)
                            sls(0) = _StaticLists(i2)
                        Else
                            ReDim Preserve sls(sls.GetUpperBound(0) + 1)
                            sls(sls.GetUpperBound(0)) = _StaticLists(i2)
                        End If
                    End If
                Next
            Next
        End If
        ' Returns Nothing rather than an empty array when no name matched or when there are no
        ' static lists.
        Return sls
    End Function

    ''' <summary>
    ''' Adds the concerned static list to the collection of static lists.
    ''' </summary>
    ''' <param name="sl">clsStaticList. New Static List to be added.</param>
    ''' <remarks>Used in Configuration Form.</remarks>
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
    ''' Deletes a static list.
    ''' </summary>
    ''' <param name="ListName">Name of the list to be deleted.</param>
    ''' <remarks>used in Configuration Form.</remarks>
    Public Sub Delete(ByVal ListName As String)
        Dim i As Integer
        Dim sls() As clsStaticList = Nothing

        If Not _StaticLists Is Nothing Then
            For i = 0 To _StaticLists.GetUpperBound(0)
                With _StaticLists(i)
                    ' Every static list with this name is removed. Associations in clsList
                    ' that still refer to the name are left untouched, so IsStaticListUsed is
                    ' the check to run first.
                    If .Name <> ListName Then
                        ' Take off the selected static list.
                        If sls Is Nothing Then
                            ReDim sls(0)
                            sls(0) = _StaticLists(i)
                        Else
                            ReDim Preserve sls(sls.GetUpperBound(0) + 1)
                            sls(sls.GetUpperBound(0)) = _StaticLists(i)
                        End If
                    End If
                End With
            Next
        End If
        ' When the last static list is removed, the collection becomes Nothing instead of an
        ' empty array.
        _StaticLists = sls
    End Sub

End Class

''' <summary>
''' Holds the information about one static list.
''' </summary>
<Serializable()> Public Class clsStaticList
    ' Static List Name
    Private _Name As String
    ' Values
    Private _Values As String

    Public Property DoNotSort As Boolean

    ' Constructors

    ''' <summary>
    ''' Default Constructor.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Constructor. Initializes using the passed parameters.
    ''' </summary>
    ''' <param name="Name">Static List Name.</param>
    ''' <param name="Values">Values, separated by a semicolumn.</param>
    Public Sub New(ByVal Name As String, ByVal Values As String)
        _Name = Name
        _Values = Values
    End Sub

    ''' <summary>
    ''' Static List's Name.
    ''' </summary>
    ''' <remarks>Used in Configuration Form.</remarks>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    ''' <summary>
    ''' Static List's Values.
    ''' </summary>
    ''' <remarks>Used in Configuration Form.</remarks>
    Public Property Values() As String
        Get
            Return _Values
        End Get
        Set(ByVal Value As String)
            _Values = Value
        End Set
    End Property

End Class
