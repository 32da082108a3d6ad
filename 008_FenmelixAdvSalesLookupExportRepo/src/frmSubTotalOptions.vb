Imports Microsoft.Win32

''' <summary>
''' The options of a sub-total (or of the report's final total): what each included field shows on its
''' line (None, Sum, Count, Average, Min, Max; a number field sums by default) and the line's caption,
''' where "&lt;value&gt;" stands for the section's value. They are kept with the report settings
''' (cVBAAppKey\Report: TotalFunctions and TotalCaption, followed by the sub-total's index).
''' </summary>
Friend Class frmSubTotalOptions
    Inherits Form

    Public Shared ReadOnly Functions As String() = {"None", "Sum", "Count", "Average", "Min", "Max"}
    Private ReadOnly _Index As SubTotalIndex
    Private ReadOnly lstFields As New ListBox With {.Name = "lstFields", .Location = New Point(12, 28), .Size = New Size(250, 160)}
    Private ReadOnly cboFunction As New ComboBox With {.Name = "cboFunction", .Location = New Point(272, 28), .Width = 100, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly txtCaption As New TextBox With {.Name = "txtCaption", .Location = New Point(12, 214), .Width = 250}

    ''' <summary>A field of the line and what it shows.</summary>
    Private Class FieldFunction
        Public Field As clsDBFieldDescriptorEx
        Public [Function] As String
        Public Overrides Function ToString() As String
            Return Field.DisplayName & ": " & [Function]
        End Function
    End Class

    Public Sub New(ByVal Index As SubTotalIndex, ByVal Below As Boolean, ByVal Fields As ListBox)
        _Index = Index
        Text = If(Index = SubTotalIndex.TotalFinal, "Summary Options", "Sub-total Options") & If(Below, " (below the section)", " (above the section)")
        ClientSize = New Size(384, 280)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False : MinimizeBox = False
        cboFunction.Items.AddRange(Functions)
        For Each item In Fields.Items
            If TypeOf item Is clsDBFieldDescriptorEx Then lstFields.Items.Add(New FieldFunction With {.Field = CType(item, clsDBFieldDescriptorEx), .Function = GetFunction(Index, CType(item, clsDBFieldDescriptorEx).FieldDescriptor)})
        Next
        txtCaption.Text = GetCaption(Index)
        Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(216, 246), .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(297, 246), .DialogResult = DialogResult.Cancel}
        AddHandler btnOK.Click, AddressOf btnOK_Click
        AddHandler lstFields.SelectedIndexChanged, Sub() If lstFields.SelectedItem IsNot Nothing Then cboFunction.SelectedItem = CType(lstFields.SelectedItem, FieldFunction).Function
        AddHandler cboFunction.SelectedIndexChanged, Sub()
                                                         If lstFields.SelectedItem Is Nothing Then Exit Sub
                                                         CType(lstFields.SelectedItem, FieldFunction).Function = CStr(cboFunction.SelectedItem)
                                                         lstFields.Items(lstFields.SelectedIndex) = lstFields.SelectedItem
                                                     End Sub
        Controls.AddRange({New Label With {.Text = "Fields of the line:", .Location = New Point(12, 8), .AutoSize = True}, lstFields, cboFunction,
                           New Label With {.Text = "Caption (<value>: the section's value):", .Location = New Point(12, 194), .AutoSize = True}, txtCaption, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim functions As String = ""
        For Each f As FieldFunction In lstFields.Items
            functions &= "|" & f.Field.TableName & "." & f.Field.ColumnName & "=" & f.Function & "|"
        Next
        Key = Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report")
        Key.SetValue("TotalFunctions" & CInt(_Index), functions)
        Key.SetValue("TotalCaption" & CInt(_Index), txtCaption.Text)
    End Sub

    ''' <summary>What a field shows on a sub-total's line, as set (by default Sum for a number field, else None).</summary>
    Public Shared Function GetFunction(ByVal Index As SubTotalIndex, ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor) As String
        Dim stored = CStr(Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report").GetValue("TotalFunctions" & CInt(Index), ""))
        Dim name = "|" & Field.TableName & "." & Field.ColumnName.ToUpper & "="
        Dim at = stored.IndexOf(name, StringComparison.OrdinalIgnoreCase)
        If at >= 0 Then Return stored.Substring(at + name.Length).Split("|"c)(0)
        Select Case Field.ACTFieldType
            Case Act.Framework.Database.FieldDataType.Number, Act.Framework.Database.FieldDataType.Currency, Act.Framework.Database.FieldDataType.Decimal
                Return "Sum"
        End Select
        Return "None"
    End Function

    ''' <summary>The caption of a sub-total's line, as set.</summary>
    Public Shared Function GetCaption(ByVal Index As SubTotalIndex) As String
        Return CStr(Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report").GetValue("TotalCaption" & CInt(Index), If(Index = SubTotalIndex.TotalFinal, "Total", "Total <value>")))
    End Function
End Class
