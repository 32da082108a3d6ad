' Binds a memo control to a field when it is first placed on a layout in the designer.
' OnSetComponentDefaults calls SelectField. SelectField asks GetTypeOfLayout to infer whether the
' layout is for a contact, company or group by scanning the design container for known picklist
' controls, and asks the user when no match is found. It then shows a field-picker dialog and
' assigns the chosen field descriptor through the interface matching that layout type.
' PreFilterProperties hides text-box properties from the property grid.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Activities
Imports Act.Framework.Opportunities
Imports Act.Shared.ComponentModel
Imports System.Data.SqlClient

Namespace CustomComponent
Public Class MyControlDesigner
    Inherits LayoutControlDesigner
    Public Sub New()
        MyBase.New()

    End Sub
    ''' <summary>
    ''' The base defaults are applied first, then the field choice runs, so it happens when the
    ''' component gets its defaults on placement.
    ''' </summary>
    Public Overrides Sub OnSetComponentDefaults()
        MyBase.OnSetComponentDefaults()
        SelectField()

    End Sub
    Public Enum LayoutType
        Unknown
        Contact
        Company
        Group
    End Enum

    Private Sub SelectField()

        Dim ody As UserRestrictedMemoFieldInfoBar
        ody = CType(Me.Control, UserRestrictedMemoFieldInfoBar)

        ody.LayoutType = GetTypeOfLayout()

        ' When no picklist control is found, the user picks the layout type in
        ' frmChooseLayoutType, and its Returned value is used instead.
        If ody.LayoutType = LayoutType.Unknown Then

            Dim frm As New frmChooseLayoutType
            frm.ShowDialog()
            ody.LayoutType = frm.Returned
            frm.Dispose()

        End If

        Dim df As New FrmFields(ody.LayoutType)

        ' Initialize_DBData is called only while sDatabasePath is empty, and always before the
        ' field dialog is shown.
        If sDatabasePath = "" Then
            Initialize_DBData()
        End If

        ' On any result other than OK, no descriptor is assigned. ReturnedField is cast to the
        ' descriptor type of the chosen branch, and an Unknown layout type falls to Case Else and
        ' binds nothing.
        If df.ShowDialog = DialogResult.OK Then
            Select Case ody.LayoutType
                Case LayoutType.Contact
                    Dim aControlContact As Act.Framework.ComponentModel.IContactFieldBoundControl = CType(Me.Control, Act.Framework.ComponentModel.IContactFieldBoundControl)
                    aControlContact.ContactFieldDescriptor = CType(df.ReturnedField, ContactFieldDescriptor)

                Case LayoutType.Company
                    Dim aControlCompany As Act.Framework.ComponentModel.ICompanyFieldBoundControl = CType(Me.Control, Act.Framework.ComponentModel.ICompanyFieldBoundControl)
                    aControlCompany.CompanyFieldDescriptor = CType(df.ReturnedField, CompanyFieldDescriptor)

                Case LayoutType.Group
                    Dim aControlGroup As Act.Framework.ComponentModel.IGroupFieldBoundControl = CType(Me.Control, Act.Framework.ComponentModel.IGroupFieldBoundControl)
                    aControlGroup.GroupFieldDescriptor = CType(df.ReturnedField, GroupFieldDescriptor)
                Case Else
                End Select
        End If
        ' The field dialog is disposed whether or not a field was chosen.
        df.Dispose()

    End Sub


    Private Function GetTypeOfLayout() As LayoutType

        Dim iInc As Integer
        Dim oControl As Object

        ' The first component whose lowercased type name matches one of the three picklist names
        ' decides the result, so component order matters if several are present. For example, a
        ' container holding act.ui.picklist.companypicklistcontrol yields Company.
        For iInc = 0 To Me.Component.Site.Container.Components.Count - 1
            oControl = Me.Component.Site.Container.Components.Item(iInc)

            If oControl.GetType().ToString.ToLower = "act.ui.picklist.nupicklistcontrol" Then
                Return LayoutType.Contact
            End If
            If oControl.GetType().ToString.ToLower = "act.ui.picklist.grouppicklistcontrol" Then
                Return LayoutType.Group
            End If
            If oControl.GetType().ToString.ToLower = "act.ui.picklist.companypicklistcontrol" Then
                Return LayoutType.Company
            End If

        Next

        ' Reached when no component matches, including when the container is empty.
        Return LayoutType.Unknown

    End Function

    Protected Overrides Sub PreFilterProperties(ByVal properties As IDictionary)
        ' These entries are removed before the base filtering runs.
        properties.Remove("Lines")
        properties.Remove("Text")
        properties.Remove("AllowDrop")
        properties.Remove("AutoSize")
        properties.Remove("CharacterCasing")
        properties.Remove("ContextMenu")
        properties.Remove("HideSelection")
        properties.Remove("ImeMode")
        properties.Remove("MaxLength")
        properties.Remove("PasswordChar")
        properties.Remove("ReadOnly")
        properties.Remove("WordWrap")
        properties.Remove("Tag")
        properties.Remove("Locked")
        properties.Remove("Modifiers")
        properties.Remove("Name")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")
        properties.Remove("Cursor")
        properties.Remove("ContactListComponent")
        properties.Remove("CompanyListComponent")
        properties.Remove("GroupListComponent")
        properties.Remove("ScrollBars")
        properties.Remove("Multiline")

        MyBase.PreFilterProperties(properties)
    End Sub
End Class
End Namespace
