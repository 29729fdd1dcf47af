Imports System.Reflection
Imports LorviNor

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' MainForm in a child process: "close" sets some settings and closes it (closing ends the
''' process); "show" opens it again and prints what it restored.
''' </summary>
Public Module Child
    ''' <summary>
    ''' Args(0) chooses the mode, so the child needs one argument, "close" or "show". The window is
    ''' shown before any of its controls is set or read.
    ''' </summary>
    Public Sub Main(ByVal Args() As String)
        Dim F As New MainForm()
        F.Show()
        ' In "close" mode each setting gets a value other than its default, and the ToolDrop
        ' section is toggled by its title button. The closing window ends the process, so only
        ' "show" mode reaches the print below.
        If Args(0) = "close" Then
            Ctl(Of RadioButton)(F, "YAxisLine").Checked = True
            Ctl(Of CheckBox)(F, "Negative").Checked = True
            Ctl(Of TextBox)(F, "XLength").Text = "57"
            Ctl(Of TrackBar)(F, "TrackWidth").Value = 33
            Ctl(Of Button)(Ctl(Of Object)(F, "ToolDrop"), "TitleButton").PerformClick()
            F.Close()
        End If
        ' Prints five values joined by spaces, in the order the parent test compares them: radio
        ' button, check box, length text, track bar value and drop state, e.g. "True True 57 33
        ' False".
        Console.WriteLine(String.Join(" ", Ctl(Of RadioButton)(F, "YAxisLine").Checked, Ctl(Of CheckBox)(F, "Negative").Checked,
            Ctl(Of TextBox)(F, "XLength").Text, Ctl(Of TrackBar)(F, "TrackWidth").Value, Ctl(Of Object)(F, "ToolDrop").Droped))
        ' Ends the child with code 0 while its window is still open. This closes standard output,
        ' so the parent's ReadToEnd returns.
        Environment.Exit(0)
    End Sub

    ''' <summary>
    ''' Reads the private field named "_" plus Name, which is the backing field Visual Basic gives a
    ''' WithEvents control. A wrong name makes GetField return Nothing, and the GetValue call then
    ''' throws. T is only a cast, so Ctl(Of Object) gives late-bound access to members such as
    ''' FileName or Droped.
    ''' </summary>
    Public Function Ctl(Of T)(ByVal Owner As Object, ByVal Name As String) As T
        Return CType(Owner.GetType().GetField("_" & Name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Owner), T)
    End Function
End Module

''' <summary>
''' xUnit makes a new instance for each test, so F holds only that test's window. The assembly
''' attribute above runs the tests one at a time, so the shared work folder and the windows never
''' overlap.
''' </summary>
Public Class LorviNorTests
    Implements IDisposable

    ''' <summary>
    ''' The process id keeps separate test runs apart. Home is also the HOME of the child processes
    ''' in the settings test.
    ''' </summary>
    Private Shared ReadOnly Home As String = Path.Combine(Path.GetTempPath(), "lorvinor-tests-" & Process.GetCurrentProcess().Id)
    ''' <summary>
    ''' Every image and G-code file the tests load or save goes into this subfolder of Home.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Home, "work")
    Private F As MainForm

    ''' <summary>
    ''' Runs once before the class is first used, so the folders are wiped and made once per run,
    ''' not once per test.
    ''' </summary>
    Shared Sub New()
        ' An earlier process of the same id may have left files here; a save over them would ask to overwrite.
        If Directory.Exists(Home) Then Directory.Delete(Home, True)
        Directory.CreateDirectory(Dir)
    End Sub

    ''' <summary>
    ''' Shorthand for Ctl on the current test's window; Open must have set F first.
    ''' </summary>
    Private Function C(Of T)(ByVal Name As String) As T
        Return Ctl(Of T)(F, Name)
    End Function

    ''' <summary>Opens the main window; nothing in this process writes the settings, so they are the defaults.</summary>
    Private Sub Open()
        ' A new window for each test, so no control state carries over from an earlier test.
        F = New MainForm()
        F.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only hides the window. Closing the main window ends the process, as the Child module
        ' relies on, and that would end the test run.
        If F IsNot Nothing Then F.Hide()
    End Sub

    ''' <summary>Clicks a button whose handler opens a file dialog, and accepts the dialog with FileName.</summary>
    Private Sub ClickWithDialog(ByVal Button As String, ByVal Dialog As String, ByVal FileName As String)
        ' The file name is set on the dialog component before the click. The dialog then opens
        ' with it filled in, and accepting returns that name.
        Ctl(Of Object)(F, Dialog).FileName = FileName
        ' The button's handler shows the dialog modally, so PerformClick does not return until the
        ' dialog closes. This timer ticks on the same thread, inside the dialog's message loop,
        ' and presses the dialog's button from there.
        Dim T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               ' Every 200 ms it searches each open form other than the main
                               ' window, through nested controls, for a button reading Open or
                               ' Save once the mnemonic & is removed (e.g. "&Open"). The timer
                               ' stops before the click so it cannot fire again, and Return ends
                               ' the search at the first match.
                               For Each Form As Form In Application.OpenForms
                                   If Form Is F Then Continue For
                                   For Each B In Descendants(Form).OfType(Of Button)()
                                       If B.Text.Replace("&", "") = "Open" OrElse B.Text.Replace("&", "") = "Save" Then
                                           T.Stop() : B.PerformClick() : Return
                                       End If
                                   Next
                               Next
                           End Sub
        T.Start()
        C(Of Button)(Button).PerformClick()
        ' Reached after the dialog has closed and the handler has finished; it also stops the
        ' timer if the click showed no dialog.
        T.Stop()
    End Sub

    Private Shared Function Descendants(ByVal Parent As Control) As IEnumerable(Of Control)
        ' Lists each control and then its children, recursing to any depth; a control with no
        ' children adds nothing further.
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(X) {X}.Concat(Descendants(X)))
    End Function

    ''' <summary>An image of one grey, its first Black columns black, saved as a file the program loads.
    ''' A PNG not named .png, so Mono's file dialog lists no image: its thumbnail thread holds a lock
    ''' while it waits for the dialog's thread, and a click on Open then waits for that lock.</summary>
    Private Function GreyImage(ByVal Grey As Integer, ByVal W As Integer, ByVal H As Integer, ByVal Black As Integer) As String
        ' The name carries the grey and the black width, so equal arguments write over the same
        ' file. The .img extension keeps the dialog from listing it as an image, as the summary
        ' explains.
        Dim File As String = Path.Combine(Dir, "grey" & Grey & "_" & Black & ".img")
        Using Bmp As New Bitmap(W, H)
            Using G = Graphics.FromImage(Bmp)
                G.Clear(Color.FromArgb(Grey, Grey, Grey))
                ' With Black 0 the rectangle has no width and the image stays one grey; otherwise
                ' the leftmost Black columns are blackened over the full height.
                G.FillRectangle(Brushes.Black, 0, 0, Black, H)
            End Using
            Bmp.Save(File, Imaging.ImageFormat.Png)
        End Using
        Return File
    End Function

    Private Function Objects() As Integer
        ' Takes the word right after the first colon of the toolbar label. For a text like
        ' "Objects : 72 rest", the second piece " 72 rest" is trimmed and cut at its first space,
        ' giving 72. CInt throws if that word is not a number.
        Return CInt(C(Of Label)("ToolBarDensity").Text.Split(":"c)(1).Trim().Split(" "c)(0))
    End Function

    ''' <summary>Loads an 11×11 grey image as a 20×20 mm design with 2 mm tracks and 0.5 mm space (TS 1.25, TS2 2.5).</summary>
    Private Sub LoadGrey(ByVal Grey As Integer, Optional ByVal Black As Integer = 0)
        Open()
        ' The width is typed before loading; the check that follows expects the square image to
        ' give a height of 20 too.
        C(Of TextBox)("XLength").Text = "20"
        ClickWithDialog("LoadButton", "OpenFile", GreyImage(Grey, 11, 11, Black))
        Assert.Equal("20", C(Of TextBox)("YLength").Text)
    End Sub

    <Fact>
    Public Sub EachEffectFamilyPreviewsItsObjects()
        LoadGrey(255)
        ' The design of 20 mm at 0.5 px/mm: lines sample every 2 mm, dots every 2.5 mm on rows 2.165 mm apart.
        Dim Expected As New Dictionary(Of String, Integer) From {
            {"YAxisDot", 67}, {"XAxisDot", 67}, {"YAxisLine", 72}, {"XAxisLine", 72}, {"XYAxesPLine", 46}, {"XYAxesNLine", 43}}
        ' Each family is applied in turn on the same white image, and the results are kept as
        ' "name count flag" strings. Comparing them as one array shows every family's mismatch at
        ' once.
        Dim Seen As New List(Of String)
        For Each E In Expected
            C(Of RadioButton)(E.Key).Checked = True
            C(Of Button)("ApplyButton").PerformClick()
            Seen.Add(E.Key & " " & Objects() & " " & C(Of Label)("ToolBarDensity").Text.EndsWith("Density : 100 %"))
        Next
        Assert.Equal(Expected.Select(Function(E) E.Key & " " & E.Value & " True").ToArray(), Seen.ToArray())
        ' On the same white image, Negative turns the 100 % density into 0 %.
        C(Of CheckBox)("Negative").Checked = True
        C(Of Button)("ApplyButton").PerformClick()
        Assert.EndsWith("Density : 0 %", C(Of Label)("ToolBarDensity").Text)
    End Sub

    <Fact>
    Public Sub SavedGCodeHasHeaderFooterAndDepthFromToolAngle()
        LoadGrey(128)
        ' Half of 60 is the 30° used in the depth formula below.
        C(Of TextBox)("ToolAngle").Text = "60"
        Dim File As String = Path.Combine(Dir, "grey.cnc")
        ClickWithDialog("SaveFileButton", "SaveFile", File)
        Dim Lines = IO.File.ReadAllLines(File)
        ' The first four lines must be the header; the last four are the lift, the return to 0,0,
        ' the spindle stop and the end of the program.
        Assert.Equal({"G90", "G49", "F2400", "M03 S18000"}, Lines.Take(4).ToArray())
        Assert.Equal({"G0Z3", "G0X0Y0", "M05", "M30"}, Lines.Skip(Lines.Length - 4).ToArray())
        ' Grey 128: tone (384 - 38.25) / 688.5, width 2 mm × tone, depth width × 0.5 / tan 30°.
        Dim Plunges = Lines.Where(Function(L) L.StartsWith("G1")).ToArray()
        ' Tracing the formula for grey 128: tone = 345.75 / 688.5 = 0.50218, width = 2 × 0.50218 =
        ' 1.00436 mm, depth = 0.50218 / tan 30° = 0.50218 / 0.57735 = 0.8698. That depth must
        ' appear 67 times, and the first G1 must plunge to it.
        Assert.Equal(67, Lines.Count(Function(L) L.EndsWith("Z-0.8698")))
        Assert.Equal("G1Z-0.8698", Plunges(0))
    End Sub

    <Fact>
    Public Sub LineEffectCutsItsLastRow()
        LoadGrey(128)
        C(Of RadioButton)("XAxisLine").Checked = True
        Dim File As String = Path.Combine(Dir, "line.cnc")
        ClickWithDialog("SaveFileButton", "SaveFile", File)
        ' Rows run from X 1.25 to 17.25 and from 18.75 back to 2.75; the last one is cut before the lift.
        Dim Lines = IO.File.ReadAllLines(File)
        ' From the last six lines, leaving out the final two: a plunge, the cut to X 2.75 that
        ' ends the last row, then the lift and the return to 0,0.
        Assert.Equal({"G1Z-0.5022", "X2.75", "G0Z3", "G0X0Y0"}, Lines.Skip(Lines.Length - 6).Take(4).ToArray())
    End Sub

    <Fact>
    Public Sub SavingTwiceWritesTheSameFile()
        ' Grey 90 with its first 5 columns black, so the image is not uniform.
        LoadGrey(90, 5)
        C(Of RadioButton)("XYAxesNLine").Checked = True
        Dim A As String = Path.Combine(Dir, "a.cnc"), B As String = Path.Combine(Dir, "b.cnc")
        ClickWithDialog("SaveFileButton", "SaveFile", A)
        ClickWithDialog("SaveFileButton", "SaveFile", B)
        ' Two saves of the same design must give equal text, so the second save cannot depend on
        ' anything the first left behind.
        Assert.Equal(IO.File.ReadAllText(A), IO.File.ReadAllText(B))
    End Sub

    <Fact>
    Public Sub EscapeCancelsThePassAfterItsFirstRow()
        LoadGrey(200)
        C(Of RadioButton)("YAxisLine").Checked = True
        ' Calls the form's protected OnKeyPress by reflection, as an Escape key press would,
        ' before any pass has started.
        F.GetType().GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F, {New KeyPressEventArgs(ChrW(Keys.Escape))})
        C(Of Button)("ApplyButton").PerformClick()
        ' The earlier Escape cancels this pass after its first row, leaving 9 objects. The second
        ' Apply runs in full to 72, so one pass uses up the cancel.
        Assert.Equal(9, Objects())
        C(Of Button)("ApplyButton").PerformClick()
        Assert.Equal(72, Objects())
    End Sub

    <Fact>
    Public Sub ViewZoomsByWheelOverThePictureAndDoubleClickResets()
        LoadGrey(200)
        Dim Box = C(Of PictureBox)("ImageBox")
        ' Raise calls a protected On... method of Control by reflection on any target, as the
        ' matching event would.
        Dim Raise = Function(Target As Control, Name As String, E As EventArgs) GetType(Control).GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, {E})
        Dim Wheel = New MouseEventArgs(MouseButtons.None, 0, 5, 5, 120)
        ' The mouse has not entered the picture yet, so this notch must leave the zoom at 100.
        Raise(F, "OnMouseWheel", Wheel)
        Assert.Equal(100D, C(Of NumericUpDown)("ZoomFactor").Value)
        Raise(Box, "OnMouseEnter", EventArgs.Empty)
        ' After MouseEnter on the picture the wheel zooms; twelve notches are expected to end at
        ' exactly 1000.
        For I = 1 To 12
            Raise(F, "OnMouseWheel", Wheel)
        Next
        Assert.Equal(1000D, C(Of NumericUpDown)("ZoomFactor").Value)
        ' A left drag from (10,10) to (30,25) moves the view. ZoomX is expected at 10 − 30 = −20,
        ' which is the drag's change in X with the sign reversed.
        Raise(Box, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Raise(Box, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 30, 25, 0))
        Assert.Equal(-20, CInt(F.GetType().GetField("ZoomX", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F)))
        ' The double-click must reset both the zoom factor and the offset.
        Raise(Box, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(100D, C(Of NumericUpDown)("ZoomFactor").Value)
        Assert.Equal(0, CInt(F.GetType().GetField("ZoomX", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F)))
    End Sub

    <Fact>
    Public Sub DropCollapsesAndExpandsItsSection()
        Open()
        Dim D = C(Of Control)("ColorDrop")
        Dim Title = Ctl(Of Button)(D, "TitleButton")
        ' The first click collapses the section to 29 pixels and hides the controls in it, such as
        ' Negative; the second click opens it again.
        Title.PerformClick()
        Assert.Equal(29, D.Height)
        Assert.False(C(Of CheckBox)("Negative").Visible)
        Title.PerformClick()
        Assert.True(D.Height > 29)
        Assert.True(C(Of CheckBox)("Negative").Visible)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        ' The about form is tested on its own, without the main window.
        Dim A As New AboutForm()
        A.Show()
        Assert.Equal("BrinetoPHOTO 1.0.0", Ctl(Of Label)(A, "TitleLabel").Text)
        A.Close()
    End Sub

    <Fact>
    Public Sub SettingsSurviveCloseAndLoad()
        ' Starts Mono on this test assembly with Mode as Args(0) for the Child module, and points
        ' HOME at this run's Home so that both children see the same settings. Output is read to
        ' the end before WaitForExit, so a full pipe cannot block the child.
        Dim Run = Function(Mode As String)
                      Dim P As New ProcessStartInfo("mono", """" & New Uri(Assembly.GetExecutingAssembly().CodeBase).LocalPath & """ " & Mode) With {
                          .UseShellExecute = False, .RedirectStandardOutput = True}
                      P.EnvironmentVariables("HOME") = Home
                      Using R = Process.Start(P)
                          Dim Out As String = R.StandardOutput.ReadToEnd()
                          R.WaitForExit()
                          Return Out.Trim()
                      End Using
                  End Function
        ' "close" prints nothing, because closing the window ends the child before it prints.
        Assert.Equal("", Run("close"))
        ' "show" must print the four values the first child set, and False for the drop its title
        ' click toggled.
        Assert.Equal("True True 57 33 False", Run("show"))
    End Sub
End Class
