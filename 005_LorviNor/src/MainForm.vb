' Turns a loaded picture into a halftone pattern of dots or lines sized by local brightness, shows
' it as a preview and writes it out as G-code for a V-shaped cutter. GetArray reduces the image to
' a grid of values from 0 to 1. One effect routine walks a serpentine grid in millimetres and
' passes each position to Caculate. Caculate sizes the mark by averaging the grid under it and,
' depending on DrawStatus, adds an ellipse to Path, records a point, or sends moves to JumpTo,
' which merges straight runs and builds lifted traverses before WriteLine emits only changed axes.
' Redraw must set the shared scale fields and call GetArray before any effect runs, and JumpTo and
' WriteLine depend on position state that each save resets.
Imports System.IO
Imports System.Math

Public Class MainForm

  ''' <summary>
  ''' Converts slider units to millimetres (TrackWidth 20 gives 2 mm) and is also the smallest mark
  ''' diameter Caculate will draw.
  ''' </summary>
  Private Const R0 As Single = 0.1
  Private MainImage As Image
  ''' <summary>
  ''' Per-pixel values from 0 to 1 indexed (X, Y) with Y = 0 at the top row; GetArray sizes it one
  ''' larger than the image in each direction, and that extra row and column stay 0.
  ''' </summary>
  Private Points(,) As Single
  ''' <summary>
  ''' Row spacing factor for hexagonal dot packing, used by the dot effects.
  ''' </summary>
  Private Const Sin60 As Single = 0.8660254F
  ''' <summary>
  ''' Spacing factor for the diagonal effects, so parallel diagonals end up TS2 apart measured at
  ''' right angles.
  ''' </summary>
  Private Const Sqrt2 As Single = 1.4142135F
  ''' <summary>
  ''' Preview ellipses, rebuilt by every effect pass and filled in ImageBox_Paint; GPath is scratch
  ''' space for JumpTo's lift profiles.
  ''' </summary>
  Private Path As New Drawing2D.GraphicsPath
  Private GPath As New Drawing2D.GraphicsPath
  ''' <summary>
  ''' Design size in millimetres from XLength and YLength; ImageW and ImageH are the pixel size.
  ''' </summary>
  Private DesignW, DesignH As Single
  Private ImageW, ImageH As Single
  ''' <summary>
  ''' Pixels per millimetre, (ImageW - 1) / DesignW; a 201-pixel-wide image on a 200 mm design gives
  ''' KX = 1.
  ''' </summary>
  Private KY, KX As Single
  ''' <summary>
  ''' KR is the largest mark diameter in mm. TS is half the grid pitch, 0.05 * (TrackWidth +
  ''' FreeSpace), and TS2 is the pitch; TrackWidth 20 and FreeSpace 5 give TS = 1.25 and TS2 = 2.5.
  ''' </summary>
  Private KR, TS, TS2 As Single
  ''' <summary>
  ''' Cancel is set by Escape and consumed by SetProgress; DrawMainImage makes the paint handler
  ''' show the source picture while Preview is held down.
  ''' </summary>
  Private Cancel, DrawMainImage As Boolean
  ''' <summary>
  ''' Current tool position in G-code coordinates; Redraw zeroes it, so every pass starts from the
  ''' origin.
  ''' </summary>
  Private LX, LY, LZ As Single
  ''' <summary>
  ''' Offsets subtracted from design coordinates so that the chosen start corner becomes G-code X0
  ''' Y0.
  ''' </summary>
  Private XCorner, YCorner As Single
  ''' <summary>
  ''' Count of grid positions too light to draw; N counts drawn positions. Together they give the
  ''' density shown in the status bar.
  ''' </summary>
  Private M As Integer
  Private N As Integer
  ''' <summary>
  ''' Set when a line effect starts a new row or crosses a gap, so the next cut begins with a lifted
  ''' traverse.
  ''' </summary>
  Private LineTraverse As Boolean
  ''' <summary>
  ''' Rounded direction of the G1 run being held back; a change in direction flushes the held end
  ''' point.
  ''' </summary>
  Private LastKX, LastKY, LastKZ As Single
  ''' <summary>
  ''' Motion mode of the last written line, so WriteLine adds G0 or G1 only when the mode changes.
  ''' </summary>
  Private LastTraverse As Boolean
  ' JumpTo's held-back G1 end point, and the last values WriteLine wrote; each save resets them.
  Private LineHeld As Boolean
  Private WX, WY, WZ As Single
  ''' <summary>
  ''' Lift height in mm for traverses, also the radius of their rounded profile.
  ''' </summary>
  Private ZUpValue As Single
  ''' <summary>
  ''' Bit 1 set for a left start corner, bit 2 set for a bottom start corner; see SetCorner.
  ''' </summary>
  Private Corner As Integer
  ''' <summary>
  ''' Selects what Caculate does with each position; its default value Normal means preview.
  ''' </summary>
  Private DrawStatus As DrawFlag
  ''' <summary>
  ''' Written on every drawn position during a FirstPoint pass, so after the pass it holds the last
  ''' drawn position.
  ''' </summary>
  Private FirstX, FirstY, FirstZ As Single
  ''' <summary>
  ''' Largest possible sum of three 8-bit colour bytes (3 * 255), the scale for the percentage
  ''' thresholds.
  ''' </summary>
  Private Const Hashem As Integer = 765
  ''' <summary>
  ''' Plunge depth per millimetre of mark diameter for a V cutter, 0.5 / tan(angle / 2); 90 degrees
  ''' gives 0.5, so a 1 mm dot is cut 0.5 mm deep.
  ''' </summary>
  Private ToolK As Single
  Private Jump As Single
  ''' <summary>
  ''' Output writer, open only inside SaveFileButton_Click.
  ''' </summary>
  Private Code As TextWriter
  ''' <summary>
  ''' Pan offset of the preview in screen pixels, subtracted in the paint transform.
  ''' </summary>
  Private ZoomX, ZoomY As Integer
  Private MouseX, MouseY As Integer
  Private InsideImage As Boolean

  Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    ' Size and location are stored only in the Normal state, so a maximized window does not
    ' overwrite the restorable bounds.
    If Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
      Setting.SetValue("FormWidth", Me.Width)
      Setting.SetValue("FormHeight", Me.Height)
      Setting.SetValue("FormLeft", Me.Left)
      Setting.SetValue("FormTop", Me.Top)
    End If
    ' A minimized state is not stored, so the next start does not open minimized.
    If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then _
         Setting.SetValue("FormWindowState", CInt(Me.WindowState))
    Setting.SetValue("KeepScale", KeepScale.Checked)
    Setting.SetValue("XLength", Val(XLength.Text))
    Setting.SetValue("YLength", Val(YLength.Text))
    ' Stores the Name of the checked effect radio button; MainForm_Load looks the control up by
    ' that name again.
    For Each Ctrl As Control In EffectDrop.Controls
      If Ctrl.GetType.ToString = "System.Windows.Forms.RadioButton" AndAlso _
                CType(Ctrl, RadioButton).Checked Then
        Setting.SetValue("Effect", Ctrl.Name)
        Exit For
      End If
    Next
    For Each Ctrl As Control In StartCornerDrop.Controls
      If Ctrl.GetType.ToString = "System.Windows.Forms.RadioButton" AndAlso _
                CType(Ctrl, RadioButton).Checked Then
        Setting.SetValue("StartCorner", Ctrl.Name)
        Exit For
      End If
    Next
    Setting.SetValue("TrackWidth", TrackWidth.Value)
    Setting.SetValue("FreeSpace", FreeSpace.Value)
    Setting.SetValue("DownTrancate", DownTrancate.Value)
    Setting.SetValue("UpTrancate", UpTrancate.Value)
    Setting.SetValue("Negative", Negative.Checked)
    Setting.SetValue("Backcolor", BackcolorButtonL.BackColor.ToArgb)
    Setting.SetValue("Forecolor", ForecolorButtonL.BackColor.ToArgb)
    Setting.SetValue("ToolAngle", Val(ToolAngle.Text))
    Setting.SetValue("Feed", Val(Feed.Text))
    Setting.SetValue("ZUp", Val(ZUp.Text))
    Setting.SetValue("SizeDrop", SizeDrop.Droped)
    Setting.SetValue("EffectDrop", EffectDrop.Droped)
    Setting.SetValue("StartCornerDrop", StartCornerDrop.Droped)
    Setting.SetValue("ConditionDrop", ConditionDrop.Droped)
    Setting.SetValue("ColorDrop", ColorDrop.Droped)
    Setting.SetValue("ToolDrop", ToolDrop.Droped)
    Setting.SetValue("MotionDrop", MotionDrop.Droped)
    ' FileName is non-empty only after a file has been chosen, so the folder is remembered only
    ' then.
    If OpenFile.FileName.Length Then _
      Brineto.SetValue("OFDialogPath", System.IO.Path.GetDirectoryName(OpenFile.FileName))
    My.Application.DoEvents()
    End
  End Sub

  Private Sub MainForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
    ' Only raises a flag; the running pass sees it at its next SetProgress call.
    If AscW(e.KeyChar) = Keys.Escape Then Cancel = True
  End Sub

  Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    With OpenFile
      .InitialDirectory = Brineto.GetValue("OFDialogPath", _
        Application.StartupPath & "\Sample")
    End With

    SizeDrop.Droped = Setting.GetValue("SizeDrop", True)
    EffectDrop.Droped = Setting.GetValue("EffectDrop", True)
    StartCornerDrop.Droped = Setting.GetValue("StartCornerDrop", True)
    ConditionDrop.Droped = Setting.GetValue("ConditionDrop", True)
    ColorDrop.Droped = Setting.GetValue("ColorDrop", True)
    ToolDrop.Droped = Setting.GetValue("ToolDrop", True)
    MotionDrop.Droped = Setting.GetValue("MotionDrop", True)

    Me.Size = New System.Drawing.Size(Setting.GetValue("FormWidth", 700), _
                       Setting.GetValue("FormHeight", 500))
    Me.Location = New System.Drawing.Point(Setting.GetValue("FormLeft", 10), _
                       Setting.GetValue("FormTop", 10))
    Me.WindowState = Setting.GetValue("FormWindowState", _
                       System.Windows.Forms.FormWindowState.Normal)
    XLength.Text = Setting.GetValue("XLength", 200)
    YLength.Text = Setting.GetValue("YLength", 300)
    KeepScale.Checked = Setting.GetValue("KeepScale", True)
    ' The stored text must be the Name of a radio button inside EffectDrop, matching what
    ' FormClosing saved.
    CType(EffectDrop.Controls.Item(Setting.GetValue("Effect", "YAxisDot")), RadioButton).Checked = True
    CType(StartCornerDrop.Controls.Item(Setting.GetValue("StartCorner", "LeftBottom")), RadioButton).Checked = True
    TrackWidth.Value = Setting.GetValue("TrackWidth", 20)
    FreeSpace.Value = Setting.GetValue("FreeSpace", 5)
    DownTrancate.Value = Setting.GetValue("DownTrancate", 5)
    UpTrancate.Value = Setting.GetValue("UpTrancate", 95)
    Negative.Checked = Setting.GetValue("Negative", False)
    BackcolorButtonL.BackColor = Color.FromArgb(Setting.GetValue("Backcolor", _
                   Color.Maroon.ToArgb))
    ForecolorButtonL.BackColor = Color.FromArgb(Setting.GetValue("Forecolor", _
                   Color.LemonChiffon.ToArgb))
    ToolAngle.Text = Setting.GetValue("ToolAngle", 90)
    Feed.Text = Setting.GetValue("Feed", 40)
    ZUp.Text = Setting.GetValue("ZUp", 3)
  End Sub

  Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
    Me.Close()
  End Sub

  Private Sub TrackWidth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackWidth.ValueChanged
    ' The slider works in tenths of a millimetre; value 20 shows 2.
    TrackWidthL.Text = "Track Width ( mm ) : " & TrackWidth.Value * R0
  End Sub

  Private Sub FreeSpace_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FreeSpace.ValueChanged
    FreeSpaceL.Text = "Free Space ( mm ) : " & FreeSpace.Value * R0
  End Sub

  Private Sub DownTrancate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DownTrancate.ValueChanged
    DownTrancateL.Text = "Down Trancate ( % ) : " & DownTrancate.Value
  End Sub

  Private Sub UpTrancate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpTrancate.ValueChanged
    UpTrancateL.Text = "Up Trancate ( % ) : " & UpTrancate.Value
  End Sub

  Private Sub BackcolorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackcolorButton.Click
    ColorDialog.Color = BackcolorButtonL.BackColor
    If ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
      BackcolorButtonL.BackColor = ColorDialog.Color
    End If
  End Sub

  Private Sub BackcolorButtonL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackcolorButtonL.Click
    BackcolorButton.Focus()
    ' Clicking the colour swatch behaves exactly like clicking its button.
    BackcolorButton_Click(Nothing, Nothing)
  End Sub

  Private Sub ForecolorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ForecolorButton.Click
    ColorDialog.Color = ForecolorButtonL.BackColor
    If ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
      ForecolorButtonL.BackColor = ColorDialog.Color
    End If
  End Sub

  Private Sub ForecolorButtonL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ForecolorButtonL.Click
    ForecolorButton.Focus()
    ForecolorButton_Click(Nothing, Nothing)
  End Sub

  Private Sub YAxisDotI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YAxisDotI.Click
    ' Clicking the effect's picture selects the matching radio button.
    YAxisDot.Focus()
    YAxisDot.Checked = True
  End Sub

  Private Sub XAxisDotI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles XAxisDotI.Click
    XAxisDot.Focus()
    XAxisDot.Checked = True
  End Sub

  Private Sub YAxisLineI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles YAxisLineI.Click
    YAxisLine.Focus()
    YAxisLine.Checked = True
  End Sub

  Private Sub XAxisLineI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles XAxisLineI.Click
    XAxisLine.Focus()
    XAxisLine.Checked = True
  End Sub

  Private Sub XYAxesPLineI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles XYAxesPLineI.Click
    XYAxesPLine.Focus()
    XYAxesPLine.Checked = True
  End Sub

  Private Sub XYAxesNLineI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles XYAxesNLineI.Click
    XYAxesNLine.Focus()
    XYAxesNLine.Checked = True
  End Sub

  Private Sub LoadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadButton.Click
    Try
      Dim Graph As Graphics
      If OpenFile.ShowDialog = Windows.Forms.DialogResult.OK Then
        Dim Img As Image
        ImageBox.Enabled = False
        Me.Text = My.Application.Info.Title & " - " & OpenFile.FileName
        Img = Image.FromFile(OpenFile.FileName)
        ' Copying into a 32-bit ARGB bitmap gives GetArray the same 4-byte pixel layout whatever
        ' the format of the source file.
        MainImage = New Bitmap(Img.Width, Img.Height, _
                       System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Graph = Graphics.FromImage(MainImage)
        Graph.DrawImageUnscaledAndClipped(Img, _
               New Rectangle(0, 0, Img.Width, Img.Height))
        ' A new image resets pan and zoom to the default fitted view.
        ZoomX = 0
        ZoomY = 0
        ZoomFactor.Value = 100
        ' SetSize writes YLength; with XLength focused, YLength_TextChanged does not write back,
        ' which prevents a feedback loop between the two boxes.
        XLength.Focus()
        SetSize()
        Preview.Enabled = True
        ApplyButton.Enabled = True
        SaveFileButton.Enabled = True
        Redraw()
        ImageBox.Enabled = True
      End If
    Catch ex As Exception
      ' Any failure while opening or converting the file ends here with a message, leaving the
      ' previous image in place.
      MsgBox("Opening File Error !")
    End Try
  End Sub

  ''' <summary>
  ''' Odd sets the parity of the first row, which decides its direction and, for dots, its offset.
  ''' Each call rebuilds Points from the current thresholds, so changed sliders take effect.
  ''' </summary>
  Private Sub Redraw(Optional ByVal Odd As Boolean = False)
    If MainImage Is Nothing Then Exit Sub
    Me.Cursor = Cursors.WaitCursor
    My.Application.DoEvents()
    ' Must run first: it sets ImageW and ImageH, which KX and KY are computed from.
    GetArray()
    DesignW = Val(XLength.Text)
    DesignH = Val(YLength.Text)
    TS = 0.05F * (TrackWidth.Value + FreeSpace.Value)
    TS2 = 2 * TS
    KX = (ImageW - 1) / DesignW
    KY = (ImageH - 1) / DesignH
    KR = R0 * TrackWidth.Value
    LX = 0
    LY = 0
    LZ = 0
    SetCorner()
    ' With a right start corner XCorner = DesignW, so G-code X runs from 0 at the right edge into
    ' negative values.
    If (Corner And 1) Then XCorner = 0 Else XCorner = DesignW
    If (Corner And 2) Then YCorner = 0 Else YCorner = DesignH
    ' Only one effect radio button can be checked, so exactly one pass runs.
    If YAxisDot.Checked Then YAxisDotSub(Odd)
    If XAxisDot.Checked Then XAxisDotSub(Odd)
    If YAxisLine.Checked Then YAxisLineSub(Odd)
    If XAxisLine.Checked Then XAxisLineSub(Odd)
    If XYAxesPLine.Checked Then XYAxesPLineSub(Odd)
    If XYAxesNLine.Checked Then XYAxesNLineSub(Odd)
    ' Only the preview pass repaints; probe and G-code passes leave Path holding nothing useful to
    ' show.
    If DrawStatus = DrawFlag.Normal Then ImageBox.Refresh()
    SetDencity(M, N)
    SetProgress(0)
    Me.Cursor = Cursors.Default
  End Sub

  Private Sub SetCorner()
    Corner = 0
    ' LeftTop gives 1, LeftBottom 3, RightBottom 2, and any other corner 0.
    If LeftTop.Checked Or LeftBottom.Checked Then Corner = Corner Or 1
    If RightBottom.Checked Or LeftBottom.Checked Then Corner = Corner Or 2
  End Sub

  ''' <summary>
  ''' Returns True once per Escape press and clears the flag; the effect routines exit their pass
  ''' when it does.
  ''' </summary>
  Private Function SetProgress(ByVal Value As Integer) As Boolean
    ' Probe passes during a save leave the progress bar alone.
    If DrawStatus <> DrawFlag.FirstPoint Then ToolBarProgress.Value = Value
    ' Lets the form process input during a long pass, which is how the Escape key reaches Cancel.
    My.Application.DoEvents()
    If Cancel Then
      Cancel = False
      Return True
    End If
    Return False
  End Function

  ''' <summary>
  ''' Brightness of each pixel is the sum of its three colour bytes, mapped linearly between the two
  ''' thresholds onto 0 to 1 and clipped outside them.
  ''' </summary>
  Private Sub GetArray()
    Const PxelFormat As System.Drawing.Imaging.PixelFormat = _
                  System.Drawing.Imaging.PixelFormat.Format32bppArgb
    ImageW = MainImage.Width
    ImageH = MainImage.Height

    Dim Bytes() As Byte
    Dim Width As Integer = ImageW
    Dim Height As Integer = ImageH

    ' Drawing into a fresh bitmap and saving it as BMP gives a raw byte array that can be read
    ' directly.
    Dim ZoomedImage As Image = _
         New Bitmap(Width, Height, PxelFormat)
    Dim Graph As Graphics = Graphics.FromImage(ZoomedImage)
    Graph.DrawImage(MainImage, 0, 0, Width, Height)
    Dim Buff As New MemoryStream
    ZoomedImage.Save(Buff, Imaging.ImageFormat.Bmp)
    Bytes = Buff.ToArray

    ReDim Points(Width, Height)
    ' From here on Width and Height are the last indices, not counts.
    Width -= 1
    Height -= 1
    ' The code takes pixel data to start right after the 14-byte file header and 40-byte info
    ' header.
    Dim Pos% = 54
    ' BMP rows are stored bottom-up, so the first bytes belong to the bottom row and Y counts
    ' down.
    For Y% = Height To 0 Step -1
      For X% = 0 To Width
        Points(X, Y) = CInt(Bytes(Pos)) + Bytes(Pos + 1) + Bytes(Pos + 2)
        ' Four bytes per pixel; the three colour bytes are summed and the fourth byte is skipped.
        Pos += 4
      Next
    Next

    ' Thresholds are percentages of 765. With Up 95 and Down 5, Th1 = 726.75 and Th2 = 38.25, so a
    ' sum of 382 maps to (382 - 38.25) / 688.5, about 0.499.
    Dim Th1 As Single = CSng(Hashem / 100) * UpTrancate.Value
    Dim Th2 As Single = CSng(Hashem / 100) * DownTrancate.Value
    Dim K As Single = 1 / (Th1 - Th2)
    Dim Value As Single
    ' Negative flips the mapping so dark pixels give large marks instead of bright ones.
    If Negative.Checked Then
      For Y% = 0 To Height
        For X% = 0 To Width
          Value = Points(X, Y)
          If Value <= Th2 Then
            Points(X, Y) = 1
          ElseIf Value >= Th1 Then
            Points(X, Y) = 0
          Else
            Points(X, Y) = 1 - (Value - Th2) * K
          End If
        Next
      Next
    Else
      For Y% = 0 To Height
        For X% = 0 To Width
          Value = Points(X, Y)
          If Value <= Th2 Then
            Points(X, Y) = 0
          ElseIf Value >= Th1 Then
            Points(X, Y) = 1
          Else
            Points(X, Y) = (Value - Th2) * K
          End If
        Next
      Next
    End If
  End Sub

  ''' <summary>
  ''' Dot rows run along X and are stepped in Y by Sin60 * TS2, giving hexagonal packing. Rows
  ''' alternate direction and offset; with DesignW 10 and TS 1.25, odd rows visit X 2.5, 5, 7.5 and
  ''' even rows visit 8.75, 6.25, 3.75, 1.25.
  ''' </summary>
  Private Sub XAxisDotSub(ByVal Odd As Boolean)
    Dim ProgressK As Single
    Dim Y0, Y1, YJ, Y, X0, X1, XI, X As Single
    Path.Reset()
    M = 0
    N = 0
    ' In screen coordinates a large Y is the bottom, so a bottom start corner walks Y downward
    ' from DesignH - TS.
    If Corner And 2 Then
      Y0 = DesignH - TS
      Y1 = TS
    Else
      Y0 = TS
      Y1 = DesignH - TS
    End If
    ' Scales the distance covered so far to a percentage for the progress bar.
    ProgressK = 100 / Math.Abs(Y1 - Y0)
    YJ = Sin60 * Sign(Y1 - Y0) * TS2
    For Y = Y0 To Y1 Step YJ
      Odd = Not Odd
      If Odd Then
        X0 = TS2 : X1 = DesignW - TS : XI = Sign(X1 - X0) * TS2
      Else
        X0 = Math.Truncate(DesignW / TS2) * TS2 - TS : X1 = TS : XI = Sign(X1 - X0) * TS2
      End If
      For X = X0 To X1 Step XI
        Caculate(X, Y, True)
      Next
      If SetProgress(ProgressK * Math.Abs(Y - Y0)) Then Exit Sub
    Next
  End Sub

  ''' <summary>
  ''' Averages the image over a square of plus or minus TS mm around (I, J), converted to pixels by
  ''' KX and KY, and scales it by KR to get a diameter; KR 2 mm and an average of 0.5 give R = 1 mm.
  ''' </summary>
  Private Sub Caculate(ByVal I As Single, ByVal J As Single, ByVal Dot As Boolean)
    Dim R As Single = _
            KR * GetR((I - TS) * KX, (I + TS) * KX, (J - TS) * KY, (J + TS) * KY)
    ' Marks of 0.1 mm or less are not drawn; they count toward M and force a lift before the next
    ' line cut.
    If R > R0 Then
      Select Case DrawStatus
        Case DrawFlag.Normal
          Path.AddEllipse(I - R * 0.5F, J - R * 0.5F, R, R)
        Case DrawFlag.GCode
          Dim X As Single = I - XCorner
          ' Flips screen Y, which points down, into machine Y, which points up, then shifts by the
          ' corner offset.
          Dim Y As Single = DesignH - J - YCorner
          ' A dot is a traverse to the spot, a plunge to -R * ToolK and a retract to Z 0; with
          ' ToolK 0.5 and R 1 that plunge goes to Z -0.5.
          If Dot Then
            JumpTo(X, Y, 0, True)
            JumpTo(X, Y, -R * ToolK, False)
            JumpTo(X, Y, 0, False)
          Else
            If LineTraverse Then
              LineTraverse = False
              JumpTo(X, Y, 0, True)
            End If
            ' Along a line the depth follows R, so the V cutter's groove gets wider where the
            ' image is brighter.
            JumpTo(X, Y, -R * ToolK, False)
          End If
        Case DrawFlag.FirstPoint
          ' Stores the same machine coordinates the G-code pass would use, so distances from the
          ' origin can be compared.
          FirstX = I - XCorner
          FirstY = DesignH - J - YCorner
      End Select
      N += 1
    Else
      LineTraverse = True
      M += 1
    End If
  End Sub

  ''' <summary>
  ''' Transposed form of XAxisDotSub: columns along Y, stepped in X by Sin60 * TS2, alternating
  ''' direction and half-pitch offset.
  ''' </summary>
  Private Sub YAxisDotSub(ByVal Odd As Boolean)
    Dim ProgressK As Single
    Dim X0, X1, XJ, X, Y0, Y1, YI, Y As Single
    Path.Reset()
    M = 0
    N = 0
    If Corner And 1 Then
      X0 = TS : X1 = DesignW - TS
    Else
      X0 = DesignW - TS : X1 = TS
    End If
    ProgressK = 100 / Math.Abs(X1 - X0)
    XJ = Sin60 * Sign(X1 - X0) * TS2
    For X = X0 To X1 Step XJ
      Odd = Not Odd
      If Odd Then
        Y0 = TS2 : Y1 = DesignH - TS : YI = Sign(Y1 - Y0) * TS2
      Else
        Y0 = Math.Truncate(DesignH / TS2) * TS2 - TS : Y1 = TS : YI = Sign(Y1 - Y0) * TS2
      End If
      For Y = Y0 To Y1 Step YI
        Caculate(X, Y, True)
      Next
      If SetProgress(ProgressK * Math.Abs(X - X0)) Then Exit Sub
    Next
  End Sub

  Private Sub SetDencity(ByVal M As Integer, ByVal N As Integer)
    ' Density is the percentage of grid positions drawn; M 30 and N 70 show 100 objects at 70 %.
    ToolBarDensity.Text = "Total Object : " & M + N & _
               "        Density : " & CInt(100 * N / (M + N)) & " %"
  End Sub

  ''' <summary>
  ''' Vertical lines TS2 apart, walked serpentine, sampled every 1 / KY mm, which is one pixel row.
  ''' </summary>
  Private Sub YAxisLineSub(ByVal Odd As Boolean)
    Dim ProgressK As Single
    Dim X0, X1, XJ, X, Y0, Y1, YK, Y As Single
    Path.Reset()
    M = 0
    N = 0
    If Corner And 1 Then
      X0 = TS : X1 = DesignW - TS
    Else
      X0 = DesignW - TS : X1 = TS
    End If
    ProgressK = 100 / Math.Abs(X1 - X0)
    XJ = TS2 * Sign(X1 - X0)
    For X = X0 To X1 Step XJ
      Odd = Not Odd
      If Odd Then
        Y0 = TS : Y1 = DesignH - TS
      Else
        Y0 = DesignH - TS : Y1 = TS
      End If
      ' Each new column starts with a lifted traverse to its first cut point.
      LineTraverse = True
      YK = Sign(Y1 - Y0) / KY
      For Y = Y0 To Y1 Step YK
        Caculate(X, Y, False)
      Next
      If SetProgress(ProgressK * Math.Abs(X - X0)) Then Exit Sub
    Next
  End Sub

  ''' <summary>
  ''' The Integer parameters round the millimetre-based bounds to pixel indices, and both loops
  ''' include their end. With KX 1 and TS 1.25, I = 5 gives columns 4 to 6.
  ''' </summary>
  Private Function GetR(ByVal I0%, ByVal I1%, ByVal J0%, ByVal J1%) As Single
    Dim N% = 0
    Dim Result As Single = 0
    For I As Integer = I0 To I1
      For J As Integer = J0 To J1
        Result += Points(I, J)
        N += 1
      Next
    Next
    Return Result / N
  End Function

  ''' <summary>
  ''' Horizontal lines TS2 apart, walked serpentine, sampled every 1 / KX mm, which is one pixel
  ''' column.
  ''' </summary>
  Private Sub XAxisLineSub(ByVal Odd As Boolean)
    Dim ProgressK As Single
    Dim Y0, Y1, YJ, Y, X0, X1, XK, X As Single
    Path.Reset()
    M = 0
    N = 0
    If Corner And 2 Then
      Y0 = DesignH - TS
      Y1 = TS
    Else
      Y0 = TS
      Y1 = DesignH - TS
    End If
    ProgressK = 100 / Math.Abs(Y1 - Y0)
    YJ = TS2 * Sign(Y1 - Y0)
    For Y = Y0 To Y1 Step YJ
      Odd = Not Odd
      If Odd Then
        X0 = TS : X1 = DesignW - TS
      Else
        X0 = DesignW - TS : X1 = TS
      End If
      LineTraverse = True
      XK = Sign(X1 - X0) / KX
      For X = X0 To X1 Step XK
        Caculate(X, Y, False)
      Next
      If SetProgress(ProgressK * Math.Abs(Y - Y0)) Then Exit Sub
    Next
  End Sub

  ''' <summary>
  ''' Diagonals of the form screen Y = Y + X. Y starts as low as TS - DesignW so every diagonal
  ''' crossing the design is visited, and points outside the vertical margins are skipped.
  ''' </summary>
  Private Sub XYAxesNLineSub(ByVal Odd As Boolean)
    Dim ProgressK As Single
    Dim Y0, Y1, YJ, Y, X0, X1, XK, X, YE As Single
    Path.Reset()
    M = 0
    N = 0
    If Corner And 2 Then
      Y0 = DesignH - TS
      Y1 = TS - DesignW
    Else
      Y0 = TS - DesignW
      Y1 = DesignH - TS
    End If
    ProgressK = 100 / Math.Abs(Y1 - Y0)
    ' A step of Sqrt2 * TS2 in the intercept puts parallel diagonals TS2 apart measured at right
    ' angles.
    YJ = Sqrt2 * TS2 * Sign(Y1 - Y0)
    For Y = Y0 To Y1 Step YJ
      Odd = Not Odd
      If Odd Then
        X0 = TS : X1 = DesignW - TS
      Else
        X0 = DesignW - TS : X1 = TS
      End If
      LineTraverse = True
      XK = Sign(X1 - X0) / KX
      For X = X0 To X1 Step XK
        YE = Y + X
        If YE >= TS AndAlso YE <= DesignH - TS Then
          Caculate(X, YE, False)
        Else
          ' Leaving the design area counts as a gap, so re-entry starts with a lift.
          LineTraverse = True
        End If
      Next
      If SetProgress(ProgressK * Math.Abs(Y - Y0)) Then Exit Sub
    Next
  End Sub

  ''' <summary>
  ''' Diagonals of the other slope, screen Y = Y - X, with intercepts running up to DesignH +
  ''' DesignW - TS so the whole area is crossed.
  ''' </summary>
  Private Sub XYAxesPLineSub(ByVal Odd As Boolean)
    Dim ProgressK As Single
    Dim Y0, Y1, YJ, Y, X0, X1, XK, X, YE As Single
    Path.Reset()
    M = 0
    N = 0
    If Corner And 2 Then
      Y0 = DesignH + DesignW - TS
      Y1 = TS
    Else
      Y0 = TS
      Y1 = DesignH + DesignW - TS
    End If
    ProgressK = 100 / Math.Abs(Y1 - Y0)
    YJ = Sqrt2 * TS2 * Sign(Y1 - Y0)
    For Y = Y0 To Y1 Step YJ
      Odd = Not Odd
      If Odd Then
        X0 = TS : X1 = DesignW - TS
      Else
        X0 = DesignW - TS : X1 = TS
      End If
      LineTraverse = True
      XK = Sign(X1 - X0) / KX
      For X = X0 To X1 Step XK
        YE = Y - X
        If YE >= TS AndAlso YE <= DesignH - TS Then
          Caculate(X, YE, False)
        Else
          LineTraverse = True
        End If
      Next
      If SetProgress(ProgressK * Math.Abs(Y - Y0)) Then Exit Sub
    Next
  End Sub

  Private Sub SaveFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFileButton.Click
    If SaveFile.ShowDialog = Windows.Forms.DialogResult.OK Then
      Dim Triger1 As Boolean
      ' Resets every piece of position and modal state that JumpTo and WriteLine keep, so each
      ' file starts fresh.
      LastKX = 0
      LastKY = 0
      LastKZ = 0
      LineHeld = False
      LastTraverse = False
      WX = 0
      WY = 0
      WZ = 0
      ZUpValue = Val(ZUp.Text)
      ToolK = 0.5 / Tan(PI * Val(ToolAngle.Text) / 360)
      ' Two probe passes, one with each row parity; the parity whose recorded point lies nearer
      ' the origin is used for the real pass.
      DrawStatus = DrawFlag.FirstPoint
      Redraw()
      Dim First As Single = Sqrt(FirstX ^ 2 + FirstY ^ 2)
      Redraw(True)
      If Sqrt(FirstX ^ 2 + FirstY ^ 2) < First Then Triger1 = True
      Code = New StreamWriter(SaveFile.FileName, False)
      Code.WriteLine("G90")
      Code.WriteLine("G49")
      ' The Feed value is multiplied by 60 for the F word, so 40 becomes F2400.
      Code.WriteLine("F" & Val(Feed.Text) * 60)
      Code.WriteLine("M03 S18000")

      DrawStatus = DrawFlag.GCode
      Redraw(Triger1)
      ' A line effect's last cut is still held back; a dot's held return to Z 0 is left to the lift.
      If LineHeld AndAlso LZ <> 0 Then WriteLine(LX, LY, LZ, False)

      ' Finishes with a lift, a move to the origin, spindle stop and program end.
      Code.WriteLine("G0Z" & ZUpValue)
      Code.WriteLine("G0X0Y0")
      Code.WriteLine("M05")
      Code.WriteLine("M30")
      Code.Close()
      DrawStatus = DrawFlag.Normal
      ' Rebuilds the preview, because the probe and G-code passes reset Path without filling it.
      Redraw()
    End If
  End Sub

  Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
    Redraw()
  End Sub

  Private Sub SetSize()
    Dim X As Single = Val(XLength.Text)
    ' Keeps the image aspect ratio; X 200 on a 400 by 600 pixel image sets Y to 300.
    If X > 2 Then YLength.Text = Math.Round(X * MainImage.Height / MainImage.Width, 3)
  End Sub

  Private Sub XLength_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XLength.TextChanged
    If KeepScale.Checked And Not MainImage Is Nothing Then
      ' Acts only while the user is typing here; otherwise the two handlers would keep rewriting
      ' each other.
      If XLength.Focused Then SetSize()
    End If
  End Sub

  Private Sub YLength_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YLength.TextChanged
    If KeepScale.Checked And Not MainImage Is Nothing Then
      If YLength.Focused Then XLength.Text = Math.Round(Val(YLength.Text) * MainImage.Width / MainImage.Height, 3)
    End If
  End Sub

  Private Sub Preview_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Preview.MouseDown
    ' While Preview is held down, the paint handler shows the source picture instead of the
    ' pattern.
    DrawMainImage = True
    ImageBox.Refresh()
  End Sub

  Private Sub Preview_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Preview.MouseUp
    DrawMainImage = False
    ImageBox.Refresh()
  End Sub

  Private Sub MainLeftPanel_StyleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainLeftPanel.StyleChanged
    If MainLeftPanel.VerticalScroll.Visible Then
      ' Places ImageBox to the right of the left panel, further right while the panel's vertical
      ' scroll bar shows.
      ImageBox.Size = New Size(Me.ClientRectangle.Width - 258 - 8, Me.ClientRectangle.Height - ButtomPanel.Height - 16)
      ImageBox.Location = New Point(258, 8)
    Else
      ImageBox.Size = New Size(Me.ClientRectangle.Width - 235 - 8, Me.ClientRectangle.Height - ButtomPanel.Height - 16)
      ImageBox.Location = New Point(235, 8)
    End If
  End Sub

  Private Sub ImageBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageBox.MouseDown
    If e.Button = Windows.Forms.MouseButtons.Left Then
      MouseX = e.X
      MouseY = e.Y
    End If
  End Sub

  Private Sub ImageBox_Paint(ByVal sender As System.Object, _
                   ByVal e As System.Windows.Forms.PaintEventArgs) Handles ImageBox.Paint

    With e.Graphics
      If Not Path Is Nothing AndAlso Path.PointCount Then
        ' Winding fill makes overlapping dots fill as one solid shape instead of cancelling where
        ' they overlap.
        Path.FillMode = Drawing2D.FillMode.Winding
        .SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        Dim K As Single
        K = DesignW / DesignH
        ' Fits the design into the client area less a 16-pixel margin on the limiting side, times
        ' the zoom percent. A 600 by 400 box and a 200 by 300 mm design give K = (400 - 16) / 300
        ' = 1.28 at 100 %.
        If (ImageBox.ClientSize.Width / ImageBox.ClientSize.Height) > K Then
          K = 0.01 * Convert.ToSingle(ZoomFactor.Value) * (ImageBox.ClientSize.Height - 16) / DesignH
        Else
          K = 0.01 * Convert.ToSingle(ZoomFactor.Value) * (ImageBox.ClientSize.Width - 16) / DesignW
        End If
        ' Centres the scaled design, then shifts it by the pan offset.
        .TranslateTransform((ImageBox.ClientSize.Width - DesignW * K) * 0.5 - ZoomX, (ImageBox.ClientSize.Height - DesignH * K) * 0.5 - ZoomY)
        .ScaleTransform(K, K)
        If DrawMainImage Then
          .DrawImage(MainImage, 0, 0, DesignW, DesignH)
        Else
          .FillRectangle(New Pen(BackcolorButtonL.BackColor).Brush, 0, 0, DesignW, DesignH)
          .FillPath(New Pen(ForecolorButtonL.BackColor).Brush, Path)
        End If
      End If
      ' The arrow is drawn after the transform is reset, so it stays at a fixed pixel position
      ' whatever the zoom.
      .ResetTransform()
      .CompositingMode = Drawing2D.CompositingMode.SourceOver
      .DrawImageUnscaled(My.Resources.Arrow, 8, ImageBox.ClientSize.Height - 56)
    End With
  End Sub

  Private Sub ImageBox_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageBox.SizeChanged
    ImageBox.Refresh()
  End Sub

  Private Sub AboutButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutButton.Click
    AboutForm.ShowDialog()
  End Sub

  ''' <summary>
  ''' Line moves are held back so collinear steps merge into one G1. A traverse first writes the
  ''' held cut, then follows a lifted profile built in a plane whose x axis runs along the move and
  ''' whose y axis is Z.
  ''' </summary>
  Private Sub JumpTo(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, _
                     ByVal Traverse As Boolean)
    ' LineHeld means a G1 end point is still held back at LX, LY, LZ.
    Dim DX As Single = X - LX
    Dim DY As Single = Y - LY
    Dim DZ As Single = Z - LZ
    If DX <> 0 OrElse DY <> 0 OrElse DZ <> 0 Then
      Dim R As Single
      Dim MatrixPoints() As PointF
      If Traverse Then
        'circle
        R = Sqrt(DX ^ 2 + DY ^ 2)
        If R <> 0 Then
          ' Direction cosines of the move in XY; each profile point at distance x along the move
          ' maps to LX + x * Sin, LY + x * Cos.
          Dim Sin As Single = DX / R
          Dim Cos As Single = DY / R
          If LineHeld Then
            WriteLine(LX, LY, LZ, False)
            LineHeld = False
            LastKX = 0
            LastKY = 0
            LastKZ = 0
          End If
          GPath.Reset()
          ' Short hops rise straight to ZUp - R/2, follow a semicircle of diameter R peaking at
          ' ZUp, then drop; ZUp 3 and R 2 rise to 2 and peak at 3.
          If R < 2 * ZUpValue Then
            GPath.AddLine(0, 0, 0, ZUpValue - 0.5F * R)
            GPath.AddArc(0, ZUpValue - R, R, R, 180, -180)
            GPath.AddLine(R, ZUpValue - 0.5F * R, R, 0)
          Else
            ' Long hops use a quarter arc of radius ZUp up to height ZUp, a straight run at that
            ' height joining the arcs, and a quarter arc down, ending at height 0 on the target.
            GPath.AddArc(0, -ZUpValue, 2 * ZUpValue, 2 * ZUpValue, 180, -90)
            GPath.AddArc(R - 2 * ZUpValue, -ZUpValue, 2 * ZUpValue, 2 * ZUpValue, 90, -90)
          End If
          ' Flattening with a tolerance of 0.01 turns the arcs into short straight segments, each
          ' written as a G0 point.
          GPath.Flatten(New Drawing2D.Matrix(1.0, 0.0, 0.0, 1.0, 0.0, 0.0), 0.01)
          MatrixPoints = GPath.PathPoints
          For N As Integer = 0 To MatrixPoints.GetUpperBound(0)
            WriteLine(MatrixPoints(N).X * Sin + LX, MatrixPoints(N).X * Cos + LY, _
             MatrixPoints(N).Y, True)
          Next
        Else
          ' A Z-only traverse has no horizontal direction, so it is written as one G0 move.
          WriteLine(X, Y, Z, True)
        End If
      Else
        'line
        R = Sqrt(DX ^ 2 + DY ^ 2 + DZ ^ 2)
        ' Direction rounded to three decimals: consecutive cuts along the same line compare equal,
        ' so only the point where the direction changes gets written.
        Dim KX As Single = Math.Round(DX / R, 3)
        Dim KY As Single = Math.Round(DY / R, 3)
        Dim KZ As Single = Math.Round(DZ / R, 3)
        If KX <> LastKX OrElse KY <> LastKY OrElse KZ <> LastKZ Then
          ' The held point is the end of the previous run, written before the new direction
          ' starts.
          If LineHeld Then WriteLine(LX, LY, LZ, False)
          LastKX = KX
          LastKY = KY
          LastKZ = KZ
        End If
        ' This move's end is not written yet; it becomes LX, LY, LZ and waits for a direction
        ' change, a traverse or the final flush in SaveFileButton_Click.
        LineHeld = True
      End If
      LX = X
      LY = Y
      LZ = Z
    Else
      ' A zero-length move changes nothing, including the held state.
      Exit Sub
    End If
  End Sub

  Private Sub WriteLine(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, _
                        ByVal Traverse As Boolean)
    ' WX, WY, WZ are the last written values, so only changed axes are emitted. The G0/G1 word is
    ' written only when the field LastTraverse changes.
    Dim Line As String = ""
    ' Rounding to 4 decimals is done before the comparison, so values that differ only past that
    ' point are treated as unchanged; moving from X1Y2Z0 to X1Y3Z0 writes just Y3.
    X = Math.Round(X, 4)
    If X <> WX Then Line &= "X" & X
    WX = X
    Y = Math.Round(Y, 4)
    If Y <> WY Then Line &= "Y" & Y
    WY = Y
    Z = Math.Round(Z, 4)
    If Z <> WZ Then Line &= "Z" & Z
    WZ = Z
    If Line.Length Then
      If Traverse = LastTraverse Then
        Code.WriteLine(Line)
      Else
        Code.WriteLine(IIf(Traverse, "G0", "G1") & Line)
        LastTraverse = Traverse
      End If
    End If
  End Sub

  Private Sub ZoomFactor0_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomFactor.ValueChanged
    ImageBox.Refresh()
  End Sub

  Private Sub ImageBox_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageBox.MouseMove
    If e.Button = Windows.Forms.MouseButtons.Left Then
      ImageBox.Cursor = Cursors.Hand
      ' Subtracting the mouse movement from the pan offset, which the paint transform also
      ' subtracts, makes the picture follow the cursor.
      ZoomX -= (e.X - MouseX)
      MouseX = e.X
      ZoomY -= (e.Y - MouseY)
      MouseY = e.Y
      ImageBox.Refresh()
    End If
  End Sub

  Private Sub ImageBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageBox.MouseUp
    ImageBox.Cursor = Cursors.Default
  End Sub

  Private Sub ImageBox_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageBox.MouseWheel
  End Sub

  Private Sub MainForm_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
    ' Each wheel notch changes the zoom by 100 %, kept between 100 and 1000; the check on
    ' ZoomFactor.Focused avoids a second change when the control already has focus.
    If InsideImage AndAlso ZoomFactor.Focused = False Then
      If e.Delta > 0 Then
        ZoomFactor.Value = Math.Min(ZoomFactor.Value + 100, 1000)
      Else
        ZoomFactor.Value = Math.Max(ZoomFactor.Value - 100, 100)
      End If
    End If
  End Sub

  Private Sub ImageBox_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageBox.MouseEnter
    InsideImage = True
  End Sub

  Private Sub ImageBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageBox.MouseLeave
    InsideImage = False
  End Sub

  Private Sub ImageBox_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageBox.DoubleClick
    ZoomX = 0
    ZoomY = 0
    ' Setting an unchanged value would not raise ValueChanged, so the refresh is called directly
    ' in that case.
    If ZoomFactor.Value = 100 Then
      ImageBox.Refresh()
    Else
      ZoomFactor.Value = 100
    End If
  End Sub

  Private Sub XLength_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles XLength.Validating
    ' Keeps the design at least 2 mm, the same limit SetSize checks.
    If Val(XLength.Text) < 2 Then XLength.Text = "2"
  End Sub

  Private Sub YLength_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles YLength.Validating
    If Val(YLength.Text) < 2 Then YLength.Text = "2"
  End Sub

  ''' <summary>
  ''' GCode is 2 and FirstPoint follows as 3; Normal is 0, so the form starts in preview mode.
  ''' </summary>
  Private Enum DrawFlag
    Normal
    GCode = 2
    FirstPoint
  End Enum

End Class
