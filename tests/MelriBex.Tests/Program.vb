''' <summary>
''' The program as its user has it: the main window on a thread of its own with a message loop,
''' connected to the stand-in controller (stubs/ftd2xx), with its registry and files under a HOME
''' of its own (MelriBex.runsettings). Tests hand work to that thread (UI) and wait on theirs for what it shows.
''' </summary>
Public Module Program
    Public ReadOnly Home As String = Environment.GetEnvironmentVariable("HOME")
    Public ReadOnly Inputs As String = IO.Path.Combine(Home, "inputs")
    Private Host As Form

    ''' <summary>Starts the program once: splash aside, the main window shown and connected.</summary>
    Public Function Main() As MainForm
        If Host Is Nothing Then
            ' Each run starts from the default settings (MelriBex.runsettings sets HOME).
            Assert.EndsWith("MelriBex.Tests.home", Home)
            If IO.Directory.Exists(Home) Then IO.Directory.Delete(Home, True)
            IO.Directory.CreateDirectory(Home)
            Environment.SetEnvironmentVariable("FTD2XX_STUB_INPUTS", Inputs)
            Environment.SetEnvironmentVariable("FTD2XX_STUB_EEPROM", IO.Path.Combine(Home, "eeprom"))
            Environment.SetEnvironmentVariable("FTD2XX_STUB_KEYS", IO.Path.Combine(Home, "keys"))
            SetInputs(&HFFFF)
            ' At the end of the run xunit unloads this domain, which aborts the program's thread. An abort
            ' caught in a window procedure goes on to Application.Exit, and closing the main window ends
            ' the program (End), which an unloading domain can't do: the run would hang.
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() AddHandler Application.ThreadException, AddressOf Unloading
            Dim Ready As New Threading.ManualResetEvent(False)
            Dim T As New Threading.Thread(Sub()
                                              Host = New Form
                                              Dim H As IntPtr = Host.Handle
                                              Ready.Set()
                                              Application.Run()
                                          End Sub)
            T.IsBackground = True
            T.SetApartmentState(Threading.ApartmentState.STA)
            T.Start()
            If Not Ready.WaitOne(30000) Then Assert.Fail("no window for the program's thread in 30 s")
            UI(Sub() Global.MelriBex.My.MyProject.Forms.MainForm.Show())
            Wait(Function() Status.Online)
        End If
        Dim F As MainForm = UI(Function() Global.MelriBex.My.MyProject.Forms.MainForm)
        ' Each test starts with the machine at rest and no dialog open.
        Wait(Function() F.RPC.XYZStatus = 0 AndAlso F.RPC.XStatus = 0 AndAlso F.RPC.YStatus = 0 AndAlso F.RPC.ZStatus = 0)
        Wait(Function() Application.OpenForms.OfType(Of Form).Count(Function(D) D.Visible) = 1)
        Return F
    End Function

    ''' <summary>Lets the abort of the program's thread end its message loop.</summary>
    Private Sub Unloading(ByVal Sender As Object, ByVal E As Threading.ThreadExceptionEventArgs)
    End Sub

    ''' <summary>The stand-in's 16 input pins (1 = open), power on, no drive alarm.</summary>
    Public Sub SetInputs(ByVal Pins As Integer)
        IO.File.WriteAllText(Inputs, Pins & " 1 0")
    End Sub

    Public Function UI(Of T)(ByVal F As Func(Of T)) As T
        Return CType(Host.Invoke(F), T)
    End Function

    Public Sub UI(ByVal A As Action)
        Host.Invoke(A)
    End Sub

    ''' <summary>Starts A on the program's thread without waiting, as a click that opens a dialog.</summary>
    Public Sub Later(ByVal A As Action)
        Host.BeginInvoke(A)
    End Sub

    Public Sub Wait(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 10)
        Dim T As Integer = Environment.TickCount
        Do Until UI(Condition)
            If Environment.TickCount - T > Seconds * 1000 Then Assert.Fail("timed out; open: " & UI(Function() String.Join(", ", Application.OpenForms.OfType(Of Form).Where(Function(F) F.Visible).Select(Function(F) F.Name & " " & F.Text))))
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Waits for a dialog of type T (with the title, or type name, given) to be shown and runs A on it.</summary>
    Public Function Dialog(Of T As Form)(ByVal A As Action(Of T), Optional ByVal Title As String = Nothing) As T
        Dim D As T = Nothing
        Wait(Function()
                 D = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(F) F.Visible AndAlso (Title Is Nothing OrElse F.Text = Title OrElse F.GetType.Name = Title))
                 Return D IsNot Nothing
             End Function)
        UI(Sub() A(D))
        Return D
    End Function

    ''' <summary>Calls the handler Name of the object O, as its event does, and gives back what it returns.</summary>
    Public Function Handle(ByVal O As Object, ByVal Name As String, ParamArray Args() As Object) As Object
        Return UI(Function() O.GetType().GetMethod(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(O, Args))
    End Function

    ''' <summary>Answers the open or save dialog titled Title with the file name File.</summary>
    Public Sub FileDialog(ByVal Title As String, ByVal File As String)
        Dialog(Of Form)(Sub(D)
                            D.Controls.OfType(Of ComboBox).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = File
                            D.Controls.OfType(Of Button).First(Function(B) B.Text = "Save" OrElse B.Text = "Open").PerformClick()
                        End Sub, Title)
    End Sub

    ''' <summary>Presses (or lets go of) a control with the left mouse button.</summary>
    Public Sub Mouse(ByVal C As Control, ByVal Down As Boolean)
        Dim E As New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)
        UI(Sub() GetType(Control).GetMethod(If(Down, "OnMouseDown", "OnMouseUp"), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(C, {E}))
    End Sub

    Public Function TempFile(ByVal Name As String, ByVal Text As String) As String
        Dim F As String = IO.Path.Combine(Home, Name)
        IO.File.WriteAllText(F, Text)
        Return F
    End Function
End Module
