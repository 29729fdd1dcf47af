''' <summary>
''' A settings dialog that copies values from the Setting store, Status and MainForm into its
''' controls when it loads, and writes them back when Apply or OK is pressed. SetSetting fills the
''' controls. BApply_Click stores the edited values, hands the six work offsets to
''' MainForm.ToolChanger, then calls SetSetting again so the form shows the values as read back. OK
''' runs Apply and then closes. The DataChanged flag, set by any Apply, decides the DialogResult the
''' caller receives when the form closes.
''' </summary>
Public Class GeneralSettingForm
    ''' <summary>
    ''' Becomes True once Apply has run, even if the user later leaves with Cancel.
    ''' </summary>
    Private DataChanged As Boolean
    ''' <summary>
    ''' Each array declared with upper bound 5 holds six boxes. Index 0 to 5 maps to G54 through
    ''' G59, which lets the loops and the capture handler address the offsets by number.
    ''' </summary>
    Private G5X(5) As TextBox, G5Y(5) As TextBox, G5Z(5) As TextBox
    Public Sub New()
        InitializeComponent()
        G5X(0) = G54X : G5Y(0) = G54Y : G5Z(0) = G54Z
        G5X(1) = G55X : G5Y(1) = G55Y : G5Z(1) = G55Z
        G5X(2) = G56X : G5Y(2) = G56Y : G5Z(2) = G56Z
        G5X(3) = G57X : G5Y(3) = G57Y : G5Z(3) = G57Z
        G5X(4) = G58X : G5Y(4) = G58Y : G5Z(4) = G58Z
        G5X(5) = G59X : G5Y(5) = G59Y : G5Z(5) = G59Z
    End Sub

    Private Sub BOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOK.Click

        ' Passes Nothing for both arguments because BApply_Click ignores them. It sets
        ' DataChanged, so closing afterwards reports OK.
        BApply_Click(Nothing, Nothing)
        Close()
    End Sub

    Private Sub BCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCancel.Click
        Close()
    End Sub

    Private Sub SettingForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' A single Apply followed by Cancel still returns OK, since the stored settings did
        ' change.
        If DataChanged Then
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub SettingForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataChanged = False
        SetSetting()
        CheckControlsEnabled(Me)
    End Sub

    Sub SetSetting()
        KeepZUp.Checked = Setting.GetValue("KeepZUp", False)
        FirstWorkPosition.Checked = Setting.GetValue("FirstWorkPosition", False)
        TransformInCenter.Checked = Setting.GetValue("TransformInCenter", True)
        ReadReverse.Checked = Setting.GetValue("ReadReverse", False)
        ShutDown.Checked = Setting.GetValue("ShutDown", False)
        MinimizeDisabled.Checked = Setting.GetValue("MinimizeDisabled", False)
        M01Enabled.Checked = Setting.GetValue("M01Enabled", False)
        PauseGoUp.Text = Setting.GetValue("PauseGoUp", 0.0F)
        IncrementalIJK.Checked = Setting.GetValue("IncrementalIJK", True)
        ' This value is read from Status but saved under the "ResetPosition" key in Setting.
        ResetPosition.Checked = Status.ResetPosition

        ' The velocities come from MainForm's current values rather than from Setting, although
        ' Apply writes them to Setting.
        WorkVelocity.Text = MainForm.WorkVelocity
        TraverseVelocity.Text = MainForm.TraverseVelocity
        XJogVelocityT.Text = Setting.GetValue("XJogVelocity", 10.0F)
        XJogStepT.Text = Setting.GetValue("XJogStep", 1.0F)
        YJogVelocityT.Text = Setting.GetValue("YJogVelocity", 10.0F)
        YJogStepT.Text = Setting.GetValue("YJogStep", 1.0F)
        ZJogVelocityT.Text = Setting.GetValue("ZJogVelocity", 10.0F)
        ZJogStepT.Text = Setting.GetValue("ZJogStep", 1.0F)
        JogVelocityT.Text = Setting.GetValue("JogVelocity", 10.0F)

        ShowBlockNumber.Checked = MainForm.MainGCodeList.ShowBlockNumber
        GridLine.Text = MainForm.MainPathViewer.Gridline
        SplashTimeOut.Text = Setting.GetValue("SplashTimeOut", 3.0F)

        AtTheEndGoPark.Checked = Setting.GetValue("AtTheEndGoHome", False)
        ParkPositionX.Text = Status.ParkPositionX
        ParkPositionY.Text = Status.ParkPositionY
        ParkPositionZ.Text = Status.ParkPositionZ
        FeedStep.Text = Status.FeedStep
        JogStep.Text = Status.JogStep

        JogRR.Checked = Status.JogReplaceReference

        ' IIf evaluates both branches, so each GReference array entry is read even when its axis
        ' is disabled. A disabled axis shows empty text.
        For i As Int32 = 0 To 5
            G5X(i).Text = IIf(Status.XEnabled, MainForm.ToolChanger.GReferenceXA(i), "")
            G5Y(i).Text = IIf(Status.YEnabled, MainForm.ToolChanger.GReferenceYA(i), "")
            G5Z(i).Text = IIf(Status.ZEnabled, MainForm.ToolChanger.GReferenceZA(i), "")
        Next
        DefaultG5X.SelectedIndex = MainForm.ToolChanger.GReferenceIndex
    End Sub

    Private Sub BApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BApply.Click
        DataChanged = True
        Setting.SetValue("KeepZUp", KeepZUp.Checked)
        Setting.SetValue("TransformInCenter", TransformInCenter.Checked)
        Setting.SetValue("FirstWorkPosition", FirstWorkPosition.Checked)
        Setting.SetValue("ReadReverse", ReadReverse.Checked)
        Setting.SetValue("ShutDown", ShutDown.Checked)
        Setting.SetValue("MinimizeDisabled", MinimizeDisabled.Checked)
        Setting.SetValue("M01Enabled", M01Enabled.Checked)
        ' Numeric text boxes go through LL with a lower and upper bound before being stored.
        Setting.SetValue("PauseGoUp", LL(PauseGoUp.Text, 0, Single.MaxValue))
        Setting.SetValue("IncrementalIJK", IncrementalIJK.Checked)

        Setting.SetValue("ResetPosition", ResetPosition.Checked)

        Setting.SetValue("WorkVelocity", LL(WorkVelocity.Text, 0, Single.MaxValue))
        Setting.SetValue("TraverseVelocity", LL(TraverseVelocity.Text, 0, Single.MaxValue))
        ' The per-axis jog velocity and step bounds use ten times the RPC minimum velocity and
        ' step. The general JogVelocity bound uses the unscaled minimum.
        Setting.SetValue("XJogVelocity", LL(XJogVelocityT.Text, MainForm.RPC.XYZMinVelocity * 10, MainForm.RPC.XYZMaxVelocity))
        Setting.SetValue("XJogStep", LL(XJogStepT.Text, MainForm.RPC.XYZStep * 10, Single.MaxValue))
        Setting.SetValue("YJogVelocity", LL(YJogVelocityT.Text, MainForm.RPC.XYZMinVelocity * 10, MainForm.RPC.XYZMaxVelocity))
        Setting.SetValue("YJogStep", LL(YJogStepT.Text, MainForm.RPC.XYZStep * 10, Single.MaxValue))
        Setting.SetValue("ZJogVelocity", LL(ZJogVelocityT.Text, MainForm.RPC.XYZMinVelocity * 10, MainForm.RPC.XYZMaxVelocity))
        Setting.SetValue("ZJogStep", LL(ZJogStepT.Text, MainForm.RPC.XYZStep * 10, Single.MaxValue))

        Setting.SetValue("JogVelocity", LL(JogVelocityT.Text, MainForm.RPC.XYZMinVelocity, MainForm.RPC.XYZMaxVelocity))

        Setting.SetValue("ShowBlockNumber", ShowBlockNumber.Checked)
        Setting.SetValue("GridLine", LL(GridLine.Text, 10, Single.MaxValue))
        Setting.SetValue("SplashTimeOut", LL(SplashTimeOut.Text, 0, 10))

        Setting.SetValue("AtTheEndGoHome", AtTheEndGoPark.Checked)
        Setting.SetValue("ParkPositionX", LL(ParkPositionX.Text, Single.MinValue, Single.MaxValue))
        Setting.SetValue("ParkPositionY", LL(ParkPositionY.Text, Single.MinValue, Single.MaxValue))
        Setting.SetValue("ParkPositionZ", LL(ParkPositionZ.Text, Single.MinValue, Single.MaxValue))
        ' Val reads only the leading number, so text such as "abc" is stored as 0. No bounds are
        ' applied here.
        Setting.SetValue("FeedStep", Val(FeedStep.Text))
        Setting.SetValue("JogStep", Val(JogStep.Text))

        Setting.SetValue("JogReplaceReference", JogRR.Checked)

        For i As Int32 = 0 To 5
            ' Disabled axes are skipped, so their empty boxes never overwrite stored offsets with
            ' 0. Offsets are rounded to three decimals; for example, 12.34567 becomes 12.346.
            If Status.XEnabled Then MainForm.ToolChanger.GReferenceXA(i) = CSng(Math.Round(Val(G5X(i).Text), 3))
            If Status.YEnabled Then MainForm.ToolChanger.GReferenceYA(i) = CSng(Math.Round(Val(G5Y(i).Text), 3))
            If Status.ZEnabled Then MainForm.ToolChanger.GReferenceZA(i) = CSng(Math.Round(Val(G5Z(i).Text), 3))
        Next
        MainForm.ToolChanger.GReferenceIndex = DefaultG5X.SelectedIndex

        ' MainForm refreshes first, then the offsets are saved and Setting is flushed. The reload
        ' that follows then shows what MainForm and ToolChanger now hold.
        MainForm.RefreshGeneralSetting()
        MainForm.ToolChanger.SaveGReference()
        Setting.Flush()
        Call SetSetting()
    End Sub

    Private Sub G5459B_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                                          G54B.Click, G55B.Click, _
                                                                          G56B.Click, G57B.Click, _
                                                                          G58B.Click, G59B.Click

        ' The offset index comes from the button name. For "G56B", Substring(1, 2) gives "56", and
        ' 56 - 54 = 2. This needs every handled button named "G5nB" and uses late binding on
        ' sender.
        Dim i As Int32 = CInt(sender.name.Substring(1, 2)) - 54
        ' Copies the machine's current RPC coordinates into the chosen offset row. Nothing is
        ' stored until Apply.
        G5X(i).Text = IIf(Status.XEnabled, MainForm.RPC.X, "")
        G5Y(i).Text = IIf(Status.YEnabled, MainForm.RPC.Y, "")
        G5Z(i).Text = IIf(Status.ZEnabled, MainForm.RPC.Z, "")
    End Sub

End Class
