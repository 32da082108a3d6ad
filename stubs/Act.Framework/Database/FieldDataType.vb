' Stand-in for the host's Act.Framework.Database.FieldDataType: the data types of fields. Field
' pickers keep one show flag per type and index it by these values (YesNo = 0 ... PhoneNumber = 17);
' String, the type of custom-table text fields, comes after them.
Namespace Act.Framework.Database
    Public Enum FieldDataType
        YesNo
        Character
        InitialCaps
        Lowercase
        Uppercase
        Memo
        URL
        Number
        Currency
        [Decimal]
        DateOnly
        TimeOnly
        DateTime
        AnnualDate
        Picture
        Calculated
        EmailAddress
        PhoneNumber
        [String]
        ''' <summary>A type none of the above names; no field descriptor is of it.</summary>
        Unknown = -1
        ''' <summary>The time-only type under the name some versions give it.</summary>
        Time = TimeOnly
        ''' <summary>The yes/no and month-and-year types under the names some versions give them.</summary>
        [Boolean] = YesNo
        MonthYear = DateOnly
        ''' <summary>The types under the names earlier versions give them: text fields by length, numbers
        ''' with or without a sign, dates.</summary>
        VeryShortAlphaNumeric = Character
        ShortAlphaNumeric = Character
        MediumAlphaNumeric = Character
        LongAlphaNumeric = Character
        HugeAlphaNumeric = Memo
        DecimalSigned = [Decimal]
        DecimalUnsigned = Number
        [Date] = DateOnly
        Text = Character
        MemoText = Memo
        Logical = YesNo
        [Double] = [Decimal]
        [Integer] = Number
        Numeric = Number
        ''' <summary>The picture type under the name later versions give it.</summary>
        Image = Picture
        ImageData = Picture
        ''' <summary>The number kinds under the names later versions give them.</summary>
        Catalog = Number
        BigInteger = Number
        Percentage = [Decimal]
        Rate = [Decimal]
        Duration = Number
        ''' <summary>The phone and annual-event types under the names some versions give them.</summary>
        Phone = PhoneNumber
        ''' <summary>A whole number under the name custom-table fields give it.</summary>
        Number32 = Number
        AnnualEvent = AnnualDate
        ''' <summary>The names some versions give a one-line number field and a check box.</summary>
        SingleLine1000 = Number
        CheckBox = YesNo
        ' The names the web-forms add-on gives the host's storage types.
        UtcDateTime = DateTime
        UtcDate = DateOnly
        MemoString = Memo
        ExtendedString = Memo
        Binary = Picture
        SymbolicString = Character
        RichString = Memo
        Float = [Decimal]
        SmallInt = Number
        BLOB = Picture
        ''' <summary>The country and state kinds the web-forms add-on offers values for; types of their
        ''' own (after String), no field descriptor of the stand-in is of them.</summary>
        Country = [String] + 1
        CountryState = [String] + 2
        ''' <summary>The date-and-time type under the name some versions give it (its own value, so that
        ''' DateTime shows as DateTime; a field of it holds dates as DateTime's does).</summary>
        DateAndTime = [String] + 3
        ''' <summary>The host's storage types, which the web-forms add-on (second generation) names: types of
        ''' their own, as DateAndTime is, so that the types above keep their names.</summary>
        CharacterFixed = [String] + 4
        CharacterVariable = [String] + 5
        CharacterDate = [String] + 6
        UnicodeString = [String] + 7
        StringList = [String] + 8
        Hyperlink = [String] + 9
        Comment = [String] + 10
        Notes = [String] + 11
        Picklist = [String] + 12
        iSHMapPlace = [String] + 13
        Lookup_Integer = [String] + 14
        File = [String] + 15
        DateTimeField = [String] + 16
        UTCDateTimeField = [String] + 17
        Date_To_Second_Field = [String] + 18
        SmallInteger = [String] + 19
        Real = [String] + 20
        Money = [String] + 21
        Number_Integer = [String] + 22
        Number_Float = [String] + 23
        Number_Decimal = [String] + 24
        Guid = [String] + 25
    End Enum
End Namespace
