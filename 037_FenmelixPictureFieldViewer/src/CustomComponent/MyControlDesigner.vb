' Design-time support for a PictureFieldViewer placed on a layout: it works out which record type
' the layout shows, then lets the user pick the bound field and the picture fields.
' OnSetComponentDefaults runs SelectField, which detects the layout type from the picklist
' controls in the designer container, falls back to a chooser dialog, and assigns the chosen field
' descriptor through the matching field-bound interface. SelectPictureFields is reached from
' SelectField and from double-clicking the viewer's name label, and it rewrites the viewer's
' PictureFields list. pfViewer is the shared state and is set by GetHitTest or SelectField before
' SelectPictureFields can act. PreFilterProperties hides inherited and child-control properties
' from the property grid.
Option Explicit On 
Option Strict On

Imports Act.Shared.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports Act.Framework.ComponentModel
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Companies

Namespace CustomComponent

    Public Class MyControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner

        ''' <summary>
        ''' Compared against pfViewer.LayoutType, where Unknown sends the user to the chooser
        ''' dialog.
        ''' </summary>
        Public Enum LayoutType
            Unknown
            Contact
            Company
            Group
        End Enum

        ''' <summary>
        ''' Assigned from Control in GetHitTest and SelectField, and SelectPictureFields does
        ''' nothing while it is Nothing.
        ''' </summary>
        Dim pfViewer As PictureFieldViewer

        Public Shared InsertionProcessStarted As Boolean

#Region "Public Methods"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Runs when the component is first placed: base defaults are applied first, then the
        ''' selection dialogs open.
        ''' </summary>
        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()
            SelectField()
        End Sub

        ''' <summary>
        ''' Entries are removed before the base call, so the base designer only sees the filtered
        ''' dictionary.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)

            'Picklist customizable properties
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
            properties.Remove("RightToLeft")
            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMargin")
            properties.Remove("AutoScrollMinSize")

            properties.Remove("BackColor")
            properties.Remove("BackgroundImage")
            properties.Remove("Cursor")
            properties.Remove("Font")
            properties.Remove("ForeColor")
            properties.Remove("DockPadding")

            'Custom components properties
            properties.Remove("btnBackward")
            properties.Remove("btnFirst")
            properties.Remove("btnForward")
            properties.Remove("btnLast")
            properties.Remove("img")
            properties.Remove("lblScroller")
            properties.Remove("txtTitle")
            properties.Remove("lblMissing")

            MyBase.PreFilterProperties(properties)
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Returning True for every point passes all design-time mouse input to the control. The
        ''' handler is removed before it is added, so repeated hit tests leave one DoubleClick
        ''' subscription on lblName.
        ''' </summary>
        Protected Overrides Function GetHitTest(ByVal point As System.Drawing.Point) As Boolean
            pfViewer = CType(Control, PictureFieldViewer)
            If Not pfViewer Is Nothing Then
                RemoveHandler pfViewer.lblName.DoubleClick, AddressOf Me.Control_DoubleClick
                AddHandler pfViewer.lblName.DoubleClick, AddressOf Me.Control_DoubleClick
            End If
            Return True
        End Function

        Private Sub SelectField()
            ' ACTFM lives only while the dialogs run, because it is logged off and cleared at the
            ' end of this method.
            ACTFM = New ActFramework
            Dim frm As FrmFields
            pfViewer = CType(Control, PictureFieldViewer)
            pfViewer.LayoutType = GetTypeOfLayout()
            ' When no picklist control was found, the value the chooser dialog returns becomes the
            ' layout type.
            If pfViewer.LayoutType = LayoutType.Unknown Then
                Dim frmCLT As New frmChooseLayoutType
                frmCLT.ShowDialog()
                pfViewer.LayoutType = frmCLT.Returned
                frmCLT.Dispose()
            End If

            frm = New FrmFields(CType(pfViewer.LayoutType, LayoutType))

            ' Database data is loaded only while the path is still empty, so later placements
            ' reuse it.
            If sDatabasePath = "" Then
                Initialize_DBData()
            End If


            ' A descriptor is assigned only on OK. For example, Contact casts the control to
            ' IContactFieldBoundControl and sets ContactFieldDescriptor, while any unmatched type
            ' assigns nothing.
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Select Case pfViewer.LayoutType
                    Case LayoutType.Contact
                        CType(Control, IContactFieldBoundControl).ContactFieldDescriptor = CType(frm.ReturnedField, ContactFieldDescriptor)
                    Case LayoutType.Company
                        CType(Control, ICompanyFieldBoundControl).CompanyFieldDescriptor = CType(frm.ReturnedField, CompanyFieldDescriptor)
                    Case LayoutType.Group
                        CType(Control, IGroupFieldBoundControl).GroupFieldDescriptor = CType(frm.ReturnedField, GroupFieldDescriptor)
                End Select
                ' The picture-field choice follows the field choice straight away.
                SelectPictureFields()
            End If
            ' Disposed whether or not the dialog returned OK.
            frm.Dispose()
            ACTFM.LogOff()
            ACTFM = Nothing
        End Sub

        Private Function GetTypeOfLayout() As LayoutType
            'Get the type of component using this tab.

            Dim myComponent As Object
            Dim index As Integer
            ' Every component in the designer container is checked. The first one whose
            ' lower-cased type name matches a picklist class decides the result, so container
            ' order matters if several are present.
            For index = 0 To Me.Component.Site.Container.Components.Count - 1 Step 1
                myComponent = Me.Component.Site.Container.Components.Item(index)
                If myComponent.GetType().ToString.ToLower = "act.ui.picklist.nupicklistcontrol" Then
                    Return LayoutType.Contact
                ElseIf myComponent.GetType().ToString.ToLower = "act.ui.picklist.grouppicklistcontrol" Then
                    Return LayoutType.Group
                ElseIf myComponent.GetType().ToString.ToLower = "act.ui.picklist.companypicklistcontrol" Then
                    Return LayoutType.Company
                End If
            Next
            Return LayoutType.Unknown

        End Function

#End Region

#Region "Event Handlers"

        ''' <summary>
        ''' Wired to lblName in GetHitTest.
        ''' </summary>
        Private Sub Control_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
            SelectPictureFields()
        End Sub

        Private Sub SelectPictureFields()
            If Not (pfViewer Is Nothing) Then
                ' The current picture fields are passed in so the dialog starts from them.
                Dim frm As FrmPictureFields = New FrmPictureFields(pfViewer.LayoutType, pfViewer.GetPictureFields)
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Dim Index As Integer
                    Try

                        ' The list is cleared first, so the returned fields replace the old ones
                        ' rather than being appended. Each element up to the upper bound adds its
                        ' Name.
                        pfViewer.PictureFields.Clear()
                        For Index = 0 To frm.ReturnedFields.GetUpperBound(0) Step 1
                            pfViewer.PictureFields.Add(frm.ReturnedFields(Index).Name)
                        Next

                    Catch ex As Exception

                    End Try
                End If
                frm.Dispose()
                ' Raised even when the dialog is cancelled, so the designer records a change after
                ' every picture-field dialog.
                RaiseComponentChanged(Nothing, Nothing, Nothing)
            End If
        End Sub

#End Region

    End Class

End Namespace
