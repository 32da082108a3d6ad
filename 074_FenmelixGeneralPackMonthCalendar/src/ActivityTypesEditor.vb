' Provides a modal property-grid editor for the calendar's activity type. EditValue takes the
' calendar from the descriptor context, shows frmSelect for it and returns the chosen type name.
Imports System
Imports System.Design
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Public Class ActivityTypesEditor
    Inherits UITypeEditor

    Sub New()

    End Sub
    Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function
    Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim cal As Component.MonthCalendar

        Try
            ' If the context instance cannot be assigned to a MonthCalendar, the user is told and
            ' Nothing is returned without opening the dialog.
            cal = context.Instance
        Catch ex As Exception
            MsgBox("Unable to get the calendar's instance)")
            Return Nothing
        End Try

        Using frm As New frmSelect(cal)

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return frm.ReturnedValue
            End If
        End Using

        ' A cancelled dialog returns Nothing, which leaves the property as it was, because the
        ' DefaultActivityType setter treats Nothing like an empty string and ignores it.
        Return Nothing
    End Function
End Class
