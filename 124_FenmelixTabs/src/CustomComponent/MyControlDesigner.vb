' Designer for the tab control in the layout designer. It listens to the host's selection service
' and opens the tab editor window at the control's screen corner when the control becomes
' selected. When something else is selected, it sets a shared shutdown flag and does not touch the
' window. The shared bAlreadyOpen flag stops a second editor from opening while one is up. A newly
' placed control gets one default TabPage, several properties are hidden from the property grid,
' and hit testing hands every mouse action to the control.
Namespace CustomComponent
    Public Class MyControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner


        ' True while the tab editor (frmNav) is open; frmNav clears it when it closes.
        Public Shared bAlreadyOpen As Boolean

        Sub New()
            MyBase.New()

        End Sub 'New

        Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
            MyBase.Initialize(component)
            ' GetService can return Nothing when the host offers no selection service, so the
            ' handler is attached only when one exists.
            Dim selection = CType(GetService(GetType(System.ComponentModel.Design.ISelectionService)), System.ComponentModel.Design.ISelectionService)
            If selection IsNot Nothing Then AddHandler selection.SelectionChanged, AddressOf Selection_Changed
        End Sub

        ' Selecting the control in the layout designer opens the tab editor just above it; selecting
        ' another component closes it.
        Private Sub Selection_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ' The sender is the selection service that raised the event; GetComponentSelected is
            ' true only while this designer's own control is among the selected components.
            If CType(sender, System.ComponentModel.Design.ISelectionService).GetComponentSelected(Me.Control) Then
                ' Selection can change many times while the control stays selected, so this guard
                ' keeps one editor open instead of stacking new ones.
                If bAlreadyOpen Then Return
                bAlreadyOpen = True
                ' Point.Empty is the control's own top-left corner, and PointToScreen turns it
                ' into screen coordinates so the editor appears over the control.
                Dim corner As Point = Me.Control.PointToScreen(Point.Empty)
                Dim nav As New frmNav(CType(Me.Control, TabControl), corner.X, corner.Y)
                nav.Show()
            ElseIf bAlreadyOpen Then
                ' Only the shared flag is set here; the editor window itself is not closed by this
                ' designer.
                bShutNavWindowDown = True
            End If
        End Sub

        Protected Overrides Sub OnCreateHandle()
            MyBase.OnCreateHandle()


        End Sub 'OnCreateHandle

        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()

            ' Here we add a TabPage
            TabPage1 = New TabPage
            ' The cast relies on the designed control being a TabControl. The new page is kept in
            ' the module-level TabPage1 field, so that field always refers to the page most
            ' recently added here.
            CType(Me.Control, TabControl).Controls.Add(TabPage1)
            TabPage1.Location = New System.Drawing.Point(4, 22)
            TabPage1.Name = "TabPage1"
            TabPage1.Size = New System.Drawing.Size(192, 74)
            TabPage1.TabIndex = 0
            TabPage1.Text = "TabPage1"

        End Sub


        ' This is to be able to remove some unused properties
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)

            properties.Remove("ImeMode")
            properties.Remove("ContextMenu")
            properties.Remove("Modifiers")
            properties.Remove("CausesValidation")
            properties.Remove("Anchor")
            properties.Remove("Cursor")
            properties.Remove("ImageList")
            properties.Remove("AllowDrop")
            properties.Remove("DrawMode")
            properties.Remove("Cursor")
            properties.Remove("ShowToolTips")
            ' The names are removed before the base call, so the base class works with the trimmed
            ' dictionary; removing a name that is absent does nothing.
            MyBase.PreFilterProperties(properties)

        End Sub

        Protected Overrides Function GetHitTest(ByVal point As Point) As Boolean

            ' Returning True for every point sends all mouse input to the control at design time,
            ' so clicks on tab headers switch tabs instead of only selecting the control.
            Return True

        End Function


    End Class 'MyControlDesigner

End Namespace
