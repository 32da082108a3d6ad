Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated variables "

#End Region

End Class
