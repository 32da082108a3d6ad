' Stands in for Excel's automation object Name: a defined name and the range it refers to.
Namespace Excel
    Public Class Name
        Private ReadOnly Defined As IXLDefinedName

        Friend Sub New(ByVal defined As IXLDefinedName)
            Me.Defined = defined
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Defined.Name
            End Get
        End Property

        ''' <summary>The range it refers to; a name that refers to no range throws, as Excel does.</summary>
        Public ReadOnly Property RefersToRange As Range
            Get
                Dim first = Defined.Ranges.FirstOrDefault()
                If first Is Nothing Then Throw New InvalidOperationException("The name " & Name & " refers to no range.")
                Return New Range(first)
            End Get
        End Property
    End Class
End Namespace
