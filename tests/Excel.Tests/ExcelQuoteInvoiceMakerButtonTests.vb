' 043 the Excel Quote-Invoice Maker button: its designer verb "Select AutoNumber..." picks a scheme of
' Autonumbers.ini in the template folder, and a click hands the template to the Excel Quote-Invoice
' Maker plug-in loaded from the Plugins folder.
Imports ActHost

''' <summary>
''' In the "Excel" collection, so these tests share the one ExcelHost launch and xUnit runs them one
''' at a time against it.
''' </summary>
<Collection("Excel")>
Public Class ExcelQuoteInvoiceMakerButtonTests
    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As ExcelHost)
        Fixture = launched.Host
        ' Each test starts on the Contact detail view, because the button and the designer are
        ' both taken from that view's layout.
        Fixture.App.ShowDetailView("Contact")
    End Sub

    Private ReadOnly Property Button As Control
        Get
            Return Fixture.LayoutControl("Fenmelix.ExcelQuoteInvoiceMaker.Button.Component.ExcelQuoteInvoiceMakerButton")
        End Get
    End Property

    <Fact>
    Public Sub TheAutoNumberVerbOffersEverySchemeAndKeepsThePickOrNone()
        ' Two schemes in file order, Quote then Invoice; the chooser lists them after its " None"
        ' entry.
        ExcelHost.WriteAutonumbers(Button.GetType(), "[Quote]" & vbLf & "Syntax=Q-[#]" & vbLf & "[Invoice]" & vbLf & "Next=7" & vbLf)
        Dim d As New LayoutDesigner(Button.GetType(), Fixture.App.DetailViews("Contact"))
        Try
            CObj(d.Control).AutoNumber = "Invoice"
            Dim listed As New List(Of String)
            Assert.Equal({"frmSelect"}, Answering(Sub() d.RunVerb("Select AutoNumber..."), New Dictionary(Of String, Action(Of Form)) From {{"frmSelect", ExcelHost.PickScheme(listed, "Quote")}}))
            Assert.Equal({" None", "Quote", "Invoice", "shown: Invoice"}, listed)
            Assert.Equal("Quote", CObj(d.Control).AutoNumber)
            ' PickScheme selects the combo entry at the pick's index in this list, so the list
            ' must hold only this run's items.
            listed.Clear()
            Answering(Sub() d.RunVerb("Select AutoNumber..."), New Dictionary(Of String, Action(Of Form)) From {{"frmSelect", ExcelHost.PickScheme(listed, " None")}})
            Assert.Equal("", CObj(d.Control).AutoNumber)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AClickWithoutThePlugInOrInTheDesignerDoesNothingAndAPlugInWithoutTheButtonIsSaid()
        Assert.Empty(ExcelHost.ClickWithPlugIn(Button, Nothing))
        ' The button's own assembly, copied in under the plug-in's file name, holds no plug-in, so
        ' the click only reports that in a message box.
        Assert.Equal({"MessageBoxForm|Unable to create an instance of the button!"}, ExcelHost.ClickWithPlugIn(Button, "Fenmelix.ExcelQuoteInvoiceMaker.DLL"))
        ' In the layout designer a click runs nothing.
        Dim d As New LayoutDesigner(Button.GetType(), Fixture.App.DetailViews("Contact"))
        Try
            ' With the same assembly in place, the designer's button opens no window at all.
            Assert.Empty(ExcelHost.ClickWithPlugIn(d.Control, "Fenmelix.ExcelQuoteInvoiceMaker.DLL"))
        Finally
            d.Surface.Dispose()
        End Try
    End Sub
End Class
