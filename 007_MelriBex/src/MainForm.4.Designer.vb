Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Public WithEvents CNCCutterPrePB As RadControls.SoftProgressBar
End Class
