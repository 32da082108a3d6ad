' Dialog for choosing both directions of a relation between forms. Load fills the two combo boxes
' with the pick list values of the contact-to-contact association field shown as Relationship. It
' then presets them from the ParentChildRelation passed in. OK copies the combo texts into the two
' Friend fields for the caller to read after the dialog closes. Cancel leaves those fields
' Nothing.
Imports Act.Framework.PickLists
Imports Act.Framework.Forms
Imports Act.Framework.ComponentModel
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports Act.Framework.Associations

Public Class frmRelationship
    Private _relation As ParentChildRelation

    ''' <summary>
    ''' Set only by btnOK_Click, so they hold values only after ShowDialog returns OK.
    ''' </summary>
    Friend relationParentToChild As String
    Friend relationChildToParent As String


    Public Sub New(ByVal relation As ParentChildRelation, ByVal index As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _relation = relation

        ' Only index 1 relabels the pair for Form 1 and Form 3. Any other index keeps the
        ' designer's labels.
        If index = 1 Then
            Me.Label1.Text = "Form 1 to Form 3 Relation:"
            Me.Label2.Text = "Form 3 to Form 1 Relation:"
        End If
    End Sub

    Private Sub frmRelationship_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateCombos()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Text is taken, so the result is whatever each combo shows, which may be an empty string.
        relationParentToChild = cboRelationParentToChild.Text
        relationChildToParent = cboRelationChildToParent.Text
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub PopulateCombos()
        ' get the relationship pick list
        Dim associationManager As AssociationManager = Plugin.ACTAPPL.ActFramework.Associations.GetAssociationManager("Contact", "Contact")
        ' With no contact-to-contact manager the combos get no items and are not preset from the
        ' relation either.
        If associationManager Is Nothing Then
            Exit Sub
        End If
        Dim descriptors() As DBFieldDescriptor = associationManager.GetFieldDescriptors

        Dim relationField As DBFieldDescriptor = Nothing
        For Each f As DBFieldDescriptor In descriptors
            ' The first descriptor whose display name matches is used. If none matches, no items
            ' are added, but the preset below still runs.
            If f.DisplayName = "Relationship" Then
                relationField = f
                Exit For
            End If
        Next

        If relationField IsNot Nothing Then
            Dim pl As PickList = Plugin.ACTAPPL.ActFramework.PickLists.GetPickList(relationField)
            If pl IsNot Nothing Then
                For Each plItem As PickListItem In pl.Items
                    cboRelationParentToChild.Items.Add(plItem.Value)
                    cboRelationChildToParent.Items.Add(plItem.Value)
                Next
            End If
        End If

        ' A Nothing relation leaves both combos at their designer text.
        If _relation IsNot Nothing Then
            cboRelationParentToChild.Text = _relation.ParentChild
            cboRelationChildToParent.Text = _relation.ChildParent
        End If
    End Sub
End Class
