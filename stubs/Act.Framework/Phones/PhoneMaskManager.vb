' Stand-in for the host's phone manager (ActFramework.PhoneManager): the phone fields, countries
' (TBL_COUNTRY: NAME, CODE) and phone masks (TBL_PHONEMASK: COUNTRY, MASK, ISDEFAULT, ISACTIVE) of
' the stand-in database.
Namespace Act.Framework.Phones
    Public Class PhoneMaskManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Private Function Table(ByVal name As String, ParamArray columns As String()) As DataTable
            Dim t = Framework.Store.Table(name)
            If t Is Nothing Then
                t = Framework.Store.Tables.Tables.Add(name)
                t.Columns.Add("ID", GetType(Guid))
                t.PrimaryKey = {t.Columns("ID")}
            End If
            For Each c In columns
                If Not t.Columns.Contains(c) Then t.Columns.Add(c, GetType(String))
            Next
            Return t
        End Function

        Private Function Masks() As IEnumerable(Of DataRow)
            Return Table("TBL_PHONEMASK", "COUNTRY", "MASK", "ISDEFAULT", "ISACTIVE").Rows.Cast(Of DataRow)()
        End Function

        Private Shared Function Flag(ByVal row As DataRow, ByVal column As String) As Boolean
            Return row(column) IsNot DBNull.Value AndAlso Boolean.Parse(row(column).ToString())
        End Function

        ''' <summary>The phone field with this real name (TABLE.COLUMN); it throws when there is none.</summary>
        Public Function GetPhoneNumberFieldDescriptor(ByVal realName As String) As PhoneNumberFieldDescriptor
            Dim fd = Framework.Store.Fields.FirstOrDefault(Function(f) String.Equals(f.Name, realName, StringComparison.OrdinalIgnoreCase))
            If fd Is Nothing OrElse fd.DataType <> Database.FieldDataType.PhoneNumber Then Throw New ArgumentException("No phone field named " & realName & ".")
            Return New PhoneNumberFieldDescriptor(fd)
        End Function

        ''' <summary>The name of the country with this dialling code; Nothing when none.</summary>
        Public Function GetCountryFromCountryCode(ByVal code As Integer) As String
            Dim row = Table("TBL_COUNTRY", "NAME", "CODE").Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) r("CODE").ToString() = code.ToString())
            Return If(row Is Nothing, Nothing, row("NAME").ToString())
        End Function

        ''' <summary>The country's default mask; Nothing when it has none.</summary>
        Public Function GetDefaultMask(ByVal countryName As String, ByVal activeOnly As Boolean) As Mask
            Dim row = Masks().FirstOrDefault(Function(r) r("COUNTRY").ToString() = countryName AndAlso Flag(r, "ISDEFAULT") AndAlso (Not activeOnly OrElse Flag(r, "ISACTIVE")))
            Return If(row Is Nothing, Nothing, New Mask(row("MASK").ToString(), New Country(countryName)))
        End Function

        Public Function GetActiveMasks() As Mask()
            Return Masks().Where(Function(r) Flag(r, "ISACTIVE")).Select(Function(r) New Mask(r("MASK").ToString(), New Country(r("COUNTRY").ToString()))).ToArray()
        End Function

        Public Function AddCountry(ByVal name As String) As Country
            Dim t = Table("TBL_COUNTRY", "NAME", "CODE")
            Dim row = t.NewRow()
            row("ID") = Guid.NewGuid() : row("NAME") = name
            t.Rows.Add(row)
            Return New Country(name)
        End Function

        ''' <summary>Adds an active mask of the country ("%": a digit).</summary>
        Public Function AddMask(ByVal text As String, ByVal country As Country, ByVal isDefault As Boolean) As Mask
            Dim t = Table("TBL_PHONEMASK", "COUNTRY", "MASK", "ISDEFAULT", "ISACTIVE")
            Dim row = t.NewRow()
            row("ID") = Guid.NewGuid() : row("COUNTRY") = country.Name : row("MASK") = text
            row("ISDEFAULT") = isDefault.ToString() : row("ISACTIVE") = "true"
            t.Rows.Add(row)
            Return New Mask(text, country)
        End Function
    End Class
End Namespace
