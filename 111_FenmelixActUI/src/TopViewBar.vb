''' <summary>
''' Wraps a view bar and, when built, scans the buttons nested one level inside each of the bar's
''' child controls. It picks out the button whose text, compared without case, is "View
''' Groups/Companies...". A null view bar skips the scan and leaves the button Nothing. If several
''' buttons match, the last one wins, and both properties return what the constructor stored.
''' </summary>
Public Class TopViewBar
    Private _vb As Act.UI.Core.ViewBar
    Private _ViewGroupsCompaniesButton As System.Windows.Forms.Button
    Private _ShowHideFiltersButton As Object
    Public Sub New(ByVal vb As Act.UI.Core.ViewBar)
        _vb = vb
        If _vb Is Nothing Then Exit Sub
        For ci As Integer = 0 To _vb.Controls.Count - 1
            For i As Integer = 0 To _vb.Controls(ci).Controls.Count - 1
                If TypeOf _vb.Controls(ci).Controls(i) Is System.Windows.Forms.Button Then
                    Select Case _vb.Controls(ci).Controls(i).Text.ToLower
                        Case "view groups/companies..."
                            _ViewGroupsCompaniesButton = _vb.Controls(ci).Controls(i)
                    End Select
                End If
            Next
        Next
    End Sub
    Public ReadOnly Property ViewBar() As Act.UI.Core.ViewBar
        Get
            Return _vb
        End Get
    End Property
    Public ReadOnly Property ViewGroupsCompaniesButton() As System.Windows.Forms.Button
        Get
            Return _ViewGroupsCompaniesButton
        End Get
    End Property
End Class
