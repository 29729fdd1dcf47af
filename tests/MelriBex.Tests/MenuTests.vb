''' <summary>File, Edit, View, Zoom and Help.</summary>
Public Class MenuTests
    ''' <summary>
    ''' Six blocks: absolute mode, a rapid to (5,5), cuts to (15,5) and (15,35), a rapid back to
    ''' (0,0) and the end. Counting the origin, the path spans X 0..15 and Y 0..35, i.e. 15 × 35.
    ''' </summary>
    Private Const Square As String = "G90" & vbLf & "G0X5Y5" & vbLf & "G1X15Y5F600" & vbLf & "G1X15Y35" & vbLf & "G0X0Y0" & vbLf & "M30"

    Private Shared Function Size(ByVal F As MainForm) As SizeF
        ' Width and height of the path's bounding box, read on the program's thread.
        Return UI(Function() New SizeF(F.RPC.MainPath.MaxX - F.RPC.MainPath.MinX, F.RPC.MainPath.MaxY - F.RPC.MainPath.MinY))
    End Function

    <Fact>
    Public Sub OpenAGCodeFileAndSaveItBack()
        Dim F As MainForm = Main()
        Dim Source As String = TempFile("open.nc", Square), Copy As String = IO.Path.Combine(Home, "saved.cnc")
        ' The open dialog starts in Home, where the source file lies.
        UI(Sub() F.OFDialog.InitialDirectory = Home)
        ' Later, because the click shows a modal dialog and a blocking call would not return until
        ' it closed; FileDialog answers it from the test thread.
        Later(Sub() F.FileOpen.PerformClick())
        FileDialog("Open", Source)
        ' Six path entries, one per block of Square.
        Wait(Function() F.RPC.MainPath.Count = 6)
        Later(Sub() F.FileSave.PerformClick())
        FileDialog("Save As", Copy)
        Wait(Function() IO.File.Exists(Copy))
        ' The saved file must repeat the source line for line.
        Assert.Equal(Square.Split(CChar(vbLf)), IO.File.ReadAllLines(Copy))
    End Sub

    <Fact>
    Public Sub DXFFileGoesThroughTheDXFEditor()
        Dim F As MainForm = Main()
        ' Two LINE entities in the ENTITIES section, from (0,0) to (50,0) and from (50,0) to
        ' (50,30), so the path must be 50 wide and 30 high.
        Dim Dxf As String = TempFile("part.dxf", String.Join(vbLf, "0", "SECTION", "2", "ENTITIES", "0", "LINE", "8", "0", "10", "0", "20", "0", "11", "50", "21", "0",
                                                                "0", "LINE", "8", "0", "10", "50", "20", "0", "11", "50", "21", "30", "0", "ENDSEC", "0", "EOF"))
        ' Later, because loading a DXF opens its editor modally.
        Later(Sub() F.LoadFile(Dxf))
        ' The action does nothing; Dialog is used only to wait for the editor and return it.
        Dim Editor As DXFEditForm = Dialog(Of DXFEditForm)(Sub(D) Return)
        Wait(Function() Editor.OkButton.Enabled)
        ' With polylines only the file has no stage, and OK does nothing; with all shapes again it
        ' makes the path.
        UI(Sub()
               Editor.Polyline.Checked = True
               Editor.OkButton.PerformClick()
               Assert.True(Editor.Visible)
               Editor.Polyline.Checked = False
               Editor.OkButton.PerformClick()
           End Sub)
        Wait(Function() F.RPC.MainPath.Count > 3)
        Assert.Equal(New SizeF(50, 30), Size(F))
        ' The navigator title must end with the loaded file's name.
        UI(Sub() Assert.EndsWith("part.dxf", F.NavigatorGroup.Text))
    End Sub

    <Fact>
    Public Sub ClearEmptiesThePathAndTheList()
        Dim F As MainForm = Main()
        UI(Sub() F.LoadFile(TempFile("clear.nc", Square)))
        UI(Sub() F.FileClear.PerformClick())
        UI(Sub()
               Assert.Equal(0, F.RPC.MainPath.Count)
               Assert.Equal(0, F.MainGCodeList.Count)
               ' Clearing must also reset the G-code pointer and the navigator title.
               Assert.Equal(OperationStatus.GCodePoiter.Empty, Status.GCode)
               Assert.Equal("Navigator", F.NavigatorGroup.Text)
           End Sub)
    End Sub

    <Fact>
    Public Sub FlipRotateAndScaleTransformThePath()
        Dim F As MainForm = Main()
        ' About the origin (TransformInCenter off): flipped, the square lies at -15..0 in X.
        UI(Sub()
               ' Switched off so transforms work about the origin; switched back on at the end,
               ' since the window is shared.
               Setting.SetValue("TransformInCenter", False)
               F.RefreshGeneralSetting()
               F.LoadFile(TempFile("edit.nc", Square))
               F.EditFlipH.PerformClick()
               ' Flipping mirrors X about 0, so 0..15 becomes −15..0 while the size stays 15 × 35.
               Assert.Equal(-15, F.RPC.MainPath.MinX, 2)
               Assert.Equal(0, F.RPC.MainPath.MaxX, 2)
           End Sub)
        Assert.Equal(New SizeF(15, 35), Size(F))
        Later(Sub() F.EditRotate.PerformClick())
        Dialog(Of RotateForm)(Sub(D)
                                  D.AngleValue.Text = "90"
                                  D.OkButton.PerformClick()
                              End Sub)
        ' A 90° turn swaps the sides to 35 wide and 15 high; the wait allows 0.05 of rounding.
        Wait(Function() Math.Abs(F.RPC.MainPath.MaxX - F.RPC.MainPath.MinX - 35) < 0.05)
        Assert.Equal(15, Size(F).Height, 1)
        Later(Sub() F.EditScale.PerformClick())
        ' 50 % in X and 200 % in Y: 35 × 0.5 = 17.5 wide and 15 × 2 = 30 high.
        Dialog(Of ScaleForm)(Sub(D)
                                 D.XFValue.Text = "50"
                                 D.YFValue.Text = "200"
                                 D.OkButton.PerformClick()
                             End Sub)
        Wait(Function() Math.Abs(F.RPC.MainPath.MaxX - F.RPC.MainPath.MinX - 17.5) < 0.05)
        Assert.Equal(30, Size(F).Height, 1)
        UI(Sub()
               Setting.SetValue("TransformInCenter", True)
               F.RefreshGeneralSetting()
           End Sub)
    End Sub

    <Fact>
    Public Sub ViewAndZoomItemsSetTheViewer()
        Dim F As MainForm = Main()
        UI(Sub() F.LoadFile(TempFile("view.nc", Square)))
        UI(Sub()
               F.CMSFront.PerformClick()
               ' Each view sets a pair of sight angles, and only Top and Isometric are checked for
               ' the 2D flag.
               Assert.Equal(New PointF(0, CSng(Math.PI / 2)), F.MainPathViewer.GetSight)
               F.CMSRight.PerformClick()
               Assert.Equal(New PointF(CSng(-Math.PI / 2), CSng(Math.PI / 2)), F.MainPathViewer.GetSight)
               F.CMSIsometric.PerformClick()
               Assert.False(F.MainPathViewer.Show2D)
               F.CMSTop.PerformClick()
               Assert.Equal(PointF.Empty, F.MainPathViewer.GetSight)
               Assert.True(F.MainPathViewer.Show2D)
               ' Zoom in multiplies the fitted factor by 1.25, and zoom out brings it back, both
               ' to three decimals.
               F.CMSZoomFit.PerformClick()
               Dim Fit As Single = F.MainPathViewer.GetZoomFactor
               F.CMSZoomIn.PerformClick()
               Assert.Equal(Fit * 1.25!, F.MainPathViewer.GetZoomFactor, 3)
               F.CMSZoomOut.PerformClick()
               Assert.Equal(Fit, F.MainPathViewer.GetZoomFactor, 3)
               ' The whole 2000 x 1000 table is smaller on screen than the 15 x 35 path.
               F.CMSZoomAll.PerformClick()
               Assert.True(F.MainPathViewer.GetZoomFactor < Fit / 10)
           End Sub)
    End Sub

    <Fact>
    Public Sub MenuButtonsOpenTheirMenusAndAboutShowsTheVersion()
        Dim F As MainForm = Main()
        ' Pressing mnuView opens ViewCMS. The menu is closed again so that the next test's wait
        ' for one visible form passes.
        Mouse(F.mnuView, True)
        Wait(Function() F.ViewCMS.Visible)
        UI(Sub() F.ViewCMS.Close())
        ' Later, because About is shown modally. Its title must end with MainModule.Version, and
        ' the form is closed in the action.
        Later(Sub() F.CMSHelpAbout.PerformClick())
        Dialog(Of AboutForm)(Sub(D)
                                 Assert.EndsWith(MainModule.Version, D.TitleLabel.Text)
                                 D.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub QuickHelpShowsTheHelpOfTheControlUnderTheMouse()
        Dim F As MainForm = Main()
        UI(Sub()
               ' Quick help starts QHTimer, and the cursor is placed 10,10 inside JogXP. The tool
               ' tip's title must then follow the control under the cursor.
               F.CMSHelpQuick.PerformClick()
               Assert.True(F.QHTimer.Enabled)
               Cursor.Position = F.JogXP.PointToScreen(New Point(10, 10))
           End Sub)
        Wait(Function() F.QHToolTip.ToolTipTitle = "Jog X+")
        ' Reset lies over the part of the G-code list's picture box that the list does not show.
        UI(Sub() Cursor.Position = F.NavigatorReset.PointToScreen(New Point(10, 10)))
        Wait(Function() F.QHToolTip.ToolTipTitle = "Reset")
        UI(Sub() F.CMSHelpQuick.PerformClick())
    End Sub

End Class
