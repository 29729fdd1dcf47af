Imports RadControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents OFDialog As OpenFileDialog
	Friend WithEvents JogScroll As RadControls.BigScroll
	Friend WithEvents XJogLabel As Label
	Friend WithEvents JogZP As Button
	Friend WithEvents JogTypeL As Button
	Friend WithEvents JogXPYP As Button
	Friend WithEvents JogXNYP As Button
	Friend WithEvents JogTypeR As Button
	Friend WithEvents JogYP As Button
	Friend WithEvents JogZN As Button
	Friend WithEvents JogXN As Button
	Friend WithEvents JogXPYN As Button
	Friend WithEvents JogYN As Button
	Friend WithEvents JogXP As Button
	Friend WithEvents JogXNYN As Button
	Friend WithEvents ZeroPositionX As Button
	Friend WithEvents ZeroPositionZ As Button
	Friend WithEvents ZeroPositionY As Button
	Friend WithEvents NavigatorGroup As GroupBox
	Friend WithEvents NavigatorVelocity As TextBox
	Friend WithEvents NavigatorPlayBackward As Button
	Friend WithEvents NavigatorPlayForward As Button
	Friend WithEvents NavigatorScroll As RadControls.BigScroll
	Friend WithEvents NavigatorReset As Button
	Friend WithEvents Logo As PictureBox
	Friend WithEvents ControllerSignal As Signal
	Friend WithEvents SetHome As Button
	Friend WithEvents ZSignal As Signal
	Friend WithEvents YSignal As Signal
	Friend WithEvents XSignal As Signal
	Friend WithEvents EmergencySignal As Signal
	Friend WithEvents PowerSignal As Signal
	Friend WithEvents ReferenceX As TextBox
	Friend WithEvents ReferenceY As TextBox
	Friend WithEvents ReferenceZ As TextBox
	Friend WithEvents GoHome As Button
	Friend WithEvents GoToReference As Button
	Friend WithEvents ControllerStatusGroup As GroupBox
	Friend WithEvents LimitSignal As Signal
	Friend WithEvents NavigatorSignal As Signal
	Friend WithEvents JogGroup As GroupBox
	Friend WithEvents RelativeGroup As GroupBox
	Friend WithEvents RelativeLabel As Label
	Friend WithEvents AbsoluteGroup As GroupBox
	Friend WithEvents AbsoluteLabel As Label
	Friend WithEvents MainGCodeList As ElveTro.GCodeList
	Friend WithEvents LogoGroup As GroupBox
	Friend WithEvents AbsolutePosition As ViewPosition
	Friend WithEvents RelativePosition As ViewPosition
	Friend WithEvents StatusLayout As TableLayoutPanel
	Friend WithEvents QHTimer As Timer
	Friend WithEvents QHToolTip As ToolTip
	Friend WithEvents AlarmSignal As Signal
	Friend WithEvents MainToolPanel As Panel
	Friend WithEvents mnuFile As Button
	Friend WithEvents mnuExit As Button
	Friend WithEvents mnuSetting As Button
	Friend WithEvents mnuReport As Button
	Friend WithEvents mnuEdit As Button
	Friend WithEvents mnuMinimize As Button
	Friend WithEvents mnuView As Button
	Friend WithEvents mnuHelp As Button
	Friend WithEvents ZoomCMS As ContextMenuStrip
	Friend WithEvents CMSZoomFit As ToolStripMenuItem
	Friend WithEvents CMSZoomAll As ToolStripMenuItem
	Friend WithEvents mnuZoom As Button
	Friend WithEvents ViewCMS As ContextMenuStrip
	Friend WithEvents CMSIsometric As ToolStripMenuItem
	Friend WithEvents CMSTop As ToolStripMenuItem
	Friend WithEvents CMSFront As ToolStripMenuItem
	Friend WithEvents CMSRight As ToolStripMenuItem
	Friend WithEvents CMSZoomOut As ToolStripMenuItem
	Friend WithEvents CMSZoomIn As ToolStripMenuItem
	Friend WithEvents HelpCMS As ContextMenuStrip
	Friend WithEvents CMSHelpIndex As ToolStripMenuItem
	Friend WithEvents CMSHelpContent As ToolStripMenuItem
	Friend WithEvents CMSHelpGM As ToolStripMenuItem
	Friend WithEvents CMSHelpQuick As ToolStripMenuItem
	Friend WithEvents CMSHelpAbout As ToolStripMenuItem
	Friend WithEvents HelpSeparatorA As ToolStripSeparator
	Friend WithEvents NavigatorPause As Button
	Friend WithEvents MainPathViewer As ElveTro.PathViewer
	Friend WithEvents CNCGroup As GroupBox
	Friend WithEvents CNCRouter As Panel
	Friend WithEvents CNCScrollText As TextBox
	Friend WithEvents CNCScroll As RadControls.BigScroll
	Friend WithEvents CNCSignal As Signal
	Friend WithEvents CNCRouterZDetector As Button
	Friend WithEvents CNCRouterToolL As Label
	Friend WithEvents CNCRouterToolsList As ComboBox
	Friend WithEvents CNCRouterSensor As Button
	Friend WithEvents CNCRouterPower As Button
	Friend WithEvents CNCCutter As Panel
	Friend WithEvents CNCCutterRapid As Button
	Friend WithEvents CNCCutterPower As Button
	Friend WithEvents CNCCutterPostC As ComboBox
	Friend WithEvents CNCCutterPreC As ComboBox
	Friend WithEvents CNCCutterPostL As Label
	Friend WithEvents CNCCutterPreL As Label
	Friend WithEvents SettingCMS As ContextMenuStrip
	Friend WithEvents SettingImport As ToolStripMenuItem
	Friend WithEvents SettingHotkey As ToolStripMenuItem
	Friend WithEvents SettingSystem As ToolStripMenuItem
	Friend WithEvents SettingGeneral As ToolStripMenuItem
	Friend WithEvents SettingExport As ToolStripMenuItem
	Friend WithEvents SettingSeperatorB As ToolStripSeparator
	Friend WithEvents SettingSecurity As ToolStripMenuItem
	Friend WithEvents FileCMS As ContextMenuStrip
	Friend WithEvents FileClear As ToolStripMenuItem
	Friend WithEvents FileSeperatorA As ToolStripSeparator
	Friend WithEvents FileSave As ToolStripMenuItem
	Friend WithEvents FileOpen As ToolStripMenuItem
	Friend WithEvents ExportSetting As SaveFileDialog
	Friend WithEvents ImportSetting As OpenFileDialog
	Friend WithEvents FileExit As ToolStripMenuItem
	Friend WithEvents FileSeperatorB As ToolStripSeparator
	Friend WithEvents ZJogValue As TextBox
	Friend WithEvents YJogValue As TextBox
	Friend WithEvents XJogValue As TextBox
	Friend WithEvents EditCMS As ContextMenuStrip
	Friend WithEvents EditScale As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents EditFlipV As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents EditFlipH As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents EditRotate As ToolStripMenuItem
	Friend WithEvents SFDialog As SaveFileDialog
	Friend WithEvents SettingSeperatorC As ToolStripSeparator
	Friend WithEvents SettingColor As ToolStripMenuItem
	Friend WithEvents FileOpenRecent As ToolStripMenuItem
	Friend WithEvents NavigatorFeed As Label
	Friend WithEvents YJogLabel As Label
	Friend WithEvents ZJogLabel As Label
	Friend WithEvents ReferenceGroup As GroupBox
	Friend WithEvents ReferenceGroupY As GroupBox
	Friend WithEvents ReferenceGroupX As GroupBox
	Friend WithEvents ReferenceGroupZ As GroupBox
	Friend WithEvents Report As Reporter
	Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
	Friend WithEvents SettingSeperatorE As ToolStripSeparator
	Friend WithEvents SettingRemote As ToolStripMenuItem
	Friend WithEvents SettingResetAlarm As ToolStripMenuItem
	Friend WithEvents SettingSeperatorF As ToolStripSeparator
    Friend WithEvents SettingActivation As ToolStripMenuItem
    Friend WithEvents EditSA As ToolStripSeparator
    Friend WithEvents ToolsClearPoints As ToolStripMenuItem
    Friend WithEvents ToolsSheetAlign As ToolStripMenuItem
    Friend WithEvents ToolsSetPoint As ToolStripMenuItem
    Friend WithEvents EditEditGCode As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents FileSeperatorC As ToolStripSeparator
    Friend WithEvents FileRunFromHere As ToolStripMenuItem
    Friend WithEvents CNCSignalC As Signal
    Friend WithEvents DiameterL As Label
    Friend WithEvents Diameter As TextBox
    Friend WithEvents FileGotoLineNumber As ToolStripMenuItem

    Private Const CurserStep As Integer = 16
    Private Const OFFilter As String = "Standard G-Code (CNC)|*.cnc|FANUC G-Code (FAN)|*.fan|FelexiCAM G-Code (GC)|*.gc|LANLALIN G-Code (RGC)|*.rgc|TAP G-Code (TAP)|*.tap|WoodCAM G-Code (WGC)|*.wgc|DXF Files|*.dxf|Brineto Decode File|*.ren|All Available Format|*.cnc;*.fan;*.gc;*.rgc;*.tap;*.wgc;*.dxf;*.ren|All (*.*)|*.*"
    Private Const OFDedaultIndex As Integer = 9
    Private Const SFFilter As String = "Standard G-Code (CNC)|*.cnc|All (*.*)|*.*"
    Private MouseMoved As Point
    Private ACount As Integer
    Private ACount0 As Integer
    Private PauseUp As Boolean
    Friend SubAction As MainForm.SubActionFlag
    Private RunDirection As ElveTro.Driver.RunDirectionFlags
    Private PathX As Single
    Private PathY As Single
    Private PathZ As Single
    Friend LastX As Single
    Friend LastY As Single
    Friend LastZ As Single
    Private PauseGoUp As Single
    Private SleepActionArray(255) As MainForm.SleepActionStructure
    Private SleepAction As MainForm.SleepActionStructure
    Private SleepActionCount As Integer
    Private CurrentTool As Integer
    Private HotKeyDown(100) As Integer
    Private OriginalFeed As String
    Friend WithEvents GCode As New OblaFen.GCodeReader
    Public TS As String()
    Public TSCount As Integer
    Public TSG As Integer
    Private OnColor As Color = Color.LightGreen
    Private OffColor As Color = SystemColors.Control
    Private CNCTypeValue As MainModule.CNCTypeFlag
    Private HomeVelocity As Single
    Private HomeOrder As String
    Private JogContinuousValue As Boolean
    Private GCodeZFactor As Single
    Private JogScrollC As Integer
    Private JogScrollI As Integer
    Public Access As Integer
    Public Work As Boolean
    Private IBlocksP100 As Single
    Private Offseting As Boolean
    Private Destinating As Boolean
    Private DestSource As Integer
    Private Running As Boolean
    Private Loading As Boolean
    Public TraverseVelocity As Single
    Public WorkVelocity As Single
    Private M01 As Boolean
    Private ShutDown As Boolean
    Private MinimizeDisabled As Boolean
    Private XJogVelocity As Single
    Private YJogVelocity As Single
    Private ZJogVelocity As Single
    Private JogVelocity As Single
    Private XJogStep As Single
    Private YJogStep As Single
    Private ZJogStep As Single
    Private OverallView As Boolean
    Private ViewDirection As String
    Private ZoomType As String
    Private BlockFile As System.IO.StreamWriter
    Private LastBlock As Integer
    Private FeedPreText As String = "F(mm/s) "
    Friend GReferenceX As Single
    Friend GReferenceY As Single
    Friend GReferenceZ As Single
    Friend SpindleWasOff As Boolean
    Public ToolsArray(MainModule.MaxToolNumber) As Integer
    Public FirstTool As Integer
    Private SheetPoint(2) As PointF
    Private SheetPCount As Integer
    Private JogRRX As Single
    Private JogRRY As Single
    Private JogRRZ As Single
    Private JogRRActiveX As Boolean
    Private JogRRActiveY As Boolean
    Private JogRRActiveZ As Boolean
    Private DeltaTool As Integer
    Private ToolRS As Boolean
    Private M4Timer As Boolean
    Private ShowMainPosition As Boolean = True
End Class
