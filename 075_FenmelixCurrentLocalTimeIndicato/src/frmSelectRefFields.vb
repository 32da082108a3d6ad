''' <summary>
''' Dialog that lets the user choose up to three reference fields for a component and table type.
''' The constructor stores both. Load tells each combo box the table type and fills it, passing the
''' component's current field name or, for the first field only, a default column name. OK copies
''' any selected items into the Friend ReturnedRefField fields and closes the dialog with
''' DialogResult.OK, so the caller reads those fields after the dialog returns.
''' </summary>
Public Class frmSelectRefFields

    Private _pn As Fenmelix.CurrentLocalTimeIndicator.Component.CurrentLocalTimeIndicator
    Private _tt As Fenmelix.ACTExpo.ACTFunctions.TableType


    ''' <summary>
    ''' Each field stays Nothing unless OK is clicked while its combo box holds a selection.
    ''' </summary>
    Friend ReturnedRefField1 As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
    Friend ReturnedRefField2 As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
    Friend ReturnedRefField3 As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

    Public Sub New(ByVal pn As Fenmelix.CurrentLocalTimeIndicator.Component.CurrentLocalTimeIndicator, ByVal tt As Fenmelix.ACTExpo.ACTFunctions.TableType)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _pn = pn
        _tt = tt

    End Sub


    Private Sub frmSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This is set on all three boxes before any Populate call below.
        cboField1.TypeOfField = _tt
        cboField2.TypeOfField = _tt
        cboField3.TypeOfField = _tt

        ' If no first field is set yet, contacts and companies fall back to their business
        ' country-name column. Other table types get the overload without a name, as fields 2 and
        ' 3 always do when unset.
        If _pn.FirstReferenceField() IsNot Nothing Then
            cboField1.Populate(Act.UI.ActApplication.Instance, _pn.FirstReferenceField().Name)
        ElseIf _tt = Fenmelix.ACTExpo.ACTFunctions.TableType.Contacts Then
            cboField1.Populate(Act.UI.ActApplication.Instance, "TBL_CONTACT.BUSINESS_COUNTRYNAME")
        ElseIf _tt = Fenmelix.ACTExpo.ACTFunctions.TableType.Companies Then
            cboField1.Populate(Act.UI.ActApplication.Instance, "TBL_COMPANY.BUSINESS_COUNTRYNAME")
        Else
            cboField1.Populate(Act.UI.ActApplication.Instance)
        End If

        If _pn.SecondReferenceField() IsNot Nothing Then
            cboField2.Populate(Act.UI.ActApplication.Instance, _pn.SecondReferenceField().Name)
        Else
            cboField2.Populate(Act.UI.ActApplication.Instance)
        End If

        If _pn.ThirdReferenceField() IsNot Nothing Then
            cboField3.Populate(Act.UI.ActApplication.Instance, _pn.ThirdReferenceField().Name)
        Else
            cboField3.Populate(Act.UI.ActApplication.Instance)
        End If


    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Setting DialogResult on a modal form closes it, and the ReturnedRefField values are left
        ' untouched.
        Me.DialogResult = DialogResult.Cancel

    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' An empty combo box leaves its return field as it was. CType throws if the selected item
        ' is not a DBFieldDescriptor.
        If cboField1.SelectedItem IsNot Nothing Then ReturnedRefField1 = CType(cboField1.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor)
        If cboField2.SelectedItem IsNot Nothing Then ReturnedRefField2 = CType(cboField2.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor)
        If cboField3.SelectedItem IsNot Nothing Then ReturnedRefField3 = CType(cboField3.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor)

        Me.DialogResult = DialogResult.OK

    End Sub

End Class
