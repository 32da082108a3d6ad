Imports System.Windows.Forms
Imports System.IO
Imports Act.Shared.ComponentModel
Imports System.ComponentModel.Design
Imports System.Collections
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups

Namespace CustomComponent
Public Class MyControlDesigner

    Inherits LayoutControlDesigner

    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Public Enum LayoutType
        Unknown = 0
        Contact = 1
        Company = 2
        Group = 3
    End Enum


    Public Overrides Sub OnSetComponentDefaults()
        MyBase.OnSetComponentDefaults()
        SelectField()
    End Sub
    Protected Overrides Sub PreFilterProperties(ByVal properties As IDictionary)
        properties.Remove("ImageList")
        properties.Remove("ImageIndex")
        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("DialogResult")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")
        properties.Remove("ContactListComponent")
        properties.Remove("CompanyListComponent")
        properties.Remove("GroupListComponent")
        properties.Remove("ImeMode")
        properties.Remove("AutoScroll")
        properties.Remove("AutoScrollMargin")
        properties.Remove("AutoScrollMinSize")
        properties.Remove("DockPadding")
        MyBase.PreFilterProperties(properties)
    End Sub


    ''' <summary>
    ''' Runs on the design surface. The layout type picks which field list is offered and which
    ''' bound interface the control is cast to below.
    ''' </summary>
    Private Sub SelectField()
        ACTFM = New ActFramework
        Dim tcEx As BrowseButton = CType(Me.Control, BrowseButton)
        tcEx.Text_ = "..."
        tcEx.LayoutType = GetTypeOfLayout()
        ' No picklist control was found on the layout, so the designer is asked to choose the
        ' type.
        If tcEx.LayoutType = LayoutType.Unknown Then
            Dim frmLayout As New frmChooseLayoutType
            frmLayout.ShowDialog()
            tcEx.LayoutType = frmLayout.Returned
            frmLayout.Dispose()
        End If


        Dim oField As New FrmFields(tcEx.LayoutType)
        If sDatabasePath = "" Then
            Initialize_DBData()
        End If

        ' The field is bound only on OK. Cancelling leaves the control without a field descriptor.
        If oField.ShowDialog() = DialogResult.OK Then
            ' An Unknown layout type matches no case, so nothing is bound. The control must
            ' implement the matching interface, or CType throws.
            Select Case tcEx.LayoutType
                Case LayoutType.Contact
                    Dim tcLst As Act.Framework.ComponentModel.IContactFieldBoundControl = _
                        CType(Me.Control, Act.Framework.ComponentModel.IContactFieldBoundControl)
                    tcLst.ContactFieldDescriptor = CType(oField.ReturnedField, ContactFieldDescriptor)

                Case LayoutType.Company
                    Dim tcLst As Act.Framework.ComponentModel.ICompanyFieldBoundControl = _
                        CType(Me.Control, Act.Framework.ComponentModel.ICompanyFieldBoundControl)
                    tcLst.CompanyFieldDescriptor = CType(oField.ReturnedField, CompanyFieldDescriptor)

                Case LayoutType.Group
                    Dim tcLst As Act.Framework.ComponentModel.IGroupFieldBoundControl = _
                        CType(Me.Control, Act.Framework.ComponentModel.IGroupFieldBoundControl)
                    tcLst.GroupFieldDescriptor = CType(oField.ReturnedField, GroupFieldDescriptor)
            End Select
        End If
        oField.Dispose()

        ' Runs whether or not a field was chosen, so the framework instance opened above is always
        ' logged off unless an exception occurs first.
        ACTFM.LogOff()
        ACTFM = Nothing

    End Sub
    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            Dim dvColl As New DesignerVerbCollection
            ' A new verb collection is built on each read. The verb shows in the designer's
            ' context menu for this control.
            Dim myVerb As New DesignerVerb("Select Default Folder", AddressOf PickFolder)
            dvColl.Add(myVerb)
            Return dvColl
        End Get
    End Property
    Private Sub PickFolder(ByVal sender As Object, ByVal e As EventArgs)
        Dim tcEx As BrowseButton = CType(Me.Control, BrowseButton)
        If FolderBrowserDialog1 IsNot Nothing Then FolderBrowserDialog1.Dispose()
        FolderBrowserDialog1 = New FolderBrowserDialog

        If Not (tcEx.DefaultFolder = "") Then
            Dim oDir As New DirectoryInfo(tcEx.DefaultFolder)

            ' The dialog is preselected only with a folder that still exists. Otherwise it opens
            ' at its own default.
            If oDir.Exists Then
                FolderBrowserDialog1.SelectedPath = tcEx.DefaultFolder
            End If
        End If

        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            tcEx.DefaultFolder = FolderBrowserDialog1.SelectedPath
            ' DefaultFolder is set directly, not through the property grid, so the host is told
            ' the component changed.
            Me.RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
    End Sub

    Private Function GetTypeOfLayout() As LayoutType
        ' Needs the component to be sited. The first picklist control found decides the type.
        For i As Integer = 0 To Me.Component.Site.Container.Components.Count - 1
            Dim ctrl As Object = Me.Component.Site.Container.Components.Item(i)

            ' Type names are compared in lower case, so differences in casing do not matter.
            If ctrl.GetType.ToString.ToLower = "act.ui.picklist.nupicklistcontrol" Then
                Return LayoutType.Contact
            ElseIf ctrl.GetType.ToString.ToLower = "act.ui.picklist.grouppicklistcontrol" Then
                Return LayoutType.Group
            ElseIf ctrl.GetType.ToString.ToLower = "act.ui.picklist.companypicklistcontrol" Then
                Return LayoutType.Company
            End If
        Next

        Return LayoutType.Unknown
    End Function

End Class
End Namespace
