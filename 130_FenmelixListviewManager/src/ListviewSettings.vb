' Holds a saved list view layout and opportunity filter, and checks whether a live grid and filter
' control still match it. ListviewSettings keeps an ordered array of ListviewColumn entries plus
' the filter values. Its two isCurrentView overloads compare the grid's frozen count and column
' names, or the filter control's date, status, process, stage, probability, total and user
' choices, against those values and return False at the first difference. areColumnWidthsCorrect
' compares widths in the same column order. Grid columns without a DataType are skipped in the
' grid comparisons, so the column array lines up only with the data-typed grid columns.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Opportunities
Imports Act.Framework.Users
Imports Act.Shared.Collections
Imports Act.Shared.Windows.Forms
Imports Act.Framework

Public Class ListviewSettings

	''' <summary>
	''' Ordered to match the grid's data-typed columns: the grid checks compare entry n with the
	''' n-th such column, not by each entry's Position.
	''' </summary>
	Private _col() As ListviewColumn
	Private _Filter As String
       ''' <summary>
       ''' Must equal the filter control's DateIndex before any other filter value is examined; a
       ''' different index makes isCurrentView return False at once.
       ''' </summary>
       Private _DateIndex As Integer
	Private _DateStart As Date
	Private _DateEnd As Date
	''' <summary>
	''' An empty array means no status filter; a non-empty one is compared with the control's
	''' statuses as comma-joined text, so order matters.
	''' </summary>
	Private _Statuses() As String
	Private _ProcessID As String
	''' <summary>
	''' Nothing when no stage is filtered; when the control has no stages, an empty array here still
	''' counts as a mismatch.
	''' </summary>
	Private _StagesID() As String
	Private _ProbChoice As Integer
	Private _Prob As Integer
	Private _TotalChoice As Integer
	Private _Total As Decimal
	Private _UserChoice As Integer
	''' <summary>
	''' Compared with the control's user IDs as comma-joined text in the same order.
	''' </summary>
	Private _UserID() As String
	Private _Default As String
       Private _SortFields() As String
       Private _SortOrders() As Integer
	Private _isFiltered As Boolean

	Public Sub New()
	End Sub

	Public Sub New(ByVal col() As ListviewColumn)
		_col = col
	End Sub

	Public Property isFiltered() As Boolean
		Get
			Return _isFiltered
		End Get
		Set(ByVal value As Boolean)
			_isFiltered = value
		End Set
	End Property

	Public Property DefaultViewName() As String
		Get
			Return _Default
		End Get
		Set(ByVal value As String)
			_Default = value
		End Set
	End Property

	Public Property Columns() As ListviewColumn()
		Get
			Return _col
		End Get
		Set(ByVal value() As ListviewColumn)
			_col = value
		End Set
	End Property

       Public Property DateIndex() As Integer
           Get
               Return _DateIndex
           End Get
           Set(ByVal value As Integer)
               _DateIndex = value
           End Set
       End Property

	Public Property DateStart() As Date
		Get
			Return _DateStart
		End Get
		Set(ByVal value As Date)
			_DateStart = value
		End Set
	End Property

	Public Property DateEnd() As Date
		Get
			Return _DateEnd
		End Get
		Set(ByVal value As Date)
			_DateEnd = value
		End Set
       End Property

       Public Property Statuses() As String()
           Get
               Return _Statuses
           End Get
           Set(ByVal value As String())
               _Statuses = value
           End Set
       End Property

       Public Property ProcessID() As String
           Get
               Return _ProcessID
           End Get
           Set(ByVal value As String)
               _ProcessID = value
           End Set
       End Property

       Public Property StagesID() As String()
           Get
               Return _StagesID
           End Get
           Set(ByVal value As String())
               _StagesID = value
           End Set
       End Property

       Public Property ProbChoice() As Integer
           Get
               Return _ProbChoice
           End Get
           Set(ByVal value As Integer)
               _ProbChoice = value
           End Set
       End Property

       Public Property Probability() As Integer
           Get
               Return _Prob
           End Get
           Set(ByVal value As Integer)
               _Prob = value
           End Set
       End Property

       Public Property TotalChoice() As Integer
           Get
               Return _TotalChoice
           End Get
           Set(ByVal value As Integer)
               _TotalChoice = value
           End Set
       End Property

       Public Property Total() As Decimal
           Get
               Return _Total
           End Get
           Set(ByVal value As Decimal)
               _Total = value
           End Set
       End Property

       Public Property UserChoice() As Integer
           Get
               Return _UserChoice
           End Get
           Set(ByVal value As Integer)
               _UserChoice = value
           End Set
       End Property

       Public Property UserIDs() As String()
           Get
               Return _UserID
           End Get
           Set(ByVal value As String())
               _UserID = value
           End Set
       End Property

       Public Property SortFields() As String()
           Get
               Return _SortFields
           End Get
           Set(ByVal value As String())
               _SortFields = value
           End Set
       End Property

       Public Property SortOrders() As Integer()
           Get
               Return _SortOrders
           End Get
           Set(ByVal value As Integer())
               _SortOrders = value
           End Set
       End Property

	Public Function areColumnWidthsCorrect(ByVal grid As ActFlexGrid) As Boolean

		If grid Is Nothing Then
			Return False
		End If

		Dim idx2 As Integer = 0

		' Columns whose DataType is Nothing do not advance idx2. With grid columns [no DataType,
		' Name, Phone], grid index 1 is checked against _col(0) and index 2 against _col(1).
		For idx = 0 To (grid.Cols.Count - 1)

			If Not grid.Cols.Item(idx).DataType Is Nothing Then
				If Not _col(idx2).Width = grid.Cols(idx).Width Then
					Return False
				End If

				idx2 += 1
			End If

		Next

		Return True

       End Function

       ''' <summary>
       ''' Auto-property whose backing field _FrozenColumnCount is read directly by isCurrentView.
       ''' </summary>
       Public Property FrozenColumnCount As Integer

       ''' <summary>
       ''' Chosen over the Object overload when the argument's static type is ActFlexGrid.
       ''' </summary>
       Public Function isCurrentView(ByVal grid As ActFlexGrid) As Boolean

           If grid Is Nothing Then
               Return False
           End If

           If (Not grid.Cols.Frozen = _FrozenColumnCount) Then
               Return False
           End If

           ' The count is checked first, so a column added or removed returns False before names
           ' are compared. An equal count also keeps idx2 inside _col's bounds in the second loop.
           Dim nbVisibleColumnsInGrid As Integer = 0

           For idx = 0 To (grid.Cols.Count - 1)
               If Not grid.Cols.Item(idx).DataType Is Nothing Then
                   nbVisibleColumnsInGrid += 1
               End If
           Next

           If Not nbVisibleColumnsInGrid = _col.GetLength(0) Then
               Return False
           Else
               Dim idx2 As Integer = 0
               For idx = 0 To (grid.Cols.Count - 1)
                   If Not grid.Cols.Item(idx).DataType Is Nothing Then
                       ' Field names must match in order, so the same columns in a different order
                       ' count as a different view.
                       If Not _col(idx2).Field = grid.Cols.Item(idx).Name Then
                           Return False
                       End If

                       idx2 += 1
                   End If
               Next
           End If


           Return True

       End Function

	''' <summary>
	''' The control is typed as Object, so its members (DateIndex, Statuses, Process, Stages, Users
	''' and the others) are bound at run time.
	''' </summary>
	Public Function isCurrentView(ByVal FilterArenaControl As Object) As Boolean

		If FilterArenaControl Is Nothing Then
               Return False
           Else
               ' The double negative means "DateIndex is equal"; any other index falls through to
               ' the final Return False.
               If Not FilterArenaControl.DateIndex <> _DateIndex Then

                   If Not _DateStart = FilterArenaControl.CustomDateBegin Then
                       Return False
                   End If

                   If Not _DateEnd = FilterArenaControl.CustomDateEnd Then
                       Return False
                   End If

                   'Verify statuses when is not checking all status
                   'for a specific condition to check statuses Nothing string ("")
                   'That mean "All status".
                   If FilterArenaControl.Statuses.GetUpperbound(0) > -1 Then

                       ' There is something in Statuses
                       If _Statuses.GetUpperBound(0) > -1 Then

                           Dim aStatuses As New List(Of String)
                           For Each status As OpportunityStatus In FilterArenaControl.Statuses
                               aStatuses.Add(status)
                           Next

                           ' A control holding Open then Won gives "Open,Won", which matches
                           ' _Statuses {"Open","Won"} but not {"Won","Open"}.
                           If Not (Join(aStatuses.ToArray, ",") = Join(_Statuses, ",")) Then
                               Return False
                           End If

                       Else

                           Return False

                       End If

                   Else

                       ' Should be empty
                       If _Statuses.GetUpperBound(0) > -1 Then
                           Return False
                       End If

                   End If

                   ' Verify current process filtering
                   If Not FilterArenaControl.Process Is Nothing Then

                       ' The process is matched by its ID rendered as a string.
                       If Not CType(FilterArenaControl.Process, Act.Framework.Opportunities.Process).ID.ToString = _ProcessID Then

                           Return False

                       End If

                   Else

                       ' VB string equality treats Nothing as equal to String.Empty, so either
                       ' value means "no process".
                       If Not _ProcessID = String.Empty Then
                           Return False
                       End If

                   End If

                   If FilterArenaControl.Stages.getUpperbound(0) > -1 Then

                       If Not _StagesID Is Nothing AndAlso _StagesID.GetUpperBound(0) > -1 Then

                           Dim aStages As New List(Of String)
                           For Each Stage As Stage In FilterArenaControl.Stages
                               aStages.Add(Stage.ID.ToString)
                           Next

                           If Not Join(aStages.ToArray, ",") = Join(_StagesID, ",") Then
                               Return False
                           End If

                       Else
                           Return False
                       End If

                   Else

                       ' With no stages on the control, only a Nothing _StagesID matches.
                       If Not _StagesID Is Nothing Then
                           Return False
                       End If

                   End If

                   ' Probability and total are compared together with their choice codes, each
                   ' requiring an exact match.
                   If Not FilterArenaControl.ProbabilityChoice = _ProbChoice Then
                       Return False
                   End If

                   If Not FilterArenaControl.Probability = _Prob Then
                       Return False
                   End If

                   If Not FilterArenaControl.TotalChoice = _TotalChoice Then
                       Return False
                   End If

                   If Not FilterArenaControl.Total = _Total Then
                       Return False
                   End If

                   If Not FilterArenaControl.UserChoice = _UserChoice Then
                       Return False
                   End If

                   ' Unlike statuses and stages there is no empty-list branch: an empty user list
                   ' joins to "" and is compared with the joined _UserID directly.
                   Dim aUsers As New List(Of String)
                   For Each user As User In FilterArenaControl.Users
                       aUsers.Add(user.ID.ToString)
                   Next

                   If Not Join(aUsers.ToArray, ",") = Join(_UserID, ",") Then
                       Return False
                   End If

                   Return True

               Else

                   Return False

               End If
           End If


	End Function

   End Class

   Public Class ListviewColumn

	Private _width As Integer
	Private _position As Integer
	Private _field As String
	Private _dataType As String
	Private _align As Integer

       ''' <summary>
       ''' Any exception from the lookup is swallowed and Nothing is returned, so callers must
       ''' handle a Nothing descriptor.
       ''' </summary>
       Public Function GetFieldDescriptor() As DBFieldDescriptor
           Dim fieldDescriptor As DBFieldDescriptor = Nothing
           Try
               fieldDescriptor = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(Me._field, True)
           Catch ex As System.Exception
           End Try
           Return fieldDescriptor
       End Function

       Public Property Width() As Integer
		Get
			Return _width
		End Get
		Set(ByVal value As Integer)
			_width = value
		End Set
	End Property
	''' <summary>
	''' The comparisons in ListviewSettings rely on array order and never read this value.
	''' </summary>
	Public Property Position() As Integer
		Get
			Return _position
		End Get
		Set(ByVal value As Integer)
			_position = value
		End Set
	End Property

	Public Property Field() As String
		Get
			Return _field
		End Get
		Set(ByVal value As String)
			_field = value
		End Set
	End Property

End Class
