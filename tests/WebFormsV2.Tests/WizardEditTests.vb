' 013's form wizard editing a form from the main window: the fields' saved settings (layout, read-only,
' year span, second e-mail label) are loaded into the wizard and saved again with the form.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

<Collection("WebFormsV2")>
Public Class WizardEditTests
    Private ReadOnly Host As WebFormsV2Host

    ''' <summary>
    ''' xUnit passes in the collection's single host, so every test in the collection shares one
    ''' server and one running launcher.
    ''' </summary>
    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    <Fact>
    Public Sub EditingAFormFromTheMainWindowKeepsItsFieldsSettings()
        ' Account clears the add-on's saved IDs and logs in a fresh trial account, so GetV2Forms
        ' below returns only this test's form.
        Dim user = Host.Account()
        Dim lastName = WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Contact | Last Name")
        ' Each setting gets a value other than its default, so a setting lost between the wizard's
        ' load and its save shows up as a changed value.
        lastName.LayoutData = New FieldLayoutData With {.ColumnSpan = 12, .ForceNewRow = True} : lastName.Disabled = True
        Dim birth = WebFormsV2Host.Field("TBL_CONTACT.BIRTH_DATE", "Contact | Birth Date", TypeOfField.Date)
        birth.YearSpan = New YearSpan With {.StartYear = 1950, .EndYear = 2000}
        Dim email = WebFormsV2Host.Field("TBL_CONTACT.EMAIL", "Contact | E-mail", TypeOfField.Email)
        email.EmailSecondLabel = "Confirm your e-mail"
        ' The form is created directly on the service, and the wizard only edits it.
        Host.NewForm(user, "Settings V2", {lastName, birth, email})
        Host.Main(Sub(f)
                      WebFormsV2Host.SelectForm(f, "Settings V2")
                      WebFormsV2Host.Menu(f, "mnuEditFormBasicDetails")
                      WebFormsV2Host.Reloaded(f)
                  End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddEditFormBasicDetails", Function(f)
                                               ' Next is clicked twice to reach the last step, and
                                               ' Save and Close then saves the form; returning True
                                               ' marks the window as answered, as Main's own
                                               ' handler does once its steps have run.
                                               For Each b In {"btnNext", "btnNext", "btnSaveClose"}
                                                   WebFormsV2Host.Find(Of Button)(f, b).PerformClick()
                                               Next
                                               Return True
                                           End Function}})
        ' Single throws if the account holds more than one form, so the wizard must update this
        ' form rather than add a second one.
        Dim saved = Host.Client.GetV2Forms(user.APIKey, CStr(WebFormsV2Host.Member("Plugin", "CoreDatabaseName"))).Single().FieldDetailsAndSchemas
        Assert.Equal({"TBL_CONTACT.LASTNAME", "TBL_CONTACT.BIRTH_DATE", "TBL_CONTACT.EMAIL"}, saved.Select(Function(x) x.RealName))
        ' The values are compared as strings so that one array can hold an integer and two
        ' booleans.
        Assert.Equal({"12", "True", "True"}, {saved(0).LayoutData.ColumnSpan.ToString(), saved(0).LayoutData.ForceNewRow.ToString(), saved(0).Disabled.ToString()})
        Assert.Equal({1950, 2000}, {saved(1).YearSpan.StartYear, saved(1).YearSpan.EndYear})
        Assert.Equal("Confirm your e-mail", saved(2).EmailSecondLabel)
    End Sub
End Class
