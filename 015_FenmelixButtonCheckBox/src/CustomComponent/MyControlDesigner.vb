' Gives the ButtonCheckBox control a designer that, when the control is first placed on a layout,
' binds it to a contact, company or group field. OnSetComponentDefaults leads into SelectField.
' SelectField works out the layout kind by scanning the design container for a known picklist
' control, and asks the user through a chooser dialog when none is found. It then shows a field
' picker and assigns the chosen descriptor through the matching bound-control interface. ACTFM is
' created at the start of SelectField and logged off and cleared at its end. PreFilterProperties
' hides a fixed set of properties from the property grid.
Imports Act.Framework.ComponentModel.Core
Imports Act.Shared.ComponentModel
Imports Act.Framework
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing.Design

Namespace CustomComponent
 Public Class MyControlDesigner
        Inherits LayoutControlDesigner

        Sub New()

        End Sub

        ''' <summary>
        ''' Unknown (0) is the value GetTypeOfLayout returns when no matching picklist control is
        ''' found in the container.
        ''' </summary>
        Public Enum LayoutType
            Unknown = 0
            Contact = 1
            Company = 2
            Group = 3
        End Enum

#Region " Bind "
        ''' <summary>
        ''' Base defaults are applied first, so the field binding chosen in SelectField is set on an
        ''' already-defaulted control.
        ''' </summary>
        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()
            SelectField()
        End Sub

        ''' <summary>
        ''' Keys are removed before the base call, so these properties never reach the property
        ''' grid; removing a key that is not present leaves the dictionary unchanged.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
            properties.Remove("Cursor")
            properties.Remove("Lines")
            properties.Remove("Scrollbars")
            properties.Remove("Text")
            properties.Remove("AcceptsReturn")
            properties.Remove("AllowDrop")
            properties.Remove("CharacterCasing")
            properties.Remove("ContextMenu")
            properties.Remove("Enabled")
            properties.Remove("HideSelection")
            properties.Remove("ImeMode")
            properties.Remove("MaxLength")
            properties.Remove("Multiline")
            properties.Remove("PasswordChar")
            properties.Remove("ReadOnly")
            properties.Remove("WordWrap")
            properties.Remove("Cursor")
            properties.Remove("Modifiers")
            properties.Remove("CausesValidation")
            properties.Remove("Anchor")
            properties.Remove("Dock")
            properties.Remove("DockPadding")
            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMargin")
            properties.Remove("AutoScrollMinSize")
            properties.Remove("ContactListComponent")
            properties.Remove("CompanyListComponent")
            properties.Remove("GroupListComponent")
            properties.Remove("CheckedState")
            properties.Remove("ForeColor")
            properties.Remove("Font")
            properties.Remove("BackColor")
            properties.Remove("BackgroundImage")
            properties.Remove("RightToLeft")
            MyBase.PreFilterProperties(properties)
        End Sub

        Private Sub SelectField()
            ACTFM = New ActFramework
            ' Control is cast with DirectCast, so any component that is not a ButtonCheckBox
            ' throws InvalidCastException here.
            Dim myControl As ButtonCheckBox = DirectCast(Control, ButtonCheckBox)
            myControl.LayoutType = GetTypeOfLayout()
            Dim frmF As FrmFields
            ' With no picklist found, the chooser dialog decides the type, and its Returned value
            ' is used whatever the dialog result was.
            If myControl.LayoutType = LayoutType.Unknown Then
                Dim frm As New frmChooseLayoutType
                frm.ShowDialog()
                myControl.LayoutType = frm.Returned
                frm.Dispose()
            End If
            frmF = New FrmFields(myControl.LayoutType)
            ' Initialize_DBData runs only while sDatabasePath is still empty, and always before
            ' the field dialog is shown.
            If sDatabasePath = "" Then
                Initialize_DBData()
            End If
            ' A binding is assigned only when the picker returns OK, and an Unknown layout type
            ' matches no case, so nothing is bound in either situation.
            If frmF.ShowDialog() = DialogResult.OK Then
                Select Case myControl.LayoutType
                    Case LayoutType.Contact
                        Dim oC As Act.Framework.ComponentModel.IContactFieldBoundControl = CType(Control, Act.Framework.ComponentModel.IContactFieldBoundControl)
                        oC.ContactFieldDescriptor = CType(frmF.ReturnedField, Act.Framework.Contacts.ContactFieldDescriptor)
                    Case LayoutType.Company
                        Dim oC As Act.Framework.ComponentModel.ICompanyFieldBoundControl = CType(Control, Act.Framework.ComponentModel.ICompanyFieldBoundControl)
                        oC.CompanyFieldDescriptor = CType(frmF.ReturnedField, Act.Framework.Companies.CompanyFieldDescriptor)
                    Case LayoutType.Group
                        Dim oC As Act.Framework.ComponentModel.IGroupFieldBoundControl = CType(Control, Act.Framework.ComponentModel.IGroupFieldBoundControl)
                        oC.GroupFieldDescriptor = CType(frmF.ReturnedField, Act.Framework.Groups.GroupFieldDescriptor)

                End Select

            End If

            ' This cleanup runs whether or not a field was chosen, but with no Try/Finally an
            ' exception above skips LogOff.
            frmF.Dispose()
            ACTFM.LogOff()
            ACTFM = Nothing
        End Sub

        ''' <summary>
        ''' Walks the designer container in order and returns on the first component whose
        ''' lowercased full type name matches one of three picklist types. For example, a container
        ''' holding a company picklist control yields Company. An empty container or no match gives
        ''' Unknown.
        ''' </summary>
        Private Function GetTypeOfLayout() As LayoutType
            For i As Integer = 0 To Component.Site.Container.Components.Count - 1
                Dim comp As Object = Component.Site.Container.Components.Item(i)
                If comp.GetType().ToString().ToLower = "act.ui.picklist.nupicklistcontrol" Then
                    Return LayoutType.Contact
                End If
                If comp.GetType().ToString().ToLower = "act.ui.picklist.grouppicklistcontrol" Then
                    Return LayoutType.Group
                End If
                If comp.GetType().ToString().ToLower = "act.ui.picklist.companypicklistcontrol" Then
                    Return LayoutType.Company
                End If


            Next

            Return LayoutType.Unknown
        End Function
#End Region


    End Class
End Namespace
