' 124 Tabs: a tab control on the layouts, its tab editor in the layout designer, its trial and About.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports ActHost
Imports Fenmelix.Tabs.CustomComponent
Imports Records.Tests.RecordsHost

''' <summary>
''' Drives the tab control through a layout designer and the shared "Records" fixture. Selecting the
''' control on the design surface opens the tab editor, and the test then works that editor by
''' clicking its buttons by name. Afterwards the editor window is found by its type name. It is
''' closed in Finally blocks so a failed assertion does not leave it open for the next test. The
''' trial tests set the days used before making a control, then answer the windows that a
''' right-click or a click opens.
''' </summary>
<Collection("Records")>
Public Class TabsTests
    ''' <summary>
    ''' The fixture is shared by every test of the "Records" collection, so anything added to its
    ''' layouts must be taken out again.
    ''' </summary>
    Private ReadOnly Fixture As RecordsHost

    Public Sub New(ByVal fixture As RecordsHost)
        Me.Fixture = fixture
    End Sub

    ''' <summary>
    ''' Looks the editor window up among the open forms by its type name; Nothing when it is not
    ''' open, which the closing checks rely on.
    ''' </summary>
    Private Shared Function Nav() As Form
        Return Application.OpenForms.Cast(Of Form)().SingleOrDefault(Function(f) f.GetType().Name = "frmNav")
    End Function

    ''' <summary>
    ''' Selecting through the surface's ISelectionService reaches the designer as a user's selection
    ''' would, opening or closing the tab editor; the pump lets that happen before the caller looks.
    ''' </summary>
    Private Shared Sub [Select](ByVal designer As LayoutDesigner, ByVal component As Object)
        CType(designer.Surface.GetService(GetType(ISelectionService)), ISelectionService).SetSelectedComponents({component})
        Pump(100)
    End Sub

    ''' <summary>
    ''' Tab titles in page order, so assertions catch both renames and moves.
    ''' </summary>
    Private Shared Function Titles(ByVal t As TabControl) As String()
        Return t.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text).ToArray()
    End Function

    <Fact>
    Public Sub PlacedOnTheContactLayoutAndInTheDesignerWithAFirstPage()
        Assert.IsType(Of Tabs)(Fixture.LayoutControl(GetType(Tabs).FullName))
        Dim designer As New LayoutDesigner(GetType(Tabs))
        Dim t = CType(designer.Control, Tabs)
        Assert.Equal({"TabPage1"}, Titles(t))
        ' The designer hides the properties a layout tab control has no use for.
        Dim shown = TypeDescriptor.GetProperties(t)
        Assert.Null(shown("ImageList"))
        Assert.Null(shown("ShowToolTips"))
        Assert.NotNull(shown("Alignment"))
    End Sub

    <Fact>
    Public Sub SelectedInTheDesignerItsEditorAddsRenamesMovesSortsAndRemovesTabs()
        Dim designer As New LayoutDesigner(GetType(Tabs))
        designer.Show("Contact Layout")
        Try
            Dim t = CType(designer.Control, Tabs)
            [Select](designer, t)
            Dim f = Nav()
            Assert.NotNull(f)
            Assert.True(MyControlDesigner.bAlreadyOpen)
            ' The first Add and the name typed afterwards give the second tab, "Notes"; the second
            ' Add appends a third under the default title "New Tab".
            Find(Of Button)(f, "btnAdd").PerformClick()
            Find(Of TextBox)(f, "txtName").Text = "Notes"
            Find(Of Button)(f, "btnAdd").PerformClick()
            Assert.Equal({"TabPage1", "Notes", "New Tab"}, Titles(t))
            ' Next wraps from the last tab to the first, Previous from the first to the last.
            Find(Of Button)(f, "Button1").PerformClick()
            Assert.Equal(0, t.SelectedIndex)
            Find(Of Button)(f, "Button2").PerformClick()
            Assert.Equal(2, t.SelectedIndex)
            Find(Of Button)(f, "Button3").PerformClick()
            Assert.Equal("TabPage1", Find(Of TextBox)(f, "txtName").Text)
            ' Sort: the first tab moved down, saved.
            Answer(Sub() Find(Of Button)(f, "btnSort").PerformClick(),
                   Sub(s)
                       Find(Of Button)(s, "btnDown").PerformClick()
                       Find(Of Button)(s, "btnSave").PerformClick()
                   End Sub)
            Assert.Equal({"Notes", "TabPage1", "New Tab"}, Titles(t))
            ' Remove asks first; the tab selected goes.
            t.SelectedIndex = 2
            Answer(Sub() Find(Of Button)(f, "btnRemove").PerformClick(), Sub(m) m.DialogResult = DialogResult.Yes)
            Assert.Equal({"Notes", "TabPage1"}, Titles(t))
            Assert.Equal({"Notes", "TabPage1"}, Find(Of ComboBox)(f, "ComboBox1").Items.Cast(Of String)().ToArray())
            ' The name box shows the tab now selected, not the placeholder's "New Tab".
            Assert.Equal(t.SelectedTab.Text, Find(Of TextBox)(f, "txtName").Text)
            ' Saved, the layout holds the tabs as edited.
            Dim saved = CType(designer.SaveTo(Fixture.App.DetailViews("Contact")), TabControl)
            Assert.Equal({"Notes", "TabPage1"}, Titles(saved))
            saved.Parent.Controls.Remove(saved) : saved.Dispose()
            ' Another component selected: the editor closes.
            [Select](designer, designer.Host.RootComponent)
            Pump(1300)
            Assert.Null(Nav())
            Assert.False(MyControlDesigner.bAlreadyOpen)
        Finally
            Nav()?.Close()
            designer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheLastTabIsNeverRemoved()
        ' A new designer starts with the single TabPage1, so Remove here targets the last tab;
        ' even answered Yes, it stays.
        Dim designer As New LayoutDesigner(GetType(Tabs))
        designer.Show()
        Try
            [Select](designer, designer.Control)
            Answer(Sub() Find(Of Button)(Nav(), "btnRemove").PerformClick(), Sub(m) m.DialogResult = DialogResult.Yes)
            Assert.Equal({"TabPage1"}, Titles(CType(designer.Control, TabControl)))
        Finally
            Nav()?.Close()
            designer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RightClickOffersTheManualAndAboutWithTheTrialDaysLeft()
        ' Five days used gives "16 days left" below, so the trial runs 21 days: the next test's 21
        ' still passes, 22 does not.
        SetTrialDays("GLP", 5)
        Using t As New Tabs()
            Dim field = GetType(Tabs).GetField("_ContextMenu1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' The menu runs its own loop while shown: another thread closes it.
            Using closer As New Threading.Timer(Sub()
                                                    Dim shown = CType(field.GetValue(t), ContextMenu)
                                                    If shown Is Nothing Then Return
                                                    Dim tracker = GetType(Menu).GetProperty("Tracker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(shown)
                                                    tracker.GetType().GetMethod("Deactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(tracker, Nothing)
                                                End Sub, Nothing, 300, 300)
                ' A right click at 5,5 opens the context menu; the call returns only once the
                ' timer has closed it.
                Raise(t, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
            End Using
            Dim menu = CType(field.GetValue(t), ContextMenu)
            Assert.Equal({"User's manual", "-", "About..."}, menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
            Dim about As String = Nothing
            Dim seen = Answer(Sub() menu.MenuItems(2).PerformClick(),
                              Sub(f)
                                  about = Find(Of Label)(f, "lblVersion").Text
                                  f.Close()
                              End Sub)
            Assert.Equal({"FormAboutReg|Registration Advanced Layout Tools General Pack"}, seen)
            Assert.Equal("Version: 5.5.1 - trial: 16 days left", about)
        End Using
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverAClickSaysSoOpensRegistrationAndGoesBackToTheFirstTab()
        ' 21 days used is still inside the trial and 22 is past it; each runs on a fresh control.
        For Each used In {21, 22}
            SetTrialDays("GLP", used)
            Using t As New Tabs()
                ' Two pages with the second selected, so a return to the first tab shows in
                ' SelectedIndex.
                t.TabPages.Add("One") : t.TabPages.Add("Two")
                t.SelectedIndex = 1
                Dim seen = Answer(Sub() Raise(t, "OnClick", EventArgs.Empty), Sub(f) f.Close())
                If used = 21 Then
                    Assert.Empty(seen)
                    Assert.Equal(1, t.SelectedIndex)
                Else
                    ' The expiry message (titled with the add-on), then the registration window.
                    Assert.Equal({"Advanced Layout Tools General Pack", "Registration Advanced Layout Tools General Pack"}, seen.Select(Function(s) s.Split("|"c)(1)).ToArray())
                    ' After expiry the click also makes the first tab the selected one again.
                    Assert.Equal(0, t.SelectedIndex)
                End If
            End Using
        Next
    End Sub
End Class
