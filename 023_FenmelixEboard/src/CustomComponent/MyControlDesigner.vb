' Provides design-time setup for the EBoard control and hides a fixed set of properties from the
' designer. When the control is first created, it gets default scrolling values. The code then
' works out whether the layout holds contacts, companies or groups by scanning the other
' components in the container, and asks the user with a dialog if it cannot tell. A field picker
' dialog then returns a descriptor, which is assigned through the bound-control interface that
' matches that layout. ACTFM is created at the start of this sequence and logged off and cleared
' at its end.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel

Namespace CustomComponent

    Public Class MyControlDesigner
        Inherits LayoutControlDesigner

        ''' <summary>
        ''' Unknown (0) means no matching picklist control was found in the container, and it is the
        ''' case that makes SelectField ask the user.
        ''' </summary>
        Public Enum LayoutType
            Unknown = 0
            Contact = 1
            Company = 2
            Group = 3
        End Enum

        ''' <summary>
        ''' The base defaults are applied first, so the values SelectField sets on the EBoard are
        ''' not later overwritten by them.
        ''' </summary>
        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()
            Call SelectField()
        End Sub

        ''' <summary>
        ''' Removing a key from this dictionary hides that property in the designer; a key that is
        ''' not present leaves the dictionary unchanged.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As IDictionary)
            'Hide the following properties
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
            properties.Remove("RightToLeft")
            properties.Remove("ImeMode")
            properties.Remove("Font")
            properties.Remove("LicenceKey")
            properties.Remove("Licensed")
            properties.Remove("Characters")
            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMargin")
            properties.Remove("AutoScrollMinSize")
            properties.Remove("DockPadding")

            MyBase.PreFilterProperties(properties)

        End Sub

        ''' <summary>
        ''' The Control is cast directly to EBoard and to the matching field-bound interface, so the
        ''' designed control must implement them or the cast throws.
        ''' </summary>
        Private Sub SelectField()
            ACTFM = New ActFramework
            Dim Eboard1 As EBoard = CType(Control, EBoard)
            Eboard1.ScrollingSpeed = EBoard.Speed.Medium
            Eboard1.Scroll = 0

            Eboard1.LayoutType = GetTypeOfLayout()

            ' The dialog's Returned value is stored as it is; if it is still Unknown, none of the
            ' Select Case branches below match and no field is bound.
            If Eboard1.LayoutType = LayoutType.Unknown Then
                Dim myForm As New frmChooseLayoutType
                myForm.ShowDialog()
                Eboard1.LayoutType = myForm.Returned
                myForm.Dispose()
            End If

            Dim MyField As New FrmFields(Eboard1.LayoutType)

            If sDatabasePath = "" Then Initialize_DBData()
            ' On Cancel, or any result other than OK, the control keeps whatever field descriptor
            ' it already had.
            If MyField.ShowDialog = DialogResult.OK Then
                Select Case Eboard1.LayoutType
                    Case LayoutType.Contact
                        Dim myControl As IContactFieldBoundControl = CType(Control, IContactFieldBoundControl)
                        myControl.ContactFieldDescriptor = CType(MyField.ReturnedField, ContactFieldDescriptor)
                    Case LayoutType.Company
                        Dim myControl As ICompanyFieldBoundControl = CType(Control, ICompanyFieldBoundControl)
                        myControl.CompanyFieldDescriptor = CType(MyField.ReturnedField, CompanyFieldDescriptor)
                    Case LayoutType.Group
                        Dim myControl As IGroupFieldBoundControl = CType(Control, IGroupFieldBoundControl)
                        myControl.GroupFieldDescriptor = CType(MyField.ReturnedField, GroupFieldDescriptor)
                End Select
            End If
            ' Both cleanup steps run after either dialog result, so ACTFM is Nothing again once
            ' SelectField finishes.
            MyField.Dispose()
            ACTFM.LogOff()
            ACTFM = Nothing
        End Sub

        ''' <summary>
        ''' The first component whose lower-cased full type name matches wins, so the order of the
        ''' container's components decides the result when several picklists are present.
        ''' </summary>
        Private Function GetTypeOfLayout() As LayoutType
            Dim componentIndex As Integer
            Dim obj As Object
            For componentIndex = 0 To Component.Site.Container.Components.Count - 1
                obj = Component.Site.Container.Components(componentIndex)
                If obj.GetType().ToString.ToLower = "act.ui.picklist.nupicklistcontrol" Then
                    Return LayoutType.Contact
                End If
                If obj.GetType().ToString.ToLower = "act.ui.picklist.grouppicklistcontrol" Then
                    Return LayoutType.Group
                End If
                If obj.GetType().ToString.ToLower = "act.ui.picklist.companypicklistcontrol" Then
                    Return LayoutType.Company
                End If
            Next componentIndex
            Return LayoutType.Unknown
        End Function
    End Class
End Namespace
