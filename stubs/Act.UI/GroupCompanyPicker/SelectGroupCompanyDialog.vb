' Stand-in for the host's Act.UI.GroupCompanyPicker.SelectGroupCompanyDialog: picks groups or companies
' of the database, checked in a list ("lstItems"); OK ("btnOK") keeps the checked ones.
Namespace Act.UI.GroupCompanyPicker
    Public Class SelectGroupCompanyDialog
        Inherits Form

        Private ReadOnly Framework As Act.Framework.ActFramework
        Private ReadOnly Kind As ViewType
        Private ReadOnly Items As New CheckedListBox With {.Name = "lstItems", .Dock = DockStyle.Fill, .CheckOnClick = True}
        Private Records As Act.Framework.MutableEntities.MutableEntity()

        Public Sub New(ByVal framework As Act.Framework.ActFramework, ByVal kind As ViewType)
            Me.Framework = framework : Me.Kind = kind
            Text = If(kind = ViewType.ViewGroups, "Select Groups", "Select Companies")
            ClientSize = New Size(300, 260)
            Dim ok As New Button With {.Name = "btnOK", .Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Controls.AddRange(New Control() {Items, ok})
            AcceptButton = ok
            If kind = ViewType.ViewGroups Then
                Dim all = framework.Groups.GetGroups(Nothing).ToArray()
                Records = all
                Items.Items.AddRange(all.Select(Function(g) g.Name).ToArray())
            Else
                Dim all = framework.Companies.GetCompanies(Nothing).ToArray()
                Records = all
                Items.Items.AddRange(all.Select(Function(c) c.Name).ToArray())
            End If
        End Sub

        Private Function Checked() As Guid()
            Return Items.CheckedIndices.Cast(Of Integer)().Select(Function(i) Records(i).ID).ToArray()
        End Function

        Private Sub Check(ByVal ids As IEnumerable(Of Guid))
            For i = 0 To Records.Length - 1
                Items.SetItemChecked(i, ids.Contains(Records(i).ID))
            Next
        End Sub

        Public Property SelectedGroups As Act.Framework.Groups.GroupList
            Get
                Return Framework.Groups.GetGroupsByID(Nothing, Checked())
            End Get
            Set(ByVal value As Act.Framework.Groups.GroupList)
                Check(value.Select(Function(g) g.ID))
            End Set
        End Property

        Public Property SelectedCompanies As Act.Framework.Companies.CompanyList
            Get
                Return Framework.Companies.GetCompaniesByID(Nothing, Checked())
            End Get
            Set(ByVal value As Act.Framework.Companies.CompanyList)
                Check(value.Select(Function(c) c.ID))
            End Set
        End Property
    End Class
End Namespace
