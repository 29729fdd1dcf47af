' Turns the outlines read from a DXF file into a G-code program, with a preview where the user
' checks, orders and reverses the stages. The reader's end-of-file handler builds the stage list.
' SetOS then copies each outline, shifted to the chosen origin, into Objects and fits the preview,
' and it runs again after every change of checks, order, start corner or preview size. On OK the
' checked stages are joined into one point list: each stage start becomes a rapid move and every
' other point becomes a cutting move, written through AddG and AddTS into MainForm's shared TS
' buffer and TSCount, then handed to MainForm.GCode. When Status.ZTangent is set, Z carries an
' accumulated heading angle instead of a plunge depth.
Partial Public Class DXFEditForm
    Private WithEvents DXF As New RadDXF.DXFReader
    ''' <summary>
    ''' Widths are in drawing units because the pens are used after the preview's scale transform,
    ''' so they draw as thin lines at any zoom.
    ''' </summary>
    Private NormalPen As New Pen(Color.White, 0.001!)
    Private TraversePen As New Pen(Color.FromArgb(128, Color.Magenta), 0.001!)
    Private SelectedTraversePen As New Pen(Color.Magenta, 0.001!)
    Private SelectedPen As New Pen(Color.Blue, 0.001!)
    ''' <summary>
    ''' Set once a file with at least one outline has been read; until then SetOS and the paint
    ''' handler return at once.
    ''' </summary>
    Private Ready As Boolean = False
    ''' <summary>
    ''' Dash offset of the selected stage's overlay, lowered on every timer tick to animate the
    ''' dashes.
    ''' </summary>
    Private Stream As Single
    Private SP As Integer
    ''' <summary>
    ''' Fit scale from SetOS; the drawing scale is ViewScale times Zoom, and ViewOriginX/Y are the
    ''' pixel position of drawing point 0,0.
    ''' </summary>
    Private ViewScale As Single = 1!
    Private ViewOriginX As Single
    Private ViewOriginY As Single
    ''' <summary>
    ''' Mouse position for right-button panning; CanMove turns on only after the pointer has moved
    ''' more than 4 pixels.
    ''' </summary>
    Private MouseX As Integer
    Private MouseY As Integer
    Private CanMove As Boolean
    Private Zoom As Single = 1!
    ''' <summary>
    ''' Per-stage PointF arrays shifted to the current origin, parallel to DXF.Objects, the list
    ''' items and OChecked.
    ''' </summary>
    Private Objects() As Object
    Private OChecked() As Boolean
    ''' <summary>
    ''' Extents of the checked stages, in shifted coordinates after SetOS.
    ''' </summary>
    Private MinX As Single
    Private MaxX As Single
    Private MinY As Single
    Private MaxY As Single

    Private Sub DXFForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Status.ZEnabled Then
            Setting.SetValue("DXFZUp", Val(ZUpT.Text))
            Setting.SetValue("DXFZDown", Val(ZDownT.Text))
        End If
        Setting.SetValue("DXFFeed", Val(Feed.Text))
        Dim Pos As Integer
        ' If several buttons read as checked the last one wins; if none does, 0 is saved.
        If SP0.Checked Then Pos = 0
        If SP1.Checked Then Pos = 1
        If SP2.Checked Then Pos = 2
        If SP3.Checked Then Pos = 3
        If SP4.Checked Then Pos = 4
        Setting.SetValue("DXFStartPosition", Pos)
        Setting.SetValue("AbsolutePosition", Absolute.Checked)
    End Sub

    Private Sub CPasswordForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = My.Application.Info.Title
        ZUpT.Enabled = Status.ZEnabled
        ZDownT.Enabled = Status.ZEnabled
        ZUpL.Enabled = Status.ZEnabled
        ZDownL.Enabled = Status.ZEnabled
        ' With Z disabled, both Z fields show 0, and OK then uses 0 for both heights.
        ZUpT.Text = IIf(Status.ZEnabled, Setting.GetValue("DXFZUp", 0!), 0)
        ZDownT.Text = IIf(Status.ZEnabled, Setting.GetValue("DXFZDown", 0!), 0)
        Feed.Text = Setting.GetValue("DXFFeed", 10!)
        ' Any stored value of 4 or more selects SP4.
        Select Case Val(Setting.GetValue("DXFStartPosition", 3))
            Case 0 : SP0.Checked = True
            Case 1 : SP1.Checked = True
            Case 2 : SP2.Checked = True
            Case 3 : SP3.Checked = True
            Case Is >= 4 : SP4.Checked = True
        End Select
        Absolute.Checked = Setting.GetValue("AbsolutePosition", False)
        PositionGroup.Enabled = Not Absolute.Checked
        SelectedPen.DashPattern = {6, 6}
        SelectedPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
        TraversePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
        ' PolylineOnly and ReadReverse are set before OpenFile because they shape how the file is
        ' read.
        Polyline.Checked = Setting.GetValue("PolyLineOnly", False)
        DXF.ReadReverse = Setting.GetValue("ReadReverse", False)
        DXF.PolylineOnly = Polyline.Checked
        ' The reader's BeginOfFile and EndOfFile handlers below reset the output buffer and build
        ' the stage list.
        DXF.OpenFile(MainForm.OFDialog.FileName)
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Dim i, Count As Integer
        ' Totals the points of the checked stages so NewIn can hold all of them end to end.
        For i = 0 To Objects.Length - 1
            If OChecked(i) Then Count += Objects(i).length
        Next
        If Count = 0 Then Exit Sub
        ' Checks(k) is True only at the first point of each checked stage, which marks where a
        ' rapid move replaces a cut.
        Dim Checks(Count - 1) As Boolean
        Dim NewIn(Count - 1) As PointF
        Dim Index As Integer
        For i = 0 To Objects.Length - 1
            If OChecked(i) Then
                Checks(Index) = True
                Array.Copy(Objects(i), 0, NewIn, Index, Objects(i).length)
                Index += Objects(i).length
            End If
        Next
        ' ZDown is negated so the plunge is written below zero; an entry of 2 gives "G1Z-2".
        Dim ZUp As Single = IIf(Status.ZEnabled, Val(ZUpT.Text), 0)
        Dim ZDown As Single = IIf(Status.ZEnabled, -Val(ZDownT.Text), 0)
        ' G90 selects absolute coordinates and G49 cancels tool length compensation.
        AddTS("G90")
        AddTS("G49")
        Dim V As Single = Val(Feed.Text)
        If V > 0 Then
            ' The feed word is the entered value times 60; an entry of 10 writes "F600".
            AddTS("F" & V * 60)
            MainForm.WorkVelocity = V
        End If
        If Status.ZTangent Then
            Dim ZLim As Single = MainForm.RPC.XYZStopAngle
            Dim CPA As Double = 0
            ' Cos0 and Sin0 hold the previous segment's unit direction, starting along +X.
            Dim Cos0 As Single = 1
            Dim Sin0 As Single = 0
            ' No rapid is written when the first point is already at 0,0.
            If NewIn(0) <> New PointF(0, 0) Then AddG(0, NewIn(0).X, NewIn(0).Y)
            If Status.CNCType = CNCTypeFlag.Cutter Then AddTS("M4")
            Dim First As Boolean = True
            For i = 1 To NewIn.GetUpperBound(0)
                Dim PM, P As PointF
                PM = NewIn(i - 1)
                P = NewIn(i)
                ' Repeated points are skipped, which also keeps Len from being zero.
                If PM <> P Then
                    Dim DX As Single = P.X - PM.X
                    Dim DY As Single = P.Y - PM.Y
                    Dim Len As Single = Math.Sqrt(DX ^ 2 + DY ^ 2)
                    DX /= Len
                    DY /= Len
                    ' Signed turn in degrees between the previous and new direction. From (1,0) to
                    ' (0,1) the dot product is 0, giving 90, and DX*Sin0 - DY*Cos0 = -1, so CPA0 =
                    ' -90.
                    Dim CPA0 As Double = 180 / Math.PI * Math.Acos(DX * Cos0 + DY * Sin0) *
                        If(DX * Sin0 - DY * Cos0 < 0, -1, 1)
                    Cos0 = DX
                    Sin0 = DY
                    CPA += CPA0

                    ' A stage start: move there rapidly, keeping the accumulated angle within
                    ' Status.ZLength.
                    If Checks(i) Then
                        If Math.Abs(CPA) > Status.ZLength Then
                            ' When the angle overflows, ZAdd shifts every Z word from the last
                            ' traverse onward. With LA0 = 300 and a ZLength of 360, ZAdd is -360,
                            ' and "Z300" is rewritten as "Z-60". Remove(I0) keeps the text up to
                            ' and including "Z", so anything after the number is dropped.
                            Dim ZAdd As Single = -Status.ZLength * Math.Sign(LA0)
                            If Math.Abs(LA0 + ZAdd) <= Status.ZLength Then
                                My.Application.DoEvents()
                                For J As Integer = LIndex To MainForm.TSCount
                                    Dim TS As String = MainForm.TS(J)
                                    Dim I0 As Integer = TS.IndexOf("Z")
                                    If I0 >= 0 Then
                                        I0 += 1
                                        MainForm.TS(J) = TS.Remove(I0) & (Val(TS.Substring(I0)) + ZAdd)
                                    End If
                                Next
                            End If
                            ' VB Mod keeps the dividend's sign, so -450 Mod 360 gives -90.
                            CPA = CPA Mod Status.ZLength
                        End If
                        LA0 = CPA
                        If Status.CNCType = CNCTypeFlag.Cutter Then
                            ' The first stage gets no M3 here, because the start before the loop
                            ' already emitted M4.
                            If i > 1 Then AddTS("M3")
                            If CPA0 <> 0 Then AddG(0, P.X, P.Y, CPA) Else AddG(0, P.X, P.Y)
                            ' LIndex is the index of the traverse line just written, where the
                            ' next Z rewrite starts.
                            LIndex = MainForm.TSCount
                            AddTS("M4")
                        Else
                            If CPA0 <> 0 Then AddG(0, P.X, P.Y, CPA) Else AddG(0, P.X, P.Y)
                            LIndex = MainForm.TSCount
                        End If
                    Else
                        ' A turn sharper than XYZStopAngle gets its own Z line before the cut, and
                        ' the cut then carries no Z word.
                        If Math.Abs(CPA0) > ZLim Then 'z tangencjalne
                            CPA = CPA Mod Status.ZLength
                            AddTS("Z" & CPA)
                            CPA0 = 0
                        End If
                        If CPA0 <> 0 Then AddG(1, P.X, P.Y, CPA) Else AddG(1, P.X, P.Y)
                    End If
                End If
            Next
        Else
            ' Already at the origin: no XY move is needed, only the spindle start for a router and
            ' the Z plunge (or ZUp when no depth is set).
            If NewIn(0) = New PointF(0, 0) Then
                If ZUp <> 0 Or ZDown <> 0 Then
                    If Status.CNCType = CNCTypeFlag.Router Then AddTS("M3")
                    If ZDown <> 0 Then AddTS("G1Z" & ZDown) Else AddTS("G1Z" & ZUp)
                End If
            Else
                ' Travels from the origin to the first point, with M3 before the plunge for a
                ' router.
                DXFMove(ZUp, New PointF(0, 0), NewIn(0), ZDown, IIf(Status.CNCType = CNCTypeFlag.Router, True, False))
            End If
            If Status.CNCType = CNCTypeFlag.Cutter Then AddTS("M4")
            Dim First As Boolean = True
            For i = 1 To NewIn.GetUpperBound(0)
                Dim PM, P As PointF
                PM = NewIn(i - 1)
                P = NewIn(i)
                If PM <> P Then
                    ' Each new stage starts with a lift, a rapid move and a plunge through
                    ' DXFMove; for a cutter this is bracketed by M3 and M4.
                    If Checks(i) Then
                        If Status.CNCType = CNCTypeFlag.Cutter Then
                            If i > 1 Then AddTS("M3")
                            DXFMove(ZUp, PM, P, ZDown)
                            First = True
                            AddTS("M4")
                        Else
                            DXFMove(ZUp, PM, P, ZDown)
                            First = True
                        End If
                    Else
                        AddG(1, P.X, P.Y)
                    End If
                End If
            Next
        End If
        ' A router ends with M5 and a cutter with M3, then M30 closes the program.
        Select Case Status.CNCType
            Case CNCTypeFlag.Router : AddTS("M5")
            Case CNCTypeFlag.Cutter : AddTS("M3")
        End Select
        AddTS("M30")
        MainForm.Work = True
        ' Trims TS to exactly TSCount + 1 lines before GCode reads it; TS is then released.
        ReDim Preserve MainForm.TS(MainForm.TSCount)
        MainForm.GCode.ReadArray(MainForm.TS)
        MainForm.TS = Nothing
        ' The comparison must come before SetRecentFile, which updates the File1 entry.
        If DXF.FileName.ToUpper <> RecentFiles.GetValue("File1", "").ToString.ToUpper Then MainForm.WriteLastBlock(0)
        MainForm.SetRecentFile(DXF.FileName)
        MainForm.Report.Add("G-Code Generated", True)
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ZUp_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ZUpT.Validating
        ZUpT.Text = LL(ZUpT.Text, 0, Single.MaxValue)
    End Sub

    Private Sub Feed_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Feed.Validating
        Feed.Text = LL(Feed.Text, 0, Single.MaxValue)
    End Sub

    ''' <summary>
    ''' In absolute mode the start-corner choice is disabled and SetOS uses origin 0,0.
    ''' </summary>
    Private Sub Absolute_CheckChanged(ByVal Value As Boolean) Handles Absolute.CheckChanged
        PositionGroup.Enabled = Not Value
        SetOS()
    End Sub

    ''' <summary>
    ''' LG is the last G number written by AddG (-1 forces the next one to write it). LA0 is the
    ''' angle at the last traverse, and LIndex is that traverse's index in TS.
    ''' </summary>
    Public LG As Integer
    Private LA0 As Double
    Private LIndex As Integer

    ''' <summary>
    ''' Resets the shared output buffer to empty with room for 1001 lines before the stages are
    ''' read.
    ''' </summary>
    Private Sub DXF_BeginOfFile() Handles DXF.BeginOfFile
        LG = -1
        MainForm.TSCount = -1
        ReDim MainForm.TS(1000)
        MainForm.SetFileNameLabel(DXF.FileName)
        MainForm.Report.Add("Opening """ & _
            My.Computer.FileSystem.GetName(DXF.FileName), True)
        Application.DoEvents()
    End Sub

    Private Sub DXF_DoEvents() Handles DXF.DoEvents
        Application.DoEvents()
    End Sub

    Private Sub DXF_EndOfFile() Handles DXF.EndOfFile
        ' Stage arrays are sized from the reader's outline count; each list item is added checked,
        ' and the ItemCheck handler records that in OChecked.
        ReDim Objects(DXF.Objects.Count)
        ReDim OChecked(DXF.Objects.Count)
        ObjectsList.Items.Clear()
        For i = 0 To DXF.Objects.Count - 1
            ObjectsList.Items.Add("Stage " & i + 1, True)
        Next
        Ready = DXF.Objects.Count > 0
        SetOS()
        If ObjectsList.Items.Count Then ObjectsList.SelectedIndex = 0
        ObjectsList.Focus()
        MainForm.Report.Add("""" & My.Computer.FileSystem.GetName(DXF.FileName) & """ opened", True)
        ' Starts the dash animation of the selected stage.
        StreamTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Sets the stages (Objects) from the file's outlines, moved so the chosen start corner of the
    ''' checked stages is at 0,0 unless Absolute keeps the drawing's own coordinates, then fits them
    ''' into the preview at zoom 1.
    ''' </summary>
    Private Sub SetOS()
        If Not Ready Then Exit Sub
        ' OK needs a checked stage.
        OkButton.Enabled = Array.IndexOf(OChecked, True) >= 0
        ' Extents start inverted so that the first checked point sets them.
        MinX = Single.MaxValue : MinY = Single.MaxValue : MaxX = Single.MinValue : MaxY = Single.MinValue
        For i As Integer = 0 To DXF.Objects.Count - 1
            If Not OChecked(i) Then Continue For
            For Each P As PointF In DXF.Objects(i)
                MinX = Math.Min(MinX, P.X) : MaxX = Math.Max(MaxX, P.X)
                MinY = Math.Min(MinY, P.Y) : MaxY = Math.Max(MaxY, P.Y)
            Next
        Next
        ' With nothing checked the extents stay inverted and are zeroed, so the fit below sees a
        ' single point.
        If MinX > MaxX Then MinX = 0 : MaxX = 0 : MinY = 0 : MaxY = 0
        Dim Origin As PointF
        ' With Absolute checked, Origin stays 0,0 and the drawing keeps its own coordinates.
        If Not Absolute.Checked Then
            Select Case SP
                Case 0 : Origin = New PointF(MinX, MaxY)
                Case 1 : Origin = New PointF(MaxX, MaxY)
                Case 2 : Origin = New PointF((MinX + MaxX) / 2, (MinY + MaxY) / 2)
                Case 3 : Origin = New PointF(MinX, MinY)
                Case Else : Origin = New PointF(MaxX, MinY)
            End Select
        End If
        For i As Integer = 0 To DXF.Objects.Count - 1
            ' Shifted copies are made from the reader's arrays, so repeated calls never accumulate
            ' offsets.
            Dim V() As PointF = CType(DXF.Objects(i), PointF()).Clone
            For j As Integer = 0 To V.Length - 1
                V(j) = New PointF(V(j).X - Origin.X, V(j).Y - Origin.Y)
            Next
            Objects(i) = V
        Next
        MinX -= Origin.X : MaxX -= Origin.X : MinY -= Origin.Y : MaxY -= Origin.Y
        ' A margin of 20 pixels; the origin marker is kept in the fit.
        Dim W As Single = Math.Max(MaxX, 0) - Math.Min(MinX, 0), H As Single = Math.Max(MaxY, 0) - Math.Min(MinY, 0)
        ViewScale = Math.Min((PreView.Width - 40) / Math.Max(W, 0.001!), (PreView.Height - 40) / Math.Max(H, 0.001!))
        Zoom = 1
        ' With a 440x240 preview and extents X 0..100, Y 0..50, ViewScale is min(400/100, 200/50)
        ' = 4. ViewOriginX is (440-400)/2 = 20 and ViewOriginY is (240+200)/2 = 220, so 0,0 lands
        ' at pixel 20,220 and 100,50 at 420,20.
        ViewOriginX = (PreView.Width - (Math.Max(MaxX, 0) + Math.Min(MinX, 0)) * ViewScale) / 2
        ViewOriginY = (PreView.Height + (Math.Max(MaxY, 0) + Math.Min(MinY, 0)) * ViewScale) / 2
        PreView.Refresh()
    End Sub

    ''' <summary>
    ''' Zooms about point P so that the drawing point under it stays put. A Factor of 0 resets Zoom
    ''' to 1.
    ''' </summary>
    Private Sub SetScale(ByVal Factor As Integer, ByVal P As Point)
        Dim NewZoom As Single = 1
        ' Each step multiplies or divides by 1.1, clamped to 0.1..100.
        If Factor Then NewZoom = Math.Min(Math.Max(Zoom * IIf(Factor > 0, 1.1!, 0.9090909!), 0.1!), 100.0!)
        Dim Scale As Single = NewZoom / Zoom - 1.0!
        Zoom = NewZoom
        ' With Zoom going from 1 to 1.1, Scale is 0.1; with P.X = 120 and ViewOriginX = 20, the
        ' origin moves to 10, and the old point (120-20)/s still maps to 10 + 100*1.1 = 120.
        ViewOriginX -= (P.X - ViewOriginX) * Scale
        ViewOriginY -= (P.Y - ViewOriginY) * Scale
    End Sub

    Private Sub ObjectsList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjectsList.SelectedIndexChanged
        ' Up and down are enabled only when there is a neighbour to swap with.
        UpB.Enabled = ObjectsList.SelectedIndex > 0
        DownB.Enabled = ObjectsList.SelectedIndex < ObjectsList.Items.Count - 1
    End Sub

    Private Sub Reverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Reverse.Click
        ' Both the reader's array and its shifted copy are reversed in place; SetOS then rebuilds
        ' the copy from the reader's array.
        Array.Reverse(DXF.Objects(ObjectsList.SelectedIndex))
        Array.Reverse(Objects(ObjectsList.SelectedIndex))
        SetOS()
    End Sub

    ''' <summary>
    ''' Swaps the selected stage with its neighbour in the reader's list, the list items, Objects
    ''' and the check states together, so that the parallel arrays stay aligned.
    ''' </summary>
    Private Sub MoveUpDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpB.Click, DownB.Click
        Dim I1 As Integer = ObjectsList.SelectedIndex
        Dim I2 As Integer = IIf(sender.name = "UpB", I1 - 1, I1 + 1)
        Dim Ob As Object = DXF.Objects(I2)
        DXF.Objects(I2) = DXF.Objects(I1)
        DXF.Objects(I1) = Ob
        Ob = ObjectsList.Items(I2)
        ObjectsList.Items(I2) = ObjectsList.Items(I1)
        ObjectsList.Items(I1) = Ob
        Ob = Objects(I2)
        Objects(I2) = Objects(I1)
        Objects(I1) = Ob
        Dim B As Boolean = ObjectsList.GetItemChecked(I2)
        ' Setting the check states raises ItemCheck, which keeps OChecked in step.
        ObjectsList.SetItemChecked(I2, ObjectsList.GetItemChecked(I1))
        ObjectsList.SetItemChecked(I1, B)
        ObjectsList.SelectedIndex = I2
        SetOS()
    End Sub

    ''' <summary>
    ''' A double click restores the zoom-1 fit.
    ''' </summary>
    Private Sub PreView_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreView.MouseDoubleClick
        SetOS()
    End Sub

    Private Sub PreView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreView.MouseDown
        MouseX = e.X
        MouseY = e.Y
        CanMove = False
    End Sub

    Private Sub PreView_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreView.MouseWheel
        PreView.Focus()
        SetScale(e.Delta, e.Location)
    End Sub

    Private Sub PreView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PreView.Paint
        On Error Resume Next
        If Not Ready Then Exit Sub
        Dim G As Graphics = e.Graphics
        ' The yellow origin marker is drawn before scaling, so it keeps a size of 14 pixels.
        G.TranslateTransform(ViewOriginX, ViewOriginY)
        G.DrawEllipse(Pens.Yellow, -7, -7, 14, 14)
        G.DrawLine(Pens.Yellow, -14, 0, 14, 0)
        G.DrawLine(Pens.Yellow, 0, -14, 0, 14)
        ' The negative Y scale makes drawing Y point up.
        G.ScaleTransform(ViewScale * Zoom, -ViewScale * Zoom)
        Dim PreviousPoint As PointF
        Dim Index As Integer = ObjectsList.SelectedIndex
        For i = 0 To Objects.Length - 1
            If OChecked(i) Then
                Dim V() As PointF = Objects(i)
                If i <> Index Then
                    ' Every checked stage other than the selected one gets a traverse line from
                    ' the previous checked stage's end (the first from 0,0) and its outline.
                    G.DrawLine(TraversePen, PreviousPoint, V(0))
                    G.DrawLines(NormalPen, V)
                End If
                PreviousPoint = V(V.Length - 1)
            End If
        Next
        ' The selected stage is drawn last, on top, antialiased and with the animated dashed
        ' overlay, and only when it is checked.
        If Index > -1 AndAlso OChecked(Index) Then
            Dim FirstPoint As PointF
            ' Its traverse starts at the end of the nearest earlier checked stage, or at 0,0 if
            ' there is none.
            For i = Index - 1 To 0 Step -1
                If OChecked(i) Then
                    FirstPoint = Objects(i)(Objects(i).Length - 1)
                    Exit For
                End If
            Next
            Dim V() As PointF = Objects(Index)
            G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            SelectedPen.DashOffset = Stream
            G.DrawLine(SelectedTraversePen, FirstPoint, V(0))
            G.DrawLine(SelectedPen, FirstPoint, V(0))
            G.DrawLines(NormalPen, V)
            G.DrawLines(SelectedPen, V)
        End If
    End Sub

    ''' <summary>
    ''' Each start-corner handler stores its own index (0 top-left, 1 top-right, 2 centre, 3
    ''' bottom-left, 4 bottom-right) and refits.
    ''' </summary>
    Private Sub SP0_CheckedChanged(ByVal Value As Boolean) Handles SP0.CheckedChanged
        SP = 0
        SetOS()
    End Sub

    Private Sub SP1_CheckedChanged(ByVal Value As Boolean) Handles SP1.CheckedChanged
        SP = 1
        SetOS()
    End Sub

    Private Sub SP2_CheckedChanged(ByVal Value As Boolean) Handles SP2.CheckedChanged
        SP = 2
        SetOS()
    End Sub

    Private Sub SP3_CheckedChanged(ByVal Value As Boolean) Handles SP3.CheckedChanged
        SP = 3
        SetOS()
    End Sub

    Private Sub SP4_CheckedChanged(ByVal Value As Boolean) Handles SP4.CheckedChanged
        SP = 4
        SetOS()
    End Sub

    Private Sub StreamTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StreamTimer.Tick
        ' Dividing by the drawing scale keeps the dash motion steady on screen at any zoom.
        Stream -= 1500 / (Zoom * ViewScale)
        PreView.Refresh()
    End Sub

    Private Sub PreView_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreView.SizeChanged
        SetOS()
    End Sub

    Private Sub PreView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreView.Click
        PreView.Focus()
    End Sub

    Private Sub PreView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreView.MouseMove
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Right
                ' Panning starts only after a drag of more than 4 pixels from the press point and
                ' then follows the mouse pixel for pixel.
                If Math.Abs(e.X - MouseX) > 4 Or Math.Abs(e.Y - MouseY) > 4 Then CanMove = True
                If CanMove Then
                    PreView.Cursor = Cursors.Hand
                    ViewOriginX += e.X - MouseX
                    MouseX = e.X
                    ViewOriginY += e.Y - MouseY
                    MouseY = e.Y
                End If
        End Select
    End Sub

    Private Sub PreView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreView.MouseUp
        PreView.Cursor = Cursors.Default
    End Sub

    Private Sub ObjectsList_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ObjectsList.ItemCheck
        ' NewValue is the state about to be applied; the list still reports the old one during
        ' this event.
        OChecked(e.Index) = e.NewValue = CheckState.Checked
        If Ready Then SetOS()
    End Sub

    ''' <summary>
    ''' This overload always writes the G word together with X, Y and Z, and records G in LG.
    ''' </summary>
    Private Sub AddG(ByVal G As Integer, ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
        If G <> LG Then
            AddTS("G" & G & "X" & Math.Round(X, 6) & "Y" & Math.Round(Y, 6) & "Z" &
                Math.Round(Z, 6))
            LG = G
        Else
            AddTS("G" & G & "X" & Math.Round(X, 6) & "Y" & Math.Round(Y, 6) & "Z" &
                Math.Round(Z, 6))
        End If
    End Sub

    ''' <summary>
    ''' Modal form: the G word is omitted when it equals the last one written by AddG, so repeated
    ''' cuts read "X..Y..".
    ''' </summary>
    Private Sub AddG(ByVal G As Integer, ByVal X As Single, ByVal Y As Single)
        If G <> LG Then
            AddTS("G" & G & "X" & Math.Round(X, 6) & "Y" & Math.Round(Y, 6))
            LG = G
        Else
            AddTS("X" & Math.Round(X, 6) & "Y" & Math.Round(Y, 6))
        End If
    End Sub

    ''' <summary>
    ''' TSCount is the index of the last line (-1 when empty); the buffer grows 1000 lines beyond
    ''' need.
    ''' </summary>
    Private Sub AddTS(ByVal S As String)
        MainForm.TSCount += 1
        If MainForm.TSCount > MainForm.TS.GetUpperBound(0) Then
            ReDim Preserve MainForm.TS(MainForm.TSCount + 1000)
        End If
        MainForm.TS(MainForm.TSCount) = S
    End Sub

    ''' <summary>
    ''' With ZUp 5 and ZDown -2 this writes "G0X..Y..Z5" at P0, then "X..Y.." to P1, then "Z0",
    ''' optional M3 and "G1Z-2". A zero ZUp skips the lift and the Z0 line, and a zero ZDown skips
    ''' the plunge.
    ''' </summary>
    Private Sub DXFMove(ByVal ZUp As Single, ByVal P0 As PointF, ByVal P1 As PointF, ByVal ZDown As Single, _
        Optional ByVal M3 As Boolean = False)
        If ZUp <> 0 Then AddG(0, P0.X, P0.Y, ZUp)
        If ZUp <> 0 Then
            AddG(0, P1.X, P1.Y)
            AddTS("Z0")
        Else
            AddG(0, P1.X, P1.Y)
        End If
        If M3 Then AddTS("M3")
        If ZDown <> 0 Then AddTS("G1Z" & ZDown)
    End Sub

    Private Sub DXF_ProgressChanged(ByVal Value As Integer) Handles DXF.ProgressChanged
        MainForm.Report.Progress(Value)
    End Sub

    ''' <summary>
    ''' The file is read again because PolylineOnly changes which outlines the reader produces, and
    ''' the stage list is rebuilt.
    ''' </summary>
    Private Sub Polyline_CheckChanged(ByVal Value As Boolean) Handles Polyline.CheckChanged
        Setting.SetValue("PolyLineOnly", Value)
        DXF.PolylineOnly = Value
        DXF.OpenFile(MainForm.OFDialog.FileName)
    End Sub
End Class
