' Declares the controls of a Windows Forms dialog for editing machine settings, arranged on tab
' pages: start-up values, alarms, homing, separate X, Y and Z axis pages, a detector page, a
' machine-type page and input/output port lists. OK, Apply and Cancel buttons close the dialog,
' and a save-file dialog and an open-file dialog handle export and import. Every control field is
' declared WithEvents, so event handlers elsewhere in the partial class can attach through Handles
' clauses. The part also holds a private change flag and a Dispose override that releases the
' designer's component container before the base form is disposed.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SystemSettingForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one detaches every
    ''' Handles-bound handler from the old instance and attaches it to the new one, so replacing a
    ''' control at run time keeps its handlers.
    ''' </summary>
    Friend WithEvents BCancel As System.Windows.Forms.Button
    Friend WithEvents BApply As System.Windows.Forms.Button
    Friend WithEvents BOK As System.Windows.Forms.Button
    ''' <summary>
    ''' These two are non-visual components rather than controls: the user sees them only when they
    ''' are shown, and they take up no space on any page.
    ''' </summary>
    Friend WithEvents ExportSetting As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ImportSetting As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Each TabPage field below is one page the user can switch to; the fields that follow a page
    ''' field are the editors for the settings on that page.
    ''' </summary>
    Friend WithEvents Axis4Tab As System.Windows.Forms.TabControl
    Friend WithEvents SystemTabInitiaize As System.Windows.Forms.TabPage
    Friend WithEvents SpindleDelayL As System.Windows.Forms.Label
    Friend WithEvents PulseRateL As System.Windows.Forms.Label
    Friend WithEvents PulseRate As System.Windows.Forms.TextBox
    Friend WithEvents StopAngle As System.Windows.Forms.TextBox
    Friend WithEvents StopAngleL As System.Windows.Forms.Label
    Friend WithEvents AccelerationL As System.Windows.Forms.Label
    Friend WithEvents Acceleration As System.Windows.Forms.TextBox
    Friend WithEvents SystemTabAlarm As System.Windows.Forms.TabPage
    ''' <summary>
    ''' BigCheckBox and BigRadioButton come from the RadControls namespace, so their behaviour is
    ''' defined there rather than by the standard WinForms check box and radio button.
    ''' </summary>
    Friend WithEvents EmergencySwitchEnabled As RadControls.BigCheckBox
    Friend WithEvents AxesAlarmEnabled As RadControls.BigCheckBox
    Friend WithEvents LimitSwitchEnabled As RadControls.BigCheckBox
    Friend WithEvents SystemTabHome As System.Windows.Forms.TabPage
    Friend WithEvents HomeVelocityL As System.Windows.Forms.Label
    Friend WithEvents HomeEnabled As RadControls.BigCheckBox
    Friend WithEvents HomeVelocity As System.Windows.Forms.TextBox
    Friend WithEvents AxisTabX As System.Windows.Forms.TabPage
    Friend WithEvents X2Enabled As RadControls.BigCheckBox
    Friend WithEvents LengthXL As System.Windows.Forms.Label
    Friend WithEvents LengthX As System.Windows.Forms.TextBox
    Friend WithEvents DirectionCWX As RadControls.BigCheckBox
    Friend WithEvents MotorEnabledX As RadControls.BigCheckBox
    Friend WithEvents StepXL As System.Windows.Forms.Label
    Friend WithEvents StepX As System.Windows.Forms.TextBox
    Friend WithEvents AxisTabY As System.Windows.Forms.TabPage
    Friend WithEvents LengthYL As System.Windows.Forms.Label
    Friend WithEvents LengthY As System.Windows.Forms.TextBox
    Friend WithEvents DirectionCWY As RadControls.BigCheckBox
    Friend WithEvents MotorEnabledY As RadControls.BigCheckBox
    Friend WithEvents StepYL As System.Windows.Forms.Label
    Friend WithEvents StepY As System.Windows.Forms.TextBox
    Friend WithEvents AxisTabZ As System.Windows.Forms.TabPage
    Friend WithEvents LengthZL As System.Windows.Forms.Label
    Friend WithEvents LengthZ As System.Windows.Forms.TextBox
    Friend WithEvents DirectionCWZ As RadControls.BigCheckBox
    Friend WithEvents MotorEnabledZ As RadControls.BigCheckBox
    Friend WithEvents StepZL As System.Windows.Forms.Label
    Friend WithEvents StepZ As System.Windows.Forms.TextBox
    Friend WithEvents SystemCNCType As System.Windows.Forms.TabPage
    Friend WithEvents RouterPanel As System.Windows.Forms.Panel
    Friend WithEvents HomeOrder As System.Windows.Forms.ComboBox
    Friend WithEvents HomeAxisOrderL As System.Windows.Forms.Label
    ''' <summary>
    ''' Clockwise and counter-clockwise spindle rotation are declared as a separate pair of
    ''' radio-style controls, apart from the Cutter/Router pair and the ImaginaryHome/ActualHome
    ''' pair further down.
    ''' </summary>
    Friend WithEvents SpindleRotationCCW As RadControls.BigRadioButton
    Friend WithEvents SpindleRotationCW As RadControls.BigRadioButton
    Friend WithEvents SpindleRotationL As System.Windows.Forms.Label
    Friend WithEvents CutterPanel As System.Windows.Forms.Panel
    Friend WithEvents EncoderZ As RadControls.BigCheckBox
    Friend WithEvents PostEnabled As RadControls.BigCheckBox
    Friend WithEvents Cutter As RadControls.BigRadioButton
    Friend WithEvents Router As RadControls.BigRadioButton
    Friend WithEvents SpindleDelayT As System.Windows.Forms.TextBox
    Friend WithEvents SignalTitleLCutter As System.Windows.Forms.Label
    Friend WithEvents SignalTitleTCutter As System.Windows.Forms.TextBox
    Friend WithEvents ScrollMinT As System.Windows.Forms.TextBox
    Friend WithEvents ScrollMinMaxL As System.Windows.Forms.Label
    Friend WithEvents ScrollMaxT As System.Windows.Forms.TextBox
    Friend WithEvents ScrollEnabled As RadControls.BigCheckBox
    Friend WithEvents PreEnabled As RadControls.BigCheckBox
    Friend WithEvents SignalTitleLRouter As System.Windows.Forms.Label
    Friend WithEvents SignalTitleTRouter As System.Windows.Forms.TextBox
    Friend WithEvents ScrollStepT As System.Windows.Forms.TextBox
    Friend WithEvents Seperator2 As System.Windows.Forms.Label
    Friend WithEvents Tools As System.Windows.Forms.Button
    ''' <summary>
    ''' The home displacement text boxes for X, Y and Z sit inside this group box, so hiding or
    ''' disabling the group also affects all three.
    ''' </summary>
    Friend WithEvents HomeDGroup As System.Windows.Forms.GroupBox
    Friend WithEvents HomeDisplacementXL As System.Windows.Forms.Label
    Friend WithEvents HomeDisplacementX As System.Windows.Forms.TextBox
    Friend WithEvents HomeDisplacementYL As System.Windows.Forms.Label
    Friend WithEvents HomeDisplacementY As System.Windows.Forms.TextBox
    Friend WithEvents HomeDisplacementZL As System.Windows.Forms.Label
    Friend WithEvents HomeDisplacementZ As System.Windows.Forms.TextBox
    Friend WithEvents ToolChangerEnabled As RadControls.BigCheckBox
    Friend WithEvents AxisTabDetector As System.Windows.Forms.TabPage
    Friend WithEvents ZDetectorGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ZDetectorEnabled As RadControls.BigCheckBox
    Friend WithEvents ZDetectorVelocityL As System.Windows.Forms.Label
    Friend WithEvents ZDetectorVelocity As System.Windows.Forms.TextBox
    Friend WithEvents ZDetectorDisL As System.Windows.Forms.Label
    Friend WithEvents ZDetectorDis As System.Windows.Forms.TextBox
    Friend WithEvents ZDetectorThicknessL As System.Windows.Forms.Label
    Friend WithEvents ZDetectorThickness As System.Windows.Forms.TextBox
    Friend WithEvents UpDownEnabled As RadControls.BigCheckBox
    Friend WithEvents HomeIsLimit As RadControls.BigCheckBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents SystemI As System.Windows.Forms.TabPage
    Friend WithEvents IListL As System.Windows.Forms.Label
    ''' <summary>
    ''' The input list has two ColumnHeader fields. ListView shows column headers only in Details
    ''' view, so the captions of these columns depend on that view setting.
    ''' </summary>
    Friend WithEvents IList As System.Windows.Forms.ListView
    Friend WithEvents InportListI As System.Windows.Forms.ColumnHeader
    Friend WithEvents InportListA As System.Windows.Forms.ColumnHeader
    Friend WithEvents SystemO As System.Windows.Forms.TabPage
    Friend WithEvents OListL As System.Windows.Forms.Label
    ''' <summary>
    ''' The output list mirrors the input list, with its own two columns and its own ChangeO and
    ''' DefaultO buttons next to ChangeI and DefaultI.
    ''' </summary>
    Friend WithEvents OList As System.Windows.Forms.ListView
    Friend WithEvents OutPortListO As System.Windows.Forms.ColumnHeader
    Friend WithEvents OutPortListA As System.Windows.Forms.ColumnHeader
    Friend WithEvents ChangeI As System.Windows.Forms.Button
    Friend WithEvents ChangeO As System.Windows.Forms.Button
    Friend WithEvents DefaultI As System.Windows.Forms.Button
    Friend WithEvents DefaultO As System.Windows.Forms.Button
    Friend WithEvents ZTangent As RadControls.BigCheckBox
    Friend WithEvents ImaginaryHome As RadControls.BigRadioButton
    Friend WithEvents ActualHome As RadControls.BigRadioButton
    Friend WithEvents CalibX As System.Windows.Forms.Button
    Friend WithEvents CalibY As System.Windows.Forms.Button
    Friend WithEvents CalibZ As System.Windows.Forms.Button
    Friend WithEvents AfterCutL As System.Windows.Forms.Label
    Friend WithEvents AfterCut As System.Windows.Forms.TextBox
    Friend WithEvents Rotary As RadControls.BigCheckBox
    Friend WithEvents XRotaryEnabled As RadControls.BigCheckBox
    Friend WithEvents YRotaryEnabled As RadControls.BigCheckBox
    ''' <summary>
    ''' The LimitVX, LimitVY and LimitVZ text boxes each pair with a label field, following the same
    ''' label/editor naming used by the other numeric settings on this form.
    ''' </summary>
    Friend WithEvents LimitVXL As System.Windows.Forms.Label
    Friend WithEvents LimitVX As System.Windows.Forms.TextBox
    Friend WithEvents LimitVYL As System.Windows.Forms.Label
    Friend WithEvents LimitVY As System.Windows.Forms.TextBox
    Friend WithEvents LimitVZL As System.Windows.Forms.Label
    Friend WithEvents LimitVZ As System.Windows.Forms.TextBox
    Friend WithEvents HomeNecessary As RadControls.BigCheckBox

    ''' <summary>
    ''' A Boolean field in Visual Basic starts as False, so the form begins in the unchanged state
    ''' until its own code sets this flag; the designer never touches it.
    ''' </summary>
    Private DataChanged As Boolean

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when the call comes from the finalizer, and managed objects must not
        ' be touched then. components stays Nothing when the designer created no components that
        ' need the container, so both checks are required before calling Dispose on it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run on both paths. It disposes the form's child controls and releases
        ' the window handle, so skipping it would leak those resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
