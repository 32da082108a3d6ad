' Sorts ListView rows by the text of one column. Cells are compared numerically when both parse as
' decimals and as strings otherwise, and the result is negated for descending order. A ListView's
' ListViewItemSorter must hold an instance, which ChangeSort then updates on each column click
' before it re-sorts.
Imports System.Windows.Forms
Namespace ACTExpo.ListViewSorter
Public Class ItemComparer
   Implements IComparer

      Private _col As Integer
      Private _order As SortOrder

      Public Sub New()
         _col = 0
         _order = SortOrder.Ascending
      End Sub

      Public Sub New(ByVal column As Integer)
         _col = column
         _order = SortOrder.Ascending
      End Sub

      Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
         _col = column
         _order = order
      End Sub

      Public Property Colum() As Integer
         Get
            Return _col
         End Get
         Set(ByVal value As Integer)
            _col = value
         End Set
      End Property

      Public Property SortOrder() As SortOrder
         Get
            Return _order
         End Get
         Set(ByVal value As SortOrder)
            _order = value
         End Set
      End Property

      ''' <summary>
      ''' Nothing sorts before any item. A row with fewer sub-items than _col throws on
      ''' SubItems(_col), which is caught and treated as Nothing, so short rows sort first.
      ''' Descending order negates every case, including these.
      ''' </summary>
      Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
         Dim lvw1, lvw2 As ListViewItem
         lvw1 = CType(x, ListViewItem)
         lvw2 = CType(y, ListViewItem)
         Dim result As Integer = -1

         If lvw1 Is Nothing AndAlso lvw2 Is Nothing Then
            result = 0
         ElseIf lvw1 Is Nothing Then
            result = -1
         ElseIf lvw2 Is Nothing Then
            result = 1
         Else
            Dim tmp1, tmp2 As ListViewItem.ListViewSubItem
            tmp1 = Nothing
            tmp2 = Nothing

            Try
               tmp1 = lvw1.SubItems(_col)
            Catch ex As Exception

            End Try

            Try
               tmp2 = lvw2.SubItems(_col)
            Catch ex As Exception

            End Try

            ' Both values are typed ListViewSubItem here, so this call resolves to the private
            ' overload rather than recursing.
            result = Compare(tmp1, tmp2)
         End If

         If _order = SortOrder.Ascending Then
            Return result
         Else
            Return -result
         End If
      End Function

      Private Function Compare(ByVal x As ListViewItem.ListViewSubItem, ByVal y As ListViewItem.ListViewSubItem) As Integer


         Dim result As Integer = -1
         Try
            If x Is Nothing AndAlso y Is Nothing Then
               result = 0
            ElseIf x Is Nothing Then
               result = -1
            ElseIf y Is Nothing Then
               result = 1
            Else
               ' return numeric string value in comparison
               Dim c, d As Decimal
               ' When both cells hold "10" and "9", the decimal comparison puts 9 first, whereas
               ' String.Compare would put "10" first. A pair such as "10" and "abc" falls through
               ' to String.Compare, which is culture-sensitive.
               If IsNumeric(x.Text) AndAlso IsNumeric(y.Text) AndAlso Decimal.TryParse(x.Text, c) AndAlso Decimal.TryParse(y.Text, d) Then
                  result = Decimal.Compare(c, d)
               Else
                  Dim a, b As String
                  a = x.Text
                  b = y.Text
                  result = String.Compare(a, b)
               End If
            End If
         Catch ex As Exception

         End Try

         Return result
      End Function

    ''' <summary>
    ''' ListViewItemSorter must already be an ItemComparer, or the cast or cmp.Colum throws.
    ''' Clicking the same column toggles the direction, so clicking column 2 twice gives ascending
    ''' and then descending. Clicking a new column always starts ascending. Errors raised by Sort
    ''' are ignored.
    ''' </summary>
    Public Shared Sub ChangeSort(ByVal lvw As ListView, ByVal ColIndex As Integer)
        Dim cmp As ItemComparer = CType(lvw.ListViewItemSorter, ItemComparer)
        If ColIndex = cmp.Colum Then
            If cmp.SortOrder = SortOrder.Ascending Then
                cmp.SortOrder = SortOrder.Descending
            Else
                cmp.SortOrder = SortOrder.Ascending
            End If
        Else
            cmp.SortOrder = SortOrder.Ascending
        End If

        cmp.Colum = ColIndex
        Try
            lvw.Sort()
        Catch ex As Exception

        End Try

    End Sub
End Class
End Namespace
