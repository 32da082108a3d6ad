Namespace CustomComponent
    Public Class MyControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner


        Sub New()
            MyBase.New()

        End Sub 'New

        Protected Overrides Sub OnCreateHandle()
            MyBase.OnCreateHandle()


        End Sub 'OnCreateHandle

        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()

            ' Here we add a TabPage
            TabPage1 = New TabPage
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
            MyBase.PreFilterProperties(properties)

        End Sub

        Protected Overrides Function GetHitTest(ByVal point As Point) As Boolean

            Return True

        End Function


    End Class 'MyControlDesigner

End Namespace
