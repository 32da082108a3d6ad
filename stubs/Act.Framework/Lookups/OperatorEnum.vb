' Stand-in for the host's Act.Framework.Lookups.OperatorEnum: the comparison of a lookup condition
' or of a colouring rule (073 offers these by number, by the kind of the column's values).
Namespace Act.Framework.Lookups
    Public Enum OperatorEnum
        contains = 0
        endsWith = 1
        startsWith = 2
        equalsTo = 3
        notEqualsTo = 4
        greaterThan = 5
        greaterThanOrEqualTo = 6
        lessThan = 7
        lessThanOrEqualTo = 8
        ' The two bounds of a date range: "between" the first and "and less than" the second.
        between = 9
        onOrAfterDate = 10
        onOrBeforeDate = 11
        inLastXDays = 12
        inNextXDays = 13
        doesNotContains = 14
        andLessThan = 15
        andGreaterThan = 16
        monthIs = 17
        dayIs = 18
        yearIs = 19
        alphaBetween = 20
        alphaNotBetween = 21
        EqualTo = 22
        ContainedInList = 23
        ' The names a saved query's conditions give the comparisons (their own values).
        IsEqualTo = 200
        IsNotEqualTo = 201
        IsGreaterThan = 202
        IsLessThan = 203
        IsGreaterOrEqualTo = 204
        IsLessOrEqualTo = 205
        BeginsWith = 206
        DoesNotContain = 207
        IsFilled = 208
        IsEmpty = 209
        IsNotPopulated = 210
        IsTrue = 211
        IsFalse = 212
        IsSubsetOf = 213
        IsImmediatesSubsetOf = 214
        IsNotSubsetOf = 215
        IsSetTo = 216
        IsIDOf = 217
        IsNotIDOf = 218
        IsFurtherXDaysBefore = 219
        IsLessThanStaticDateTime = 220
        Month = 221
        Year = 222
        LastYears = 223
        LastWeeks = 224
        ' Has a value / has none.
        srHasPattern = 100
        srHasNoPattern = 101
        ' The names 073's value comparison gives the comparisons.
        Greater = greaterThan
        GreaterEqual = greaterThanOrEqualTo
        Less = lessThan
        LessEqual = lessThanOrEqualTo
        Equal = equalsTo
        NotEqual = notEqualsTo
        ' The names the web-forms add-on gives empty, and the MailChimp add-on equality and inequality.
        IsNull = 225
        IsEqual = equalsTo
        [Equals] = equalsTo
        [IsNot] = notEqualsTo
    End Enum
End Namespace
