' Handles the G-code reader's parse events to build the driver's main motion path, then finishes
' loading by refreshing the views, checking tools and updating the recent-file list. A parse runs
' BeginOfFile, which resets all shared state, then for each block BeginOfBlock, the motion, feed,
' dwell and M-code events, and EndOfBlock, and finally EndOfFile. M-codes and G04 dwells build up
' in the shared SleepAction until the next motion or the end of the file. FillMCodes then turns
' them into a numbered sleep entry on the path. Closing the form stops the axes, clears the
' outputs and saves settings, then either ends the program or shuts Windows down.
Imports System.IO
Imports ElveTro

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Driver whose MainPath receives every segment, block text and sleep index made while parsing;
    ''' its run state, axis status and position also decide whether closing asks for confirmation.
    ''' </summary>
    Public WithEvents RPC As New ElveTro.Driver

    ''' <summary>
    ''' Only its ProgressChanged event is handled here, and it shares the progress bar with the
    ''' G-code reader.
    ''' </summary>
    Private WithEvents Transform As New ElveTro.PathTransformer
    Public WithEvents ToolChanger As ToolChangerForm = My.Forms.ToolChangerForm

#Region "Event Handlers"

    ''' <summary>
    ''' Each new G-code block opens a new path block, so the text passed later by EndOfBlock
    ''' attaches to it.
    ''' </summary>
    Private Sub GCode_BeginOfBlock() Handles GCode.BeginOfBlock
        RPC.MainPath.AddBlock()
    End Sub

    ''' <summary>
    ''' Resets all parse state before reading; anything left over would mix sleep actions, tools or
    ''' coordinates from the previous file into the new path.
    ''' </summary>
    Private Sub Open_BeginOfFile(ByVal FileName As String) Handles GCode.BeginOfFile
        UseWaitCursor = True
        Status.GCode = OperationStatus.GCodePoiter.Empty
        SleepActionCount = 0
        Array.Clear(SleepActionArray, 0, 255)
        SleepAction = Nothing
        Work = False
        RPC.Clear()
        RPC.MainPath.Clear()
        MainGCodeList.Clear()
        MainPathViewer.Clear()
        ToolChanger.ClearUsedTool()
        Array.Clear(ToolsArray, 0, ToolsArray.GetLength(0))
        FirstTool = 0
        PathX = 0
        PathY = 0
        PathZ = 0
        ' Velocities are set before parsing so moves before the first F word use the configured
        ' speeds.
        RPC.MainPath.WorkVelocity = WorkVelocity
        RPC.MainPath.TraverseVelocity = TraverseVelocity

        ' Length acts as a Boolean here: an empty name skips the label and the report.
        If FileName.Length Then
            SetFileNameLabel(FileName)
            Report.Add("Opening """ & My.Computer.FileSystem.GetName(FileName), True)
        End If

        ' Lets the wait cursor and label repaint before parsing holds the UI thread.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Fits the path into the group box caption at about 13.75 pixels per character. Example: width
    ''' 275 gives 20 characters; "\part.nc" (8) plus "..." (3) leaves MaxLen 9, so "C:\Jobs\Wood"
    ''' (12) is cut to "C:\Jobs\W", trimmed back to its last backslash, and shown as
    ''' "C:\Jobs\...\part.nc".
    ''' </summary>
    Public Sub SetFileNameLabel(ByVal FileName As String)
        If FileName.Length Then
            Dim Path As String = System.IO.Path.GetDirectoryName(FileName)
            Dim Name As String = "\" & System.IO.Path.GetFileName(FileName)
            Dim MaxLen As Integer = CInt(NavigatorGroup.Width / 13.75F) - ("...".Length + Name.Length)
            If MaxLen < Path.Length Then
                If MaxLen > 0 Then
                    Path = Path.Substring(0, MaxLen)
                    Dim P As Integer = Path.LastIndexOf("\") + 1
                    ' Without a backslash in the cut part, the cut text is kept whole before the
                    ' ellipsis.
                    If P > 0 Then
                        NavigatorGroup.Text = Path.Substring(0, P) & "..." & Name
                    Else
                        NavigatorGroup.Text = Path & "..." & Name
                    End If
                Else
                    ' No room left for any directory text, so only the backslash-prefixed file
                    ' name is shown.
                    NavigatorGroup.Text = Name
                End If
            Else
                NavigatorGroup.Text = FileName
            End If
        Else
            NavigatorGroup.Text = "Navigator"
        End If
    End Sub

    ''' <summary>
    ''' Keeps up to 20 names under keys File1 to File20, newest in File1, and moves an already
    ''' listed file to the front instead of adding it twice.
    ''' </summary>
    Public Sub SetRecentFile(ByVal File As String)
        Dim TmpList(20) As String
        Dim i, i2 As Integer

        For i = 1 To 20
            TmpList(i) = RecentFiles.GetValue("File" & i, "")
        Next

        ' Stops at the first empty slot or case-insensitive match; with neither in slots 1 to 19,
        ' i ends at 20 and the 20th entry is pushed out.
        For i = 1 To 19
            If TmpList(i).Length = 0 Or String.Compare(TmpList(i), File, True) = 0 Then
                Exit For
            End If
        Next

        ' Shifts slots 1 to i-1 down by one, overwriting the match or empty slot. Example: A, B, C
        ' and opening B gives i = 2, then B, A, C.
        For i2 = i To 2 Step -1
            TmpList(i2) = TmpList(i2 - 1)
        Next

        TmpList(1) = File

        ' Only slots 1 to i change, so later keys are left as stored.
        For i2 = 1 To i
            If TmpList(i2).Length Then
                RecentFiles.SetValue("File" & i2, TmpList(i2))
            Else
                Exit For
            End If
        Next
        RecentFiles.Flush()
    End Sub

    Private Sub Open_EndOfFile(ByVal FileName As String) Handles GCode.EndOfFile

        ' Flushing here gives M-codes after the last move, such as M30, their sleep entry before
        ' the path is closed.
        FillMCodes()
        RPC.MainPath.EndOfPath()

        OverallView = False

        MainGCodeList.Update()
        MainGCodeList.Refresh()

        MainPathViewer.SetOffset(GReferenceX, GReferenceY, GReferenceZ)

        SetFocus()

        PathX = 0
        PathY = 0
        PathZ = 0

        ' Work is set only by a motion event, so a file without moves leaves the status Empty and
        ' cannot run.
        If Work Then
            Status.GCode = OperationStatus.GCodePoiter.Begin
            ' On a router with the tool changer enabled, a tool that ToolChangerForm reports as
            ' unavailable resets the status to Empty.
            If (Status.CNCType = CNCTypeFlag.Router) And ToolChanger.ToolChangerEnabled Then
                If Not ToolChanger.ToolsOK Then
                    MainModule.Message("There is unavailable tool in G-Code.", MessageForm.MessageTypeEnum.OK)
                    Status.GCode = OperationStatus.GCodePoiter.Empty
                End If
            End If
        End If

        ' Runs before SetRecentFile moves this file into File1, so opening a different file than
        ' last time resets the stored last block to 0.
        If FileName.ToUpper <> RecentFiles.GetValue("File1", "").ToString.ToUpper Then
            WriteLastBlock(0)
        End If

        If FileName.Length Then
            SetRecentFile(FileName)
            Report.Add("""" & My.Computer.FileSystem.GetName(FileName) & """" & " opened", True)
        End If

        CheckControlsEnabled(Me)

        NavigatorScroll.Value = 100

        Status.SheetAlignDone = False
        UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' F is given per minute and the path stores per second: F1200 becomes 20.
    ''' </summary>
    Private Sub GCode_FChanged(ByVal Value As Single) Handles GCode.FChanged
        RPC.MainPath.WorkVelocity = Value / 60
    End Sub

    Private Sub GCode_GGroup00(ByVal Code As OblaFen.GCodeReader.Group00Codes) Handles GCode.GGroup00
        Select Case Code
            Case OblaFen.GCodeReader.Group00Codes.G04
                ' The dwell time from P waits in the pending action until the next FillMCodes
                ' call.
                SleepAction.Delay = GCode.P
                SleepAction.Active = True
            Case OblaFen.GCodeReader.Group00Codes.G65
        End Select
    End Sub

    Private Sub GCode_GGroup01(ByVal Code As OblaFen.GCodeReader.Group01Codes) Handles GCode.GGroup01
        ' Pending actions from earlier blocks are placed on the path before this segment; Z is
        ' scaled by GCodeZFactor for every move type.
        FillMCodes()
        Select Case Code
            Case OblaFen.GCodeReader.Group01Codes.G00 'RapidMove
                RPC.MainPath.LineXYZ(GCode.DX, GCode.DY, GCode.DZ * GCodeZFactor, True)
            Case OblaFen.GCodeReader.Group01Codes.G01 'Line
                RPC.MainPath.LineXYZ(GCode.DX, GCode.DY, GCode.DZ * GCodeZFactor, False)
            Case OblaFen.GCodeReader.Group01Codes.G02  'CircleCW
                ' With no X or Y travel the command is taken as a full circle around the I/J
                ' offsets; otherwise it is an arc to the end point with radius R.
                If ((GCode.DX = 0.0#) And (GCode.DY = 0.0#)) Then
                    RPC.MainPath.CircleXY(GCode.DI, GCode.DJ, GCode.DZ * GCodeZFactor, Driver.RotationFlags.CW)
                Else
                    RPC.MainPath.ArcXY(GCode.DX, GCode.DY, GCode.DZ * GCodeZFactor, GCode.R, Driver.RotationFlags.CW)
                End If
            Case OblaFen.GCodeReader.Group01Codes.G03  'CircleCCW
                If ((GCode.DX = 0.0#) And (GCode.DY = 0.0#)) Then
                    RPC.MainPath.CircleXY(GCode.DI, GCode.DJ, GCode.DZ * GCodeZFactor, Driver.RotationFlags.CCW)
                Else
                    RPC.MainPath.ArcXY(GCode.DX, GCode.DY, GCode.DZ * GCodeZFactor, GCode.R, Driver.RotationFlags.CCW)
                End If
        End Select

        Work = True
    End Sub

    ''' <summary>
    ''' Emits the pending action as a sleep index, reusing the index of an identical earlier action
    ''' so the path stores only the number.
    ''' </summary>
    Private Sub FillMCodes()
        If SleepAction.Active = False Then
            Return
        End If

        For I As Integer = 1 To SleepActionCount
            If SleepActionArray(I).Equals(SleepAction) Then
                RPC.MainPath.Sleep(I)
                ' Clearing the action drops its flags so the next block starts with nothing
                ' pending.
                SleepAction = Nothing
                Exit Sub
            End If
        Next

        SleepActionCount += 1

        ' More than 255 distinct actions shows a message and ends the program.
        If SleepActionCount > 255 Then
            MainModule.Message("Fatal Error.", MessageForm.MessageTypeEnum.OK)
            End
        End If

        SleepActionArray(SleepActionCount) = SleepAction
        RPC.MainPath.Sleep(SleepActionCount)
        SleepAction = Nothing
    End Sub

    ''' <summary>
    ''' Each known M-code sets a flag or bit on the pending action and marks it active; other codes
    ''' leave it unchanged. Codes 101 to 108 set bits 0 to 7 of OutOn and 201 to 208 the same bits
    ''' of OutOff, so M103 sets &amp;H4, and several codes in one block combine by Or.
    ''' </summary>
    Private Sub SetMCodes(ByVal Code As Integer) Handles GCode.MGroup
        Select Case Code
            Case 5
                SleepAction.M5 = True
                SleepAction.Active = True
                Return
            Case 3, 21
                SleepAction.M3 = True
                SleepAction.Active = True
                Return
            Case 4, 20
                SleepAction.M4 = True
                SleepAction.Active = True
                Return
            Case 2
                SleepAction.M2 = True
                SleepAction.Active = True
                Return
            Case 30
                SleepAction.M30 = True
                SleepAction.Active = True
                Return
            ' Only marks the action active, so M6 still produces a sleep entry at this point in
            ' the path.
            Case 6
                ' The tool of the block (GCode_TChanged) changes at this block.
                SleepAction.Active = True
                Return
            Case 99
                SleepAction.M99 = True
                SleepAction.Active = True
                Return
            Case 8
                SleepAction.M8 = True
                SleepAction.Active = True
                Return
            Case 9
                SleepAction.M9 = True
                SleepAction.Active = True
                Return
            Case 101
                SleepAction.OutOn = SleepAction.OutOn Or &H1
                SleepAction.Active = True
                Return
            Case 102
                SleepAction.OutOn = SleepAction.OutOn Or &H2
                SleepAction.Active = True
                Return
            Case 103
                SleepAction.OutOn = SleepAction.OutOn Or &H4
                SleepAction.Active = True
                Return
            Case 104
                SleepAction.OutOn = SleepAction.OutOn Or &H8
                SleepAction.Active = True
                Return
            Case 105
                SleepAction.OutOn = SleepAction.OutOn Or &H10
                SleepAction.Active = True
                Return
            Case 106
                SleepAction.OutOn = SleepAction.OutOn Or &H20
                SleepAction.Active = True
                Return
            Case 107
                SleepAction.OutOn = SleepAction.OutOn Or &H40
                SleepAction.Active = True
                Return
            Case 108
                SleepAction.OutOn = SleepAction.OutOn Or &H80
                SleepAction.Active = True
                Return
            Case 201
                SleepAction.OutOff = SleepAction.OutOff Or &H1
                SleepAction.Active = True
                Return
            Case 202
                SleepAction.OutOff = SleepAction.OutOff Or &H2
                SleepAction.Active = True
                Return
            Case 203
                SleepAction.OutOff = SleepAction.OutOff Or &H4
                SleepAction.Active = True
                Return
            Case 204
                SleepAction.OutOff = SleepAction.OutOff Or &H8
                SleepAction.Active = True
                Return
            Case 205
                SleepAction.OutOff = SleepAction.OutOff Or &H10
                SleepAction.Active = True
                Return
            Case 206
                SleepAction.OutOff = SleepAction.OutOff Or &H20
                SleepAction.Active = True
                Return
            Case 207
                SleepAction.OutOff = SleepAction.OutOff Or &H40
                SleepAction.Active = True
                Return
            Case 208
                SleepAction.OutOff = SleepAction.OutOff Or &H80
                SleepAction.Active = True
                Return
            Case 1
                ' M1 takes effect only while M01 is set, storing a Delay of &H40000000; otherwise
                ' it is ignored.
                If M01 Then
                    SleepAction.Delay = &H40000000
                    SleepAction.M1 = True
                    SleepAction.Active = True
                End If
                Return
        End Select

    End Sub

    Private Sub GCode_ProgressChanged(ByVal Value As Integer) Handles GCode.ProgressChanged, Transform.ProgressChanged
        Report.Progress(Value)
    End Sub

    ''' <summary>
    ''' Stores the block's text and whether the reader recognised it on the current path block.
    ''' </summary>
    Private Sub GCode_EndOfBlock(ByVal Text As String, ByVal Known As Boolean) Handles GCode.EndOfBlock
        RPC.MainPath.SetText(Text, Known)
    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Starts false only when forward running is enabled and backward is not; any nonzero axis
        ' status then sets it.
        Dim AskForStoping As Boolean = Not (RPC.RunXYZEnabled(Driver.RunDirectionFlags.Forward) And Not RPC.RunXYZEnabled(Driver.RunDirectionFlags.Backward))
        AskForStoping = AskForStoping Or Not RPC.XStatus = 0
        AskForStoping = AskForStoping Or Not RPC.YStatus = 0
        AskForStoping = AskForStoping Or Not RPC.ZStatus = 0
        AskForStoping = AskForStoping Or Not RPC.XYZStatus = 0

        ' Holding Ctrl during a shutdown request closes the program without shutting Windows down.
        Dim AskOnShutDown As Boolean = ShutDown And (Control.ModifierKeys And Keys.Control) = 0

        ' When all three positions are zero, motion state alone does not trigger the prompt.
        AskForStoping = AskForStoping And (Not (RPC.X = 0) Or Not (RPC.Y = 0) Or Not (RPC.Z = 0))
        If AskForStoping Or ShutDown Then
            Dim Message As String
            If AskOnShutDown Then
                Message = "Are you sure you want shutdown ? "
            Else
                Message = "Are you sure ? "
            End If
            ' Any answer other than Yes cancels the close and leaves the driver running.
            If MainModule.Message(Message, MessageForm.MessageTypeEnum.YesNo) <> MsgBoxResult.Yes Then
                e.Cancel = True
                Return
            End If
            ' Messages are processed between the stop calls so the UI stays responsive while each
            ' axis stops.
            My.Application.DoEvents()
            RPC.StopX(True)
            My.Application.DoEvents()
            RPC.StopY(True)
            My.Application.DoEvents()
            RPC.StopZ(True)
            My.Application.DoEvents()
            RPC.StopXYZ(True)
            My.Application.DoEvents()
        End If

        ' Outputs are cleared to 0 before the driver is terminated.
        RPC.OutPort = 0
        RPC.Terminate()

        SaveInterfaceSetting()

        System.Threading.Thread.Sleep(100)

        BlockFile.Close()

        Report.Add("Close", True)
        Report.AddSeperator()

        If AskOnShutDown Then
            ' Forces an immediate Windows shutdown; the other branch ends the process with End.
            System.Diagnostics.Process.Start("shutdown", "/s /t 0 /f")
        Else
            End
        End If
    End Sub

#End Region

#Region "SubProcedures"

    ''' <summary>
    ''' Sets the logo from an image found in the application folder; with no file name returned, the
    ''' current background stays.
    ''' </summary>
    Private Sub FitLogo()
        Dim LogoFileName As String = GetExistImage(My.Application.Info.DirectoryPath, "logo")
        If LogoFileName.Length Then
            Logo.BackgroundImage = Image.FromFile(LogoFileName)
        End If
    End Sub

#End Region

End Class
