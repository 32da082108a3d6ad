' 103 the Adv Excel Templates button: its AutoNumber editor offers the schemes of Autonumbers.ini in
' the template folder that are meant for the layout's table (by their prefix), and a click hands the
' template to the Advanced Excel Templates plug-in loaded from the Plugins folder.
Imports System.ComponentModel
Imports ActHost

''' <summary>
''' Tests in this collection run one at a time and share the Excel host, including the
''' Autonumbers.ini each test writes.
''' </summary>
<Collection("Excel")>
Public Class AdvancedExcelTemplatesButtonTests
    Private ReadOnly Fixture As HostFixture

    ''' <summary>
    ''' The ExcelHost fixture carries the shared HostFixture. Each test starts on the contact detail
    ''' view, the layout whose table selects the schemes.
    ''' </summary>
    Public Sub New(ByVal launched As ExcelHost)
        Fixture = launched.Host
        Fixture.App.ShowDetailView("Contact")
    End Sub

    Private ReadOnly Property Button As Control
        Get
            ' The button's type, found here by full name, is used to place new instances and to
            ' decide where Autonumbers.ini is written.
            Return Fixture.LayoutControl("Fenmelix.AdvancedExcelTemplates.Button.Component.AdvExcelTemplatesButton")
        End Get
    End Property

    ''' <summary>
    ''' A minimal context for UITypeEditor.EditValue. Instance hands the editor the button so it can
    ''' tell which layout it sits on. Container and PropertyDescriptor are Nothing and GetService
    ''' offers no services. OnComponentChanging returns True so the edit may go ahead.
    ''' </summary>
    Private Class Editing
        Implements ITypeDescriptorContext
        Private ReadOnly Button As Object
        Public Sub New(ByVal button As Object)
            Me.Button = button
        End Sub
        Public ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
        Public ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
            Get
                Return Button
            End Get
        End Property
        Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
        Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
        End Sub
        Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
            Return True
        End Function
        Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            Return Nothing
        End Function
    End Class

    <Fact>
    Public Sub OnAContactLayoutTheAutoNumberEditorOffersTheContactSchemesAndReturnsThePick()
        ' Of these four sections, the asserted list shows only B_Quote and BG_Both offered on the
        ' contact layout, listed without their prefixes. C_Invoice and the unprefixed Plain are
        ' left out.
        ExcelHost.WriteAutonumbers(Button.GetType(), "[B_Quote]" & vbLf & "Syntax=Q-[#]" & vbLf & "[C_Invoice]" & vbLf & "[BG_Both]" & vbLf & "[Plain]" & vbLf)
        ' Placed on the contact layout in the designer.
        Dim d As New LayoutDesigner(Fixture.App.DetailViews("Contact"))
        ' CreateComponent sites the new button on the contact layout's designer host, so the
        ' editor sees it as placed on that layout.
        Dim placed = CType(d.Host.CreateComponent(Button.GetType()), Control)
        Try
            Dim editor = CType(TypeDescriptor.GetProperties(placed)("AutoNumber").GetEditor(GetType(Drawing.Design.UITypeEditor)), Drawing.Design.UITypeEditor)
            Dim listed As New List(Of String)
            Dim value As Object = Nothing
            ' The current value is "Both". PickScheme records each listed item and the shown
            ' selection, then picks "Quote". The list starts with " None", and "shown: Both" means
            ' the current value was preselected.
            Assert.Equal({"frmSelect"}, Answering(Sub() value = editor.EditValue(New Editing(placed), Nothing, "Both"), New Dictionary(Of String, Action(Of Form)) From {{"frmSelect", ExcelHost.PickScheme(listed, "Quote")}}))
            Assert.Equal({" None", "Quote", "Both", "shown: Both"}, listed)
            Assert.Equal("Quote", value)
            listed.Clear()
            ' An unknown current value makes the window preselect " None". Picking " None" returns
            ' an empty string, not the item's text.
            Answering(Sub() value = editor.EditValue(New Editing(placed), Nothing, "Unknown"), New Dictionary(Of String, Action(Of Form)) From {{"frmSelect", ExcelHost.PickScheme(listed, " None")}})
            Assert.Equal("shown:  None", listed.Last())
            Assert.Equal("", value)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ItsDesignerVerbPicksTheAutoNumber()
        ExcelHost.WriteAutonumbers(Button.GetType(), "[B_Quote]" & vbLf & "Syntax=Q-[#]" & vbLf)
        Dim d As New LayoutDesigner(Button.GetType(), Fixture.App.DetailViews("Contact"))
        Try
            Dim listed As New List(Of String)
            ' The verb is found by its text, and RunVerb must report True. The scheme window is
            ' answered as in the editor test.
            Assert.Equal({"frmSelect"}, Answering(Sub() Assert.True(d.RunVerb("Select AutoNumber...")), New Dictionary(Of String, Action(Of Form)) From {{"frmSelect", ExcelHost.PickScheme(listed, "Quote")}}))
            ' AutoNumber is read late-bound from the designer's own instance of the button.
            Assert.Equal("Quote", CObj(d.Control).AutoNumber)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AClickWithoutThePlugInDoesNothingAndAPlugInWithoutTheButtonIsSaid()
        ' With no plug-in DLL the click opens no window at all. With a DLL that lacks the button
        ' type, a message box says so.
        Assert.Empty(ExcelHost.ClickWithPlugIn(Button, Nothing))
        Assert.Equal({"MessageBoxForm|Unable to create an instance of the button!"}, ExcelHost.ClickWithPlugIn(Button, "Fenmelix.AdvancedExcelTemplates.DLL"))
    End Sub
End Class
