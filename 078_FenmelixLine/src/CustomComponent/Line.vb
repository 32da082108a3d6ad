' Provides a line control for a layout designer: Line is a black Panel whose Height is the line's
' thickness, and MyControlDesigner controls how it is edited at design time. When the designer
' sets the component's defaults, it paints the control black. It also sets the height to one pixel
' once the control's handle exists. The selection rules allow only moving and width resizing, so
' thickness changes only through the three designer verbs. Each verb reports a component change so
' the design surface learns of the edit.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports Act.Shared.ComponentModel

Namespace CustomComponent
    Public Class MyControlDesigner
        Inherits LayoutControlDesigner

        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()
            ' A black panel a pixel high looks like a drawn line.
            Control.BackColor = Color.Black
            ' The handler runs when the control gets its handle, so a new control starts one pixel
            ' thick.
            AddHandler Control.HandleCreated, AddressOf Make1Height
        End Sub
        Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
            Get
                ' The flags are separate bits, so + combines them like Or. Leaving out TopSizeable
                ' and BottomSizeable stops the user from dragging the height.
                Return System.Windows.Forms.Design.SelectionRules.Visible + System.Windows.Forms.Design.SelectionRules.Moveable + System.Windows.Forms.Design.SelectionRules.LeftSizeable + System.Windows.Forms.Design.SelectionRules.RightSizeable
            End Get
        End Property

        ''' <summary>
        ''' Entries are removed before the base call. Remove leaves the dictionary unchanged when a
        ''' key is absent.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
            properties.Remove("ImageList")
            properties.Remove("ImageIndex")
            properties.Remove("AllowDrop")
            properties.Remove("ContextMenu")
            properties.Remove("DialogResult")
            properties.Remove("Modifiers")
            properties.Remove("CausesValidation")
            properties.Remove("Anchor")
            properties.Remove("BackgroundImage")
            properties.Remove("RightToLeft")
            properties.Remove("ImeMode")
            properties.Remove("TabIndex")
            properties.Remove("TabStop")
            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMargin")
            properties.Remove("AutoScrollMinSize")
            ' These keys must match the dictionary entries exactly, including the " on EnterStop"
            ' suffix.
            properties.Remove("EnterIndex on EnterStop")
            properties.Remove("EnterStop on EnterStop")
            properties.Remove("Font")
            properties.Remove("ForeColor")
            properties.Remove("Cursor")
            properties.Remove("Dock")
            properties.Remove("DockPadding")
            MyBase.PreFilterProperties(properties)
        End Sub

        Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
            Get
                ' A new collection with new verbs is built every time the designer reads this
                ' property.
                Dim ret As New System.ComponentModel.Design.DesignerVerbCollection

                Dim verbThicker, verbThinner, verbOnePixel As DesignerVerb

                verbThicker = New DesignerVerb("+1px thick", AddressOf Me.IncreaseHeight)
                ret.Add(verbThicker)

                verbThinner = New DesignerVerb("-1px thick", AddressOf Me.DecreaseHeight)
                ret.Add(verbThinner)

                verbOnePixel = New DesignerVerb("Thickness: 1px", AddressOf Me.Make1Height)
                ret.Add(verbOnePixel)

                Return ret
            End Get
        End Property

        ''' <summary>
        ''' Only the height changes, so 3 becomes 4 and the width stays as it is. Nothing is passed
        ''' for the member and values, so the change is reported in general terms.
        ''' </summary>
        Private Sub IncreaseHeight(ByVal sender As Object, ByVal e As EventArgs)
            Control.Height += 1
            RaiseComponentChanged(Nothing, Nothing, Nothing)
        End Sub

        Private Sub DecreaseHeight(ByVal sender As Object, ByVal e As EventArgs)
            ' The guard keeps the thickness at one pixel or more. At height 1 nothing changes and
            ' no change is raised.
            If Control.Height > 1 Then
                Control.Height -= 1
                RaiseComponentChanged(Nothing, Nothing, Nothing)
            End If
        End Sub
        ''' <summary>
        ''' The verb and the HandleCreated event both use this handler, which is why it has an event
        ''' signature. It raises a change even when the height is already 1.
        ''' </summary>
        Private Sub Make1Height(ByVal sender As Object, ByVal e As EventArgs)
            Control.Height = 1
            RaiseComponentChanged(Nothing, Nothing, Nothing)
        End Sub
    End Class

    ''' <summary>
    ''' The Designer attribute ties this control to MyControlDesigner.
    ''' </summary>
    <CustomControl(True), _
    LayoutToolboxItemFriendlyNameAttribute(), _
    Designer(GetType(MyControlDesigner))> _
    Public Class Line
        Inherits Panel

        Private m_Path As String
        ''' <summary>
        ''' Returns the cVersion constant declared in Module1.
        ''' </summary>
        Public ReadOnly Property version() As String
            Get
                Return cVersion
            End Get
        End Property

        Private Enum Status
            NotChecked
            OK
            NotOK
        End Enum


        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "Line"
            End Get
        End Property

    End Class
End Namespace
