' Lets the user pick an optional start and end year for a date field and returns them as a
' YearSpan in ReturnedYearSpan. Years are encoded as 0 for the current year, 1 for the year before
' and 2 for the year after, and any other value is taken as a literal year. Load maps a passed-in
' span onto the two combo boxes using that code, and btnOK_Click maps the choices back. OK accepts
' both years or neither, and it rejects a pair whose resolved end year is not after the start
' year.
Imports Act.Framework.ComponentModel
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmDateSettings

    ''' <summary>
    ''' Span passed in by the caller, read only to preselect the combos; it may be Nothing.
    ''' </summary>
    Private _YearSpan As YearSpan

    Private Const cCurrent As String = "Current Year"
    Private Const cPrevious As String = "Year before Current"
    Private Const cNext As String = "Year after Current"

    Friend ReturnedYearSpan As YearSpan
    Private _currentField As DBFieldDescriptor

    Public Sub New(f As DBFieldDescriptor, YearSpan As YearSpan)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _currentField = f
        _YearSpan = YearSpan

    End Sub

    Private Sub frmDateSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = String.Format("{0} Settings", _currentField.DisplayName)
        ' The blank entry first lets the user leave both years unset; after it come the three
        ' relative choices and the 201 literal years from 1900 to 2100.
        cboStartYear.Items.Add("")
        cboEndYear.Items.Add("")
        cboStartYear.Items.Add(cCurrent)
        cboEndYear.Items.Add(cCurrent)
        cboStartYear.Items.Add(cPrevious)
        cboEndYear.Items.Add(cPrevious)
        cboStartYear.Items.Add(cNext)
        cboEndYear.Items.Add(cNext)
        For i As Integer = 1900 To 2100
            cboStartYear.Items.Add(i.ToString)
            cboEndYear.Items.Add(i.ToString)
        Next
        ' With no span given, both boxes stay empty, which btnOK_Click treats as no span.
        If _YearSpan IsNot Nothing Then
            'Start Year
            Select Case _YearSpan.StartYear
                Case &H0
                    cboStartYear.Text = cCurrent
                Case &H1
                    cboStartYear.Text = cPrevious
                Case &H2
                    cboStartYear.Text = cNext
                Case Else
                    cboStartYear.Text = _YearSpan.StartYear.ToString
            End Select
            'End Year
            Select Case _YearSpan.EndYear
                Case &H0
                    cboEndYear.Text = cCurrent
                Case &H1
                    cboEndYear.Text = cPrevious
                Case &H2
                    cboEndYear.Text = cNext
                Case Else
                    cboEndYear.Text = _YearSpan.EndYear.ToString
            End Select
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' These two checks force both years or neither; with neither, ReturnedYearSpan is left
        ' Nothing and OK still closes.
        If cboStartYear.Text <> String.Empty Then
            If cboEndYear.Text = String.Empty Then
                MessageBox.Show("You need to select an End Year or deselect the Start Year!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboEndYear.Focus()
                Exit Sub
            End If
        End If
        If cboEndYear.Text <> String.Empty Then
            If cboStartYear.Text = String.Empty Then
                MessageBox.Show("You need to select a Start Year or deselect the End Year!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboStartYear.Focus()
                Exit Sub
            End If
        End If
        If cboStartYear.Text <> String.Empty AndAlso cboEndYear.Text <> String.Empty Then
            ReturnedYearSpan = New AutoForms.YearSpan
            Select Case cboStartYear.Text
                Case cCurrent
                    ReturnedYearSpan.StartYear = 0
                Case cPrevious
                    ReturnedYearSpan.StartYear = 1
                Case cNext
                    ReturnedYearSpan.StartYear = 2
                Case Else
                    ReturnedYearSpan.StartYear = CInt(cboStartYear.Text)
            End Select
            Select Case cboEndYear.Text
                Case cCurrent
                    ReturnedYearSpan.EndYear = 0
                Case cPrevious
                    ReturnedYearSpan.EndYear = 1
                Case cNext
                    ReturnedYearSpan.EndYear = 2
                Case Else
                    ReturnedYearSpan.EndYear = CInt(cboEndYear.Text)
            End Select
            ' Relative codes are resolved against the current year only for this check; the stored
            ' span keeps the codes 0, 1 and 2.
            Dim dBeginYear, dEndYear As Integer
            Select Case ReturnedYearSpan.StartYear
                Case &H0 'Current
                    dBeginYear = Year(Now)
                Case &H1 'Previous
                    dBeginYear = Year(Now) - 1
                Case &H2 'Next
                    dBeginYear = Year(Now) + 1
                Case Else 'Years set manually: 1900-2100
                    dBeginYear = ReturnedYearSpan.StartYear
            End Select
            Select Case ReturnedYearSpan.EndYear
                Case &H0 'Current
                    dEndYear = Year(Now)
                Case &H1 'Previous
                    dEndYear = Year(Now) - 1
                Case &H2 'Next
                    dEndYear = Year(Now) + 1
                Case Else 'Years set manually: 1900-2100
                    dEndYear = ReturnedYearSpan.EndYear
            End Select
            ' The end must be strictly later: Start 2010 with End 2010 fails, and so do Start Next
            ' with End Current, which resolve to the current year plus one and the current year.
            If dEndYear <= dBeginYear Then
                MessageBox.Show("The end year needs to be higher than the start year!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Cleared so a rejected span doesn't stay in the field if the dialog is later
                ' cancelled.
                ReturnedYearSpan = Nothing
                cboStartYear.Focus()
                Exit Sub
            End If
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
