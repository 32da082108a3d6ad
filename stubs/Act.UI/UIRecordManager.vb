' Part of the stand-in for the host's Act.UI: the common base of the main window's record UI
' managers (UIContactManager, UICompanyManager, UIGroupManager, UIOpportunityManager), which show
' the list or detail view of their record type.
Namespace Act.UI
    Public MustInherit Class UIRecordManager
        Protected ReadOnly App As ActApplication
        Private ReadOnly RecordType As String

        Friend Sub New(ByVal app As ActApplication, ByVal recordType As String)
            Me.App = app : Me.RecordType = recordType
        End Sub

        Public Sub ShowListView()
            App.ShowListView(RecordType)
        End Sub

        Public Sub ShowDetailView()
            App.ShowDetailView(RecordType)
        End Sub

        ''' <summary>Puts the focus in the field control of a column on the detail view's layout.</summary>
        Protected Sub SelectColumn(ByVal tableName As String, ByVal columnName As String)
            For Each c As Control In App.DetailViews(RecordType).PanelDetail.Controls
                Dim fd = TryCast(c.GetType().GetProperty("FieldDescriptor")?.GetValue(c), Act.Framework.ComponentModel.DBFieldDescriptor)
                If fd Is Nothing OrElse fd.TableName <> tableName OrElse fd.ColumnName <> columnName Then Continue For
                If TypeOf c Is PickList.LayoutPickListControl Then CType(c, PickList.LayoutPickListControl).Textbox.Focus() Else c.Focus()
                Return
            Next
        End Sub
    End Class
End Namespace
