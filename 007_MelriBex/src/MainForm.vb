Imports System.Drawing.Drawing2D
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Control Declarations"
#End Region

End Class
