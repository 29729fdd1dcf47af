Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Public WithEvents CNCRouterPB As RadControls.SoftProgressBar
    Public WithEvents CNCCutterPostPB As RadControls.SoftProgressBar
End Class
