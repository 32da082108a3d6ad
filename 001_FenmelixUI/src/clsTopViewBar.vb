' Finds two buttons in a ViewBar, the "View Groups/Companies..." button and the show/hide filters
' button, and exposes them alongside the bar. The search runs once, in the constructor, and
' anything not found stays Nothing.
Imports System.Windows.Forms
Imports Act.UI.Core

Public Class clsTopViewBar

    Private _vb As ViewBar

    Private _ViewGroupsCompaniesButton As Button
    Private _ShowHideFiltersButton As Object 'ThemedShowHideButton

    Public Sub New(vb As ViewBar)
        _vb = vb

        If _vb IsNot Nothing Then
            Dim i, j As Integer
            Dim str As String

            ' Only the bar's children and their direct children are searched. There is no early
            ' exit, so if several controls match, the last one found is kept.
            For i = 0 To _vb.Controls.Count - 1
                For j = 0 To _vb.Controls(i).Controls.Count - 1
                    If TypeOf _vb.Controls(i).Controls(j) Is Button Then
                        str = _vb.Controls(i).Controls(j).Text.ToLower
                        ' The text is lowercased before the comparison, so any casing of "View
                        ' Groups/Companies..." matches.
                        If str = "view groups/companies..." Then
                            _ViewGroupsCompaniesButton = DirectCast(_vb.Controls(i).Controls(j), Button)
                        End If
                    ElseIf _vb.Controls(i).Controls(j).GetType.ToString = "Act.Shared.Windows.Forms.ThemedShowHideButton" Then
                        _ShowHideFiltersButton = _vb.Controls(i).Controls(j)
                    End If
                Next
            Next
        End If

    End Sub

    Public ReadOnly Property ViewBar As ViewBar
        Get
            Return _vb
        End Get
    End Property

    Public ReadOnly Property ViewGroupsCompaniesButton As Button
        Get
            Return _ViewGroupsCompaniesButton
        End Get
    End Property

    Public ReadOnly Property ShowHideFiltersButton
        Get
            Return _ShowHideFiltersButton
        End Get
    End Property


End Class
