' Extends the Windows Forms month calendar with a design-time designer that strips six layout and
' behavior properties from the property grid. The Designer attribute attaches that designer to the
' control, and the control adds a fixed toolbox name plus a version string read from a shared
' module constant.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Act.Shared.ComponentModel


Namespace CustomComponent

    Public Class MyControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner

		Public Overrides Sub OnSetComponentDefaults()
			MyBase.OnSetComponentDefaults()

		End Sub


		Protected Overrides Sub PreFilterProperties(ByVal Properties As IDictionary)
            ' Removals run before the base call, so the base designer only ever sees the reduced
            ' property set.
            Properties.Remove("AllowDrop")
            Properties.Remove("ContextMenu")
            Properties.Remove("Modifiers")
            Properties.Remove("CausesValidation")
            Properties.Remove("Anchor")
            Properties.Remove("Dock")

            MyBase.PreFilterProperties(Properties)
        End Sub
    End Class

	<TabableAttribute(True)> _
    <CustomControlAttribute(True)> _
	<Designer(GetType(MyControlDesigner))> _
	<ToolboxItemFilter("Standard")> _
	<LayoutToolboxItemFriendlyName()> _
    Public Class MonthCalendar
        Inherits System.Windows.Forms.MonthCalendar

		Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
			Get
				Return "MonthCalendar"
			End Get
		End Property

        Public ReadOnly Property version() As String
            Get
                ' Every instance returns the same compile-time constant.
                Return Module1.cVersion
            End Get
        End Property

	End Class


End Namespace
