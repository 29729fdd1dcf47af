Imports System.Drawing
Imports System.Windows.Forms
Imports ElveTro

''' <summary>
''' Example: plots the G-code file named on the command line into the controller driver's main
''' path, shows it in a PathViewer and a GCodeList, then runs it on the controller (the FTD2XX
''' stand-in) and prints the block changes and stops; an M code stops the run, which goes on.
''' </summary>
Module Program
    ''' <summary>
    ''' D is created at the start of Main, before the reader runs, because each reader handler below
    ''' writes into D.MainPath. WithEvents also wires its Connected, XYZBlockChanged and XYZStopped
    ''' handlers.
    ''' </summary>
    WithEvents D As Driver
    WithEvents Reader As New OblaFen.GCodeReader
    ReadOnly Viewer As New PathViewer With {.Dock = DockStyle.Fill, .Gridline = 10}
    ReadOnly List As New GCodeList With {.Dock = DockStyle.Right, .Width = 260}

    Sub Main(ByVal Args() As String)
        D = New Driver
        ' Args(0) must name a readable file. With no argument or a missing file, this throws
        ' before any form exists. ReadArray raises the reader events that build the path block by
        ' block.
        Reader.ReadArray(IO.File.ReadAllLines(Args(0)))
        ' The path is closed after the last block is added. The bounds, count and lengths used
        ' below are read from the closed path.
        D.MainPath.EndOfPath()
        Dim P As Path = D.MainPath, F As New Form With {.Text = "ElveTro example", .ClientSize = New Size(760, 420)}
        F.Controls.Add(Viewer) : F.Controls.Add(List)
        Viewer.ActivePath = P : List.ActivePath = P : List.Update()
        Viewer.SetBorder(P.MinX, P.MinY, P.MinZ, P.MaxX, P.MaxY, P.MaxZ)
        ' The driver is activated only once the form is shown. Its Connected handler starts the
        ' run, and the block events that refresh the viewer and list therefore come after both
        ' controls are on screen.
        AddHandler F.Shown, Sub()
                                Viewer.SetFocus(P.MinX, P.MinY, P.MinZ, P.MaxX, P.MaxY, P.MaxZ)
                                Viewer.Refresh()
                                D.Activate()
                            End Sub
        ' Closing the form terminates the driver before Application.Run returns.
        AddHandler F.FormClosing, Sub() D.Terminate()
        Console.WriteLine(P.Count & " blocks, work " & P.TotalWorkLength & " mm, traverse " & P.TotalTraverseLength & " mm")
        Application.Run(F)
    End Sub

    Sub Reader_BeginOfBlock() Handles Reader.BeginOfBlock
        D.MainPath.AddBlock()
    End Sub

    Sub Reader_EndOfBlock(ByVal Text As String, ByVal Known As Boolean) Handles Reader.EndOfBlock
        D.MainPath.SetText(Text, Known)
    End Sub

    Sub Reader_FChanged(ByVal Value As Single) Handles Reader.FChanged
        ' The feed word is taken as a per-minute rate and divided by 60. For example, F600 sets a
        ' work velocity of 10 per second.
        D.MainPath.WorkVelocity = Value / 60
    End Sub

    Sub Reader_MGroup(ByVal Code As Integer) Handles Reader.MGroup
        ' Each M code becomes a sleep mark carrying its number. The run stops there with
        ' RunStoppedFlags.Sleep and the code as its index.
        D.MainPath.Sleep(Code)
    End Sub

    Sub Reader_GGroup01(ByVal Code As OblaFen.GCodeReader.Group01Codes) Handles Reader.GGroup01
        ' The rotation is only used for codes 2 and 3. Code 2 gives clockwise and every other code
        ' counter-clockwise.
        Dim P As Path = D.MainPath, R As Driver.RotationFlags = IIf(Code = 2, Driver.RotationFlags.CW, Driver.RotationFlags.CCW)
        Select Case Code
            ' G00 and G01 become straight moves by the reader's deltas. The last argument is true
            ' only for code 0, marking the move as a traverse.
            Case 0, 1 : P.LineXYZ(Reader.DX, Reader.DY, Reader.DZ, Code = 0)
            Case Else
                ' An arc word with no X or Y movement is plotted as a full circle about the I/J
                ' offset. Otherwise it is an arc to the X/Y delta with radius R.
                If Reader.DX = 0 And Reader.DY = 0 Then P.CircleXY(Reader.DI, Reader.DJ, Reader.DZ, R) Else P.ArcXY(Reader.DX, Reader.DY, Reader.DZ, Reader.R, R)
        End Select
    End Sub

    Sub D_Connected() Handles D.Connected
        Console.WriteLine("connected to " & D.Model & ", serial " & D.Serial)
        ' Starting the run here means it begins as soon as the controller reports in.
        D.RunXYZ(Driver.RunDirectionFlags.Forward)
    End Sub

    Sub D_XYZBlockChanged(ByVal Value As Integer, ByVal OldValue As Integer) Handles D.XYZBlockChanged
        Console.WriteLine("block " & Value & ": " & D.MainPath.GetText(Value))
        ' The pointer is moved to the driver's position at the moment the block changed.
        Viewer.SelectedBlock = Value : Viewer.SetPointer(D.X, D.Y, D.Z) : Viewer.Refresh()
        List.SelectedBlock = Value : List.Refresh()
    End Sub

    Sub D_XYZStopped(ByVal Flag As Driver.RunStoppedFlags, ByVal Index As Integer) Handles D.XYZStopped
        Console.WriteLine(Flag.ToString & If(Flag = Driver.RunStoppedFlags.Sleep, " M" & Index, "") & " at X" & D.X & " Y" & D.Y & " Z" & D.Z)
        Viewer.SetPointer(D.X, D.Y, D.Z) : Viewer.Refresh()
        ' A sleep stop is resumed forward at once, so M codes are only printed. Any other stop
        ' ends the run and leaves the form open.
        If Flag = Driver.RunStoppedFlags.Sleep Then D.RunXYZ(Driver.RunDirectionFlags.Forward)
    End Sub
End Module
