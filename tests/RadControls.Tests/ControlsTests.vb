Imports RadControls

Public Class ControlsTests
    ''' <summary>Clicks a control the way a user does, through its Click.</summary>
    Private Shared Sub Click(ByVal C As Control)
        ' OnClick is protected, and a plain Control has no PerformClick, so reflection calls
        ' OnClick directly with empty event arguments.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(C, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ClickingBigCheckBoxTogglesCheckedAndRaisesCheckChanged()
        Dim Box As New BigCheckBox()
        Dim Seen As New List(Of Boolean)
        ' CheckChanged passes the new value of Checked.
        AddHandler Box.CheckChanged, Sub(V) Seen.Add(V)
        Click(Box)
        Assert.True(Box.Checked)
        Click(Box)
        Assert.False(Box.Checked)
        ' Setting False while the box is already False raises nothing, so only the two clicks are
        ' seen.
        Box.Checked = False
        Assert.Equal({True, False}, Seen.ToArray())
    End Sub

    <Fact>
    Public Sub RadioButtonsInOneContainerExcludeEachOther()
        Dim P1 As New Panel(), P2 As New Panel()
        Dim A As New BigRadioButton(), B As New BigRadioButton(), Other As New BigRadioButton()
        ' A and B share P1, while Other sits alone in P2.
        P1.Controls.AddRange({A, B}) : P2.Controls.Add(Other)
        Dim Seen As New List(Of String)
        AddHandler A.CheckedChanged, Sub(V) Seen.Add("A" & V)
        AddHandler B.CheckedChanged, Sub(V) Seen.Add("B" & V)
        ' Other is in another panel, so it stays checked through both clicks.
        Other.Checked = True
        Click(A)
        Click(B)
        Assert.False(A.Checked) : Assert.True(B.Checked) : Assert.True(Other.Checked)
        ' Clicking B unchecks A before B itself turns on, so AFalse comes before BTrue.
        Assert.Equal({"ATrue", "AFalse", "BTrue"}, Seen.ToArray())
    End Sub

    <Fact>
    Public Sub BigScrollKeepsValueInRangeAndRaisesOldAndNew()
        Dim S As New BigScroll() With {.Maximum = 120, .Minimum = 10, .LargeChange = 10, .Size = New Size(72, 184)}
        ' Value starts at Minimum, which is 10.
        Assert.Equal(10, S.Value)
        Dim Seen As New List(Of String)
        ' ValueChanged passes the old value first and then the new one.
        AddHandler S.ValueChanged, Sub(O, V) Seen.Add(O & ">" & V)
        S.Value = 115
        ' 115 + 10 = 125 is held at Maximum, 120. Next, -5 is held at Minimum, 10. Lowering
        ' Maximum to 50 leaves 10 unchanged, so no fourth event is raised.
        S.Value += S.LargeChange
        S.Value = -5
        S.Maximum = 50
        Assert.Equal(10, S.Value)
        Assert.Equal({"10>115", "115>120", "120>10"}, Seen.ToArray())
    End Sub

    <Fact>
    Public Sub BigScrollDragSetsValueFromPosition()
        Dim S As New BigScroll() With {.Minimum = 0, .Maximum = 100, .Size = New Size(72, 116)}
        Dim Down = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        ' The two presses show one unit per pixel, with the top end nearer Maximum: y 8 gives 100
        ' and y 58 gives 50.
        Down.Invoke(S, {New MouseEventArgs(MouseButtons.Left, 1, 30, 8, 0)})
        Assert.Equal(100, S.Value)
        Down.Invoke(S, {New MouseEventArgs(MouseButtons.Left, 1, 30, 58, 0)})
        Assert.Equal(50, S.Value)
    End Sub

    Private Shared Function Centre(ByVal C As Control) As Color
        Using Bmp As New Bitmap(C.Width, C.Height)
            C.DrawToBitmap(Bmp, New Rectangle(0, 0, C.Width, C.Height))
            ' Height \ 2 is used for both x and y, which is the centre only on a square control
            ' such as the 24 by 24 Signal.
            Return Bmp.GetPixel(C.Height \ 2, C.Height \ 2)
        End Using
    End Function

    <Fact>
    Public Sub SignalDrawsItsColourWhenOn()
        Dim L As New Signal() With {.Size = New Size(24, 24), .Color = Signal.ColorType.Red}
        ' While off, the lamp draws DimGray whatever its colour.
        Assert.Equal(Color.DimGray.ToArgb(), Centre(L).ToArgb())
        L.SwitchOn = True
        Assert.Equal(Color.Red.ToArgb(), Centre(L).ToArgb())
        ' ColorType value 2 draws Yellow.
        L.Color = CType(2, Signal.ColorType)
        Assert.Equal(Color.Yellow.ToArgb(), Centre(L).ToArgb())
        L.Enabled = False
        ' Disabled draws Gainsboro even though SwitchOn is still True.
        Assert.Equal(Color.Gainsboro.ToArgb(), Centre(L).ToArgb())
    End Sub

    <Fact>
    Public Sub SoftProgressBarFillsUpToItsValue()
        Dim B As New SoftProgressBar() With {.Size = New Size(20, 102), .ForeColor = Color.Lime, .BackColor = Color.White, .Value = 50}
        Using Bmp As New Bitmap(20, 102)
            B.DrawToBitmap(Bmp, New Rectangle(0, 0, 20, 102))
            ' Height is 102 and Value is 50, so the fill starts at the bottom. A pixel at y 60 is
            ' Lime and one at y 40 is still White.
            Assert.Equal(Color.White.ToArgb(), Bmp.GetPixel(10, 40).ToArgb())
            Assert.Equal(Color.Lime.ToArgb(), Bmp.GetPixel(10, 60).ToArgb())
        End Using
    End Sub
End Class
