' Holds a Windows Forms list view item together with an untyped record object.
Option Strict On
Option Explicit On
Option Infer Off

Public Class AutoUpdateDelayDetails
    Public Property Item As System.Windows.Forms.ListViewItem
	Public Property CurrentRecord As Object
End Class
