' Style-editor helpers: two buttons swap paired background colour boxes, border-type helpers
' convert between the combo selection and a lowercase style name, SetFont loads a size string into
' a checkbox and spinner pair, and a link opens a web page.
Imports Fenmelix.ActExpo
Imports Act.Framework.Widgets
Imports Act.Framework.Forms
Imports Fenmelix.Framework.Forms
Imports Fenmelix.Framework.Controls
Imports Fenmelix.AutomaticWebForms.Helpers
Imports Act.Framework
Imports Fenmelix.AutomaticWebForms.Classes


Partial Public Class frmEditStyle
    Inherits System.Windows.Forms.Form

#Region "Form window windowsControls"

#End Region

#Region "EventshandlersMiscellaneous"

    Private Sub btnSwitchColors1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSwitchColors1.Click
        ' Swaps only when both boxes hold text; if either is empty nothing changes.
        If txtPageBackgroundColor1.Text <> String.Empty AndAlso txtPageBackgroundColor2.Text <> String.Empty Then
            Dim color1 As String = txtPageBackgroundColor1.Text
            Dim color2 As String = txtPageBackgroundColor2.Text
            txtPageBackgroundColor1.Text = color2
            txtPageBackgroundColor2.Text = color1
            ' Assigning Text does not raise Validated, so both handlers are invoked directly with
            ' Nothing arguments.
            txtPageBackgroundColor1_Validated(Nothing, Nothing)
            txtPageBackgroundColor2_Validated(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnSwitchColors2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSwitchColors2.Click
        If txtFormBackgroundColor1.Text <> String.Empty AndAlso txtFormBackgroundColor2.Text <> String.Empty Then
            Dim color1 As String = txtFormBackgroundColor1.Text
            Dim color2 As String = txtFormBackgroundColor2.Text
            txtFormBackgroundColor1.Text = color2
            txtFormBackgroundColor2.Text = color1
            txtFormBackgroundColor1_Validated(Nothing, Nothing)
            txtFormBackgroundColor2_Validated(Nothing, Nothing)
        End If
    End Sub

#End Region

#Region "functions/subroutines/procedures"

    Private Function GetFormBorderType() As String
        ' Index 0 always yields "solid" whatever its caption; other items return their lowercased
        ' text, e.g. "Dashed" gives "dashed".
        If cboFormBorderType.SelectedIndex = 0 Then Return "solid"
        Return cboFormBorderType.Text.ToLower
    End Function

    ''' <summary>
    ''' Empty input or no matching item leaves the selection unchanged.
    ''' </summary>
    Private Sub SetFormBorderType(ByVal borderType As String)
        If borderType <> String.Empty Then
            If borderType.ToLower = "solid" Then
                cboFormBorderType.SelectedIndex = 0
            Else
                For Each item As String In cboFormBorderType.Items
                    ' Only the item is lowercased, so borderType must already be lowercase, as
                    ' GetFormBorderType returns it.
                    If item.ToLower = borderType Then
                        cboFormBorderType.SelectedItem = item
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub SetFont(ByVal checkBox As CheckBox, ByVal numericUpDown As System.Windows.Forms.NumericUpDown, ByVal fontSize As String)
        If fontSize = String.Empty Then Exit Sub

        ' "Null" counts as zero; e.g. "12" ticks the box and sets 12, while "Null" or "0" clears
        ' it and sets 0.
        If fontSize = "Null" Then fontSize = 0

        checkBox.Checked = (fontSize <> 0)
        ' The value must lie within the spinner's Minimum and Maximum.
        numericUpDown.Value = fontSize
    End Sub

#End Region

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles knkDesignServices.LinkClicked
        ' Any failure to launch the page is swallowed so the click handler never throws.
        Try
            Process.Start("http://www.vendor.example/redirect/designservices.htm")
        Catch ex As Exception
        End Try
    End Sub

End Class
