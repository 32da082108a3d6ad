' Opens a company record in the host application from a comma-separated list of company IDs passed
' to the constructor. On load the form starts a one-second timer, and each tick parses the IDs
' into GUIDs, looks the companies up and shows the first match.
Imports Act.Framework.Companies
Imports Act.Shared.Collections

Partial Public Class Form1

    Public Sub New(ByVal IDs As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _IDs = IDs


    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Timer1.Enabled = True
        ' The interval is in milliseconds, so the lookup runs once a second.
        Timer1.Interval = 1000

    End Sub

    Private _IDs As String
    Private CurrentCompany As Company

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        CurrentCompany = ACTAPP.ApplicationState.CurrentCompany

        If _IDs Is Nothing Then
            Return
        End If

        Dim IDList() As String = _IDs.Split(","c)

        Dim ParsedIDs As New System.Collections.Generic.List(Of Guid)

        For i As Integer = 0 To UBound(IDList)
            Dim ParsedID As Guid
            ' Entries that are not valid GUIDs are dropped silently, so "abc,<guid>" yields one
            ' ID.
            If Guid.TryParse(IDList(i), ParsedID) Then
                ParsedIDs.Add(ParsedID)
            End If
        Next

        If ParsedIDs.Count = 0 Then
            Return
        End If

        Dim CompaniesID() As Guid = ParsedIDs.ToArray()

        Dim List As CompanyList = ACTAPP.ActFramework.Companies.GetCompaniesByID(Nothing, CompaniesID)

        If List Is Nothing OrElse List.Count = 0 Then
            Return
        End If

        ' Only the first returned company is shown, even when several IDs matched.
        ACTAPP.UICompanyManager.ShowCompany(List(0))

    End Sub

End Class
