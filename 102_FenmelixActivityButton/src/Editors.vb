Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design

Imports Act.Framework
Imports Act.Framework.Activities

''' <summary>
''' Provides a UI for the selection of <see cref="Type"/> property of the <see cref="Component.ActivityButton"/> button.
''' </summary>
''' <remarks></remarks>
Public Class ActivityTypesEditor
    Inherits UITypeEditor

    ''' <summary>
    '''Gets the editor style used by the <see cref="EditValue"/> method.
    ''' </summary>
    ''' <param name="context">An <see cref="ITypeDescriptorContext"/> that can be used to gain additional context information.</param>
    ''' <returns><see cref="Modal"/> is supported by this editor.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        ' Modal tells the PropertyGrid to show an ellipsis button that opens the dialog below from
        ' EditValue.
        Return UITypeEditorEditStyle.Modal
    End Function

    ''' <summary>
    ''' Edits the specified value. As a value we mean the selected type by the admin/user.
    ''' </summary>
    ''' <param name="context">An <see cref="ITypeDescriptorContext"/> that can be used to gain additional context information.</param>
    ''' <param name="provider">An <see cref="IServiceProvider"/> that this editor can use to obtain services. Not used in this implementation.</param>
    ''' <param name="value"> An instance of the value being edited. As a value we mean the selected type by the admin/user from the default selected value or the value that displayed on PropertyGrid.</param>
    ''' <returns>The new value of the object. If the value of the object hasn't changed or if editing was canceled the return value is the original object's value.</returns>
    ''' <remarks></remarks>
    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

        Dim btn As Component.ActivityButton

        ' DirectCast throws when context is Nothing or its Instance is not an ActivityButton, so
        ' any other owner of the property ends up in the Catch.
        Try
            btn = DirectCast(context.Instance, Component.ActivityButton)
        Catch ex As Exception
            MsgBox("Unable to get the button's instance)")
            Return value
        End Try

        ' The button is passed so the dialog can preselect the value the property holds now.
        Using form As New frmSelectActivityType(btn)

            ' ShowDialog blocks until the dialog sets DialogResult through its OK or Cancel handler.
            If form.ShowDialog() = DialogResult.OK Then
                Return form.returnedValue
            Else
                ' Cancel or closing the window returns the button's current Type, so the property
                ' keeps its value.
                Return btn.Type
            End If
        End Using

    End Function
End Class

''' <summary>
''' Provides a UI for the selection of <see cref="Time"/> property of the <see cref="Component.ActivityButton"/> button.
''' </summary>
''' <remarks></remarks>
Public Class ActivityTimeEditor
    Inherits UITypeEditor

    ''' <summary>
    '''Gets the editor style used by the <see cref="EditValue"/> method.
    ''' </summary>
    ''' <param name="context">An <see cref="ITypeDescriptorContext"/> that can be used to gain additional context information.</param>
    ''' <returns><see cref="Modal"/> is supported by this editor.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    ''' <summary>
    ''' Edits the specified value.
    ''' </summary>
    ''' <param name="context">An <see cref="ITypeDescriptorContext"/> that can be used to gain additional context information.</param>
    ''' <param name="provider">An <see cref="IServiceProvider"/> that this editor can use to obtain services. Not used in this implementation.</param>
    ''' <param name="value">An instance of the value being edited. As a value we mean the selected type by the admin/user from the default selected value or the value that displayed on PropertyGrid.</param>
    ''' <returns>The new value of the object. If the value of the object hasn't changed or if editing was canceled the return value is the original object's value.</returns>
    ''' <remarks></remarks>
    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

        Dim btn As Component.ActivityButton
        Try
            ' This is the same cast rule as in ActivityTypesEditor: only an ActivityButton
            ' instance gets past it.
            btn = DirectCast(context.Instance, Component.ActivityButton)
        Catch ex As Exception
            MsgBox("Unable to get the button's instance)")
            Return value
        End Try

        Using form As New frmSelectActivityTime(btn)

            If form.ShowDialog = DialogResult.OK Then
                ' returnedValue holds a boxed DateTime. Only its short time in the current culture is
                ' stored, so 14:30 becomes "2:30 PM" under en-US and the date part is dropped.
                ' frmSelectActivityTime parses this string back, so both sides have to use the same
                ' culture.
                Return CDate(form.returnedValue).ToShortTimeString
            Else
                ' Cancel returns the current Time string unchanged.
                Return btn.Time
            End If
        End Using

    End Function

End Class

''' <summary>
''' Provides a UI for the selection of <see cref="Priority"/> property of the <see cref="Component.ActivityButton"/> button.
''' </summary>
''' <remarks></remarks>
Public Class ActivityPriorityEditor
    Inherits UITypeEditor

    ''' <summary>
    '''Gets the editor style used by the <see cref="EditValue"/> method.
    ''' </summary>
    ''' <param name="context">An <see cref="ITypeDescriptorContext"/> that can be used to gain additional context information.</param>
    ''' <returns><see cref="Modal"/> is supported by this editor.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    ''' <summary>
    ''' Edits the specified value.
    ''' </summary>
    ''' <param name="context">An <see cref="ITypeDescriptorContext"/> that can be used to gain additional context information.</param>
    ''' <param name="provider">An <see cref="IServiceProvider"/> that this editor can use to obtain services. Not used in this implementation.</param>
    ''' <param name="value">An instance of the value being edited. As a value we mean the selected type by the admin/user from the default selected value or the value that displayed on PropertyGrid.</param>
    ''' <returns>The new value of the object. If the value of the object hasn't changed or if editing was canceled the return value is the original object's value.</returns>
    ''' <remarks></remarks>
    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

        Dim btn As Component.ActivityButton
        Try
            btn = DirectCast(context.Instance, Component.ActivityButton)
        Catch ex As Exception
            MsgBox("Unable to get the button's instance)")
            Return value
        End Try

        Using form As New frmSelectActivityPriority(btn)

            If form.ShowDialog() = DialogResult.OK Then
                ' The stored value is the priority's Name, not an ID. frmSelectActivityPriority
                ' matches against Name when it preselects.
                Return form.returnedValue
            Else
                ' Cancel returns the current Priority unchanged.
                Return btn.Priority
            End If
        End Using

    End Function

End Class
