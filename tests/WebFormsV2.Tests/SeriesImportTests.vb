' 013's import of a form series' results: the second contact form's result, sent after the first's,
' becomes a contact related to the first one with the series' relation texts.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

<Collection("WebFormsV2")>
Public Class SeriesImportTests
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    ''' <summary>The rows of a table of the stand-in database.</summary>
    Private Shared Function Rows(ByVal table As String) As List(Of DataRow)
        ' Reaches the rows by reflection through two non-public instance fields: the framework's
        ' "Store", then that object's "Tables", cast to a DataSet. If a field is absent, GetField
        ' returns Nothing and the call on it throws. If the table name is unknown, Tables(table)
        ' returns Nothing and .Rows throws.
        Dim framework = Act.UI.ActApplication.Instance.ActFramework
        Dim store = GetType(Act.Framework.ActFramework).GetField("Store", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(framework)
        ' ToList copies which rows exist at this moment, so rows added to the table later don't
        ' show up in the caller's list.
        Return CType(store.GetType().GetField("Tables", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(store), DataSet).Tables(table).Rows.Cast(Of DataRow)().ToList()
    End Function

    <Fact>
    Public Sub ASeriesResultsImportedRelateTheTwoContacts()
        Dim user = Host.Account()
        ' Six hex characters of a new GUID mark this run's form and contact names, so the
        ' EndsWith(tag) filter below matches only what this test made.
        Dim tag = Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim fields = {WebFormsV2Host.Field("TBL_CONTACT.FIRSTNAME", "Contact | First Name"), WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Contact | Last Name")}
        Dim first = Host.NewForm(user, "Employer " & tag, fields)
        Dim second = Host.NewForm(user, "Employee " & tag, fields)
        ' Form1 is the series' first page and Form2 its second. Relation1to2 carries the two texts
        ' that the assertion expects in RELATIONSHIP ("Manager") and RELATIONSHIP_FROM
        ' ("Employee").
        Host.Client.AddFormSeries(user.CustomerID, user.APIKey, New FormSeries With {.Name = "Series " & tag, .APIKey = user.APIKey, .DatabaseName = first.DatabaseName,
            .Form1ID = first.ID, .Form2ID = second.ID, .Settings = New FormSeriesSettings With {.Relation1to2 = New ParentChildRelation With {.ParentChild = "Manager", .ChildParent = "Employee"}}})
        ' The series' second page is sent after the first, naming its result.
        Dim page = Host.Submit(first, "Ella", "Boss" & tag)
        ' Takes the text between id="result"> and the next "<" on the first form's answer page. If
        ' no such element exists, the group is empty and PR is posted empty.
        Dim parentResult = Text.RegularExpressions.Regex.Match(page, "id=""result"">([^<]+)<").Groups(1).Value
        ' f1 carries the last name: the assertion finds this contact by "Staff" & tag.
        Host.Post(second.ID & "&PR=" & parentResult, New KeyValuePair(Of String, String)("f0", "Sam"), New KeyValuePair(Of String, String)("f1", "Staff" & tag))
        Host.Import(first)
        ' ToDictionary throws on a duplicate last name. The tag keeps "Boss…" and "Staff…" unique
        ' to this run.
        Dim contacts = Act.UI.ActApplication.Instance.ActFramework.Contacts.GetContacts(Nothing).Where(Function(c) c.LastName.EndsWith(tag)).ToDictionary(Function(c) c.LastName, Function(c) c.ID.ToString())
        ' Single throws unless exactly one relation row has the first form's contact as RECORD2ID.
        Dim related = Rows("TBL_CONTACT_CONTACT").Single(Function(r) CStr(r("RECORD2ID")) = contacts("Boss" & tag))
        ' Worked case: Boss (first form) is RECORD2ID, Staff (second form) is RECORD1ID, and the
        ' texts are the series' Manager/Employee pair.
        Assert.Equal({contacts("Staff" & tag), "Manager", "Employee"}, {CStr(related("RECORD1ID")), CStr(related("RELATIONSHIP")), CStr(related("RELATIONSHIP_FROM"))})
    End Sub
End Class
