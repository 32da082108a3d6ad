' Describes a serializable rule that links a target field to a reference field through
' associations, each mapping a reference value to a list name. GetListNames turns a reference
' field's value into the matching list names, and Name resolves the target field's display name
' from the running application's field descriptors. clsListManager stores these objects and
' searches them by TargetField.
Imports Act.Framework.ComponentModel
Imports Act.Framework

<Serializable()> Class clsList

   Private _RefField As String
   Public Property ReferenceField() As String
      Get
         Return Me._RefField
      End Get
      Set(ByVal value As String)
         Me._RefField = value
      End Set
   End Property

   ''' <summary>
   ''' The descriptor is looked up on every read rather than cached, so the name follows the current
   ''' field definitions; it relies on a descriptor being found for TargetField.
   ''' </summary>
   Public ReadOnly Property Name() As String
      Get
         Dim DBFieldDescriptor As DBFieldDescriptor

         DBFieldDescriptor = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(Me._TargetField, True)

         Return DBFieldDescriptor.DisplayName
      End Get
   End Property

   Private _TargetField As String
   Public Property TargetField() As String
      Get
         Return Me._TargetField
      End Get
      Set(ByVal value As String)
         Me._TargetField = value
      End Set
   End Property

   Private _DefaultList As String
   Public Property DefaultList() As String
      Get
         Return Me._DefaultList
      End Get
      Set(ByVal value As String)
         Me._DefaultList = value
      End Set
   End Property

   Private _Associations() As clsAssoc
   Public Property Associations() As clsAssoc()
      Get
         Return Me._Associations
      End Get
      Set(ByVal value As clsAssoc())
         Me._Associations = value
      End Set
   End Property

   Private _IsActivated As Boolean
   Public Property IsActivated() As Boolean
      Get
         Return Me._IsActivated
      End Get
      Set(ByVal value As Boolean)
         Me._IsActivated = value
      End Set
   End Property

   ''' <summary>
   ''' Splits the value on semicolons and, for each piece in order, scans every association and
   ''' appends its ListName when Value matches ignoring case. Pieces are not trimmed, so "a; b"
   ''' yields " b", which won't match "b". Example: "A;b" with associations a→Quotes and B→Invoices
   ''' returns {"Quotes","Invoices"}. Repeated pieces add repeated names. Returns Nothing for a
   ''' Nothing input, no associations or no matches.
   ''' </summary>
   Public Function GetListNames(ByVal ReferenceFieldValue As String) As String()
      Dim _Names() As String = Nothing
      Dim List As clsAssoc
      Dim RefList() As String

      If ReferenceFieldValue IsNot Nothing Then

         RefList = ReferenceFieldValue.Split(CChar(";"))

         If Me._Associations Is Nothing = False Then
            For i As Integer = 0 To RefList.GetUpperBound(0)
               For j As Integer = 0 To Me._Associations.GetUpperBound(0)

                  List = Me._Associations(j)

                  If List.Value.ToLower = RefList(i).ToLower Then

                     ' The result starts as Nothing and grows by one slot per match through ReDim
                     ' Preserve.
                     If _Names Is Nothing Then
                        ReDim _Names(0)
                        _Names(0) = List.ListName
                     Else
                        ReDim Preserve _Names(_Names.GetUpperBound(0) + 1)
                        _Names(_Names.GetUpperBound(0)) = List.ListName
                     End If

                  End If

               Next
            Next
         End If

      End If

      Return _Names
   End Function


End Class
