' Provides the edit-mode constructor, which builds the designer controls and then keeps the edited
' form, form list, existing names and field-change flag for later use.
Imports Fenmelix.ActExpo.Data
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports Act.Framework.Security
Imports Fenmelix.AutomaticWebForms.Utilities
Imports Fenmelix.AutomaticWebForms.Fields
Imports Act.Framework.Fields
Imports Act.UI
Imports Act.Framework.ComponentModel
Imports DevComponents.DotNetBar
Imports Act.Framework

Partial Public Class frmAddEditFormBasicDetails
    Inherits Form

    Sub New(ByVal Form As AutoForm, ByVal lstForms As List(Of AutoForm), ByVal ExistingFormNames As List(Of String), ByVal AllowChangeInFields As Boolean)

        ' This call is required by the designer.
        InitializeComponent()
        _curForm = Form
        ' The lists are stored as references, so later changes to them by the caller show through
        ' these fields.
        _lstForms = lstForms
        _lstExistingFormNames = ExistingFormNames
        _AllowChangesInField = AllowChangeInFields
        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
