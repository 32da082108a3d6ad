' Test helpers: the one launcher that every test class of the project shares, started on the query
' files and the Queries menu's bookmarks written before the logon; runs of a command that shows a
' modal window, acted on from a timer of the UI thread as a user would.
Imports System.Xml.Serialization
Imports Fenmelix.InteractiveAdvancedQueries

<CollectionDefinition("Queries")>
Public Class QueriesCollection
    Implements ICollectionFixture(Of QueriesHost)
End Class

''' <summary>The launcher, 030's trial window answered with Try.</summary>
Public Class QueriesHost
    Inherits HostFixture

    Public Shared ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "iaq-tests")
    Private Shared ReadOnly Trials As New Timer With {.Interval = 50}

    ''' <summary>The queries (contacts titled ...Manager..., companies of the Services industry, contacts
    ''' of the title asked for) and the menu's bookmarks, one of them of a missing file.</summary>
    Shared Sub New()
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
        IO.Directory.CreateDirectory(Folder)
        Query("Managers.QRI", Item("TBL_CONTACT", "JOBTITLE", "contains", "Manager"))
        Query("Services.CRI", Item("TBL_COMPANY", "INDUSTRY", "IsEqualTo", "Services"))
        Query("AskTitle.QRI", Item("TBL_CONTACT", "JOBTITLE", "IsEqualTo", Nothing))
        Dim data = Fenmelix.InteractiveAdvancedQueries.Plugin.ThisAddon.DataFolder
        If IO.Directory.Exists(data) Then IO.Directory.Delete(data, True)
        Standard().Save()
        AddHandler Trials.Tick, Sub()
                                    For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "FormTrial" AndAlso x.Visible).ToList()
                                        CType(f.Controls.Find("btnTry", True).Single(), Button).PerformClick()
                                    Next
                                End Sub
        Trials.Start()
    End Sub

    ''' <summary>The menu's bookmarks as the tests start them.</summary>
    Public Shared Function Standard() As BookmarkList
        Dim list As New BookmarkList
        For Each n In {"Managers.QRI", "Services.CRI", "Missing.QRI", "AskTitle.QRI"}
            list.Add(New Bookmark With {.DisplayName = IO.Path.GetFileNameWithoutExtension(n), .File = IO.Path.Combine(Folder, n)})
        Next
        Return list
    End Function

    ''' <summary>A criterion of a query file; a value of Nothing is asked when the query runs (the
    ''' index-th asked).</summary>
    Public Shared Function Item(ByVal table As String, ByVal column As String, ByVal op As String, ByVal value As String, Optional ByVal logical As String = "And", Optional ByVal open As Byte = 0, Optional ByVal close As Byte = 0, Optional ByVal index As Integer = 0) As CriteriaItem
        Return New CriteriaItem With {.TableName = table, .ColumnName = column, .Operator = op, .LogicalOperator = logical, .LeftParentheses = open, .RightParentheses = close,
            .Values = New List(Of Value) From {New Value With {.Type = If(value Is Nothing, "PromptForValue", "string"), .DataItem = If(value, CStr(index))}}}
    End Function

    ''' <summary>Writes a query file of the criteria in the tests' folder and returns its path.</summary>
    Public Shared Function Query(ByVal name As String, ParamArray items As CriteriaItem()) As String
        Dim path = IO.Path.Combine(Folder, name)
        Using s = IO.File.Create(path)
            Call New XmlSerializer(GetType(ExpoQuery)).Serialize(s, New ExpoQuery With {.Lookups = New List(Of LookUp) From {New LookUp With {.Criteria = items.ToList()}}})
        End Using
        Return path
    End Function
End Class

Public Module Dialogs
    ''' <summary>Runs the command, and the action on the window of that type name once shown; the
    ''' action closes it (or it is closed after).</summary>
    Public Sub Run(ByVal formType As String, ByVal act As Action(Of Form), ByVal command As Action)
        Dim failure As Exception = Nothing
        Dim done = False
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = formType AndAlso x.Visible)
                                       If f Is Nothing OrElse done Then Return
                                       done = True
                                       Try
                                           act(f)
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                       If f.Visible Then f.Close()
                                   End Sub
            timer.Start()
            command()
        End Using
        If failure IsNot Nothing Then Throw New Exception("In " & formType, failure)
        Assert.True(done, formType & " was not shown")
    End Sub

    ''' <summary>A control of the window by name, at any depth.</summary>
    Public Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>A field of a window (its controls the designer declares), by name.</summary>
    Public Function Field(Of T)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.GetType().GetField("_" & name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), T)
    End Function

    ''' <summary>The text of a message box of Mono's (MessageBoxForm).</summary>
    Public Function MessageText(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>Runs a command that asks for a file, and answers the file dialog (Mono's window: its
    ''' file name box, then Open or Save) with the path.</summary>
    Public Sub ChooseFile(ByVal path As String, ByVal command As Action)
        Run("DialogForm", Sub(d)
                              Dim all As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(all(x)))
                              all(d).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso Not TypeOf c.Parent Is ToolBar).Text = path
                              all(d).OfType(Of Button)().First(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                          End Sub, command)
    End Sub
End Module
