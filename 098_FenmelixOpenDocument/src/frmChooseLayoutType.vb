' Asks which record type a layout is for. OK sets Returned to Contact or Company according to the
' checked radio button, otherwise to Group, then closes. The caller reads Returned afterwards.
Imports System.Windows.Forms.DialogResult

Public Class frmChooseLayoutType

    Public Returned As CustomComponent.MyControlDesigner.LayoutType

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rbContact.Checked Then
            Returned = CustomComponent.MyControlDesigner.LayoutType.Contact
        ElseIf rbCompany.Checked Then
            Returned = CustomComponent.MyControlDesigner.LayoutType.Company
        Else
            Returned = CustomComponent.MyControlDesigner.LayoutType.Group
        End If
        Me.Close()
    End Sub


End Class
