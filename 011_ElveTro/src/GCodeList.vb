''' <summary>
''' Draws the blocks of a Path as numbered text rows in a picture box, colouring each row by its
''' status flags, with blocks numbered from 1. SelectedBlockValue is the shared state: the mouse,
''' wheel, arrow keys, scroll bar and SelectedBlock property all pass changes through
''' SetSelectedBlock, which moves the scroll bar, repaints and raises SelectedBlockChanged. Painting
''' then moves TopLine so the selected row stays on screen. SetHeight builds the row geometry from
''' the font and runs again when the font or size changes. Update fits the scroll range to the block
''' count when a path is assigned or the control resizes.
''' </summary>
Public Class GCodeList
    Private Const Border As Integer = 8,
        TextH0 As Integer = 30

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.Selectable, True)
        SetColor()
        ''
        Clear()
        ''
        Call SetHeight()
    End Sub

    ''' <summary>
    ''' Setting Nothing hides the picture box and disables scrolling. Setting a path shows the box
    ''' and calls Update. The selected index is kept when the path changes.
    ''' </summary>
    Public Property ActivePath As Path
        Set(value As Path)
            APath = value
            If value Is Nothing Then
                PB.Enabled = False
                PB.Visible = False
                ListScroll.Enabled = False
            Else
                PB.Enabled = True
                PB.Visible = True
                Update()
            End If
        End Set
        Get
            Return APath
        End Get
    End Property

    Public Property ShowBlockNumber As Boolean
        Get
            Return ShowBlockNumberValue
        End Get
        Set(value As Boolean)
            ShowBlockNumberValue = value
            PB.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' The value is clamped to 1..BlockCount, so 0 becomes 1 and 500 on a 120-block path becomes
    ''' 120. The change is raised with Scrolled False. It is ignored while no path is set.
    ''' </summary>
    Public Property SelectedBlock As Integer
        Get
            Return SelectedBlockValue
        End Get
        Set(value As Integer)
            If APath Is Nothing Then
                Exit Property
            End If
            value = Math.Max(Math.Min(value, APath.BlockCount), 1)
            SetSelectedBlock(value, False)
        End Set
    End Property

    Private TraverseBrush As Brush = Brushes.Violet,
        SeperatedBrush As Brush = Brushes.LimeGreen,
        NormalColor As Brush = SystemBrushes.ControlText

    ''' <summary>
    ''' PB_Paint indexes Brush by a block's combined BlockStatus flags, so each entry colours one
    ''' flag combination. Index 0 takes NormalColor, which is why ForeColorChanged reruns this
    ''' method.
    ''' </summary>
    Private Sub SetColor()
        Dim I As Integer
        For I = 0 To 15
            Brush(I) = SystemBrushes.ControlText
        Next
        Brush(0) = NormalColor
        Brush(1) = Brushes.Violet
        Brush(2) = Brushes.Red
        Brush(3) = Brushes.Red
        Brush(4) = SystemBrushes.HighlightText
        Brush(5) = Brushes.Violet
        Brush(6) = Brushes.Red
        Brush(7) = Brushes.Red
        ''
        Brush(8) = Brushes.LimeGreen

        Brush(9) = Brushes.Violet
        Brush(10) = Brushes.Red
        Brush(11) = Brushes.Red
        Brush(12) = Brushes.LimeGreen

        Brush(13) = Brushes.Violet
        Brush(14) = Brushes.Red
        Brush(15) = Brushes.Red
    End Sub

    Private ShowBorderValue As Boolean = True

    Private ShowBlockNumberValue As Boolean = True

    Private FocusBrush As Brush = SystemBrushes.ControlDark

    Public Brush(16) As Brush

    ''' <summary>
    ''' TR holds each row's focus rectangle and TP its text origin. Their 257 slots are why
    ''' SetHeight caps ListRows at 256.
    ''' </summary>
    Private TR(256) As Rectangle, TP(256) As Point

    Private TextH, ListRows, TopLine, SelectedBlockValue As Integer


    Private List(ListRows) As Label

    Private ManualControlValue As Boolean = True

    ''' <summary>
    ''' It writes the fields directly instead of calling SetSelectedBlock, so no
    ''' SelectedBlockChanged is raised.
    ''' </summary>
    Public Sub Clear()
        TopLine = 1
        SelectedBlockValue = 1
        ListScroll.Maximum = 1
        Update()
    End Sub

    Private APath As Path
    Private Sub PB_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PB.Paint
        If APath Is Nothing Then
            Exit Sub
        End If
        Dim Graph1 As Graphics, IX As Integer, I As Integer, J As Integer, K As Integer, BlockStatus As Path.BlockStatus
        ' Blocks numbered below this IX value get the Seperated flag added when drawn.
        System.Threading.Interlocked.Exchange(IX, APath.XYZBlockValue)
        ' TopLine moves just enough to keep the selection visible. With ListRows 12 and TopLine 1,
        ' selecting block 20 sets TopLine 8, so rows 8..20 are shown.
        Graph1 = e.Graphics
        ''
        If SelectedBlockValue < TopLine Then
            ''
            TopLine = SelectedBlockValue
        ElseIf (SelectedBlockValue > (TopLine + ListRows)) Then
            ''
            TopLine = SelectedBlockValue - ListRows
        End If
        ''
        For I = 0 To ListRows
            ''
            J = I + TopLine
            If J > APath.Count Then
                Exit For
            End If
            BlockStatus = APath.Blocks(J).Status
            If J < IX Then
                BlockStatus = BlockStatus Or Path.BlockStatus.Seperated
            End If
            ' The Selected flag shifts the brush index, and the fill shows focus through
            ' FocusBrush.
            If SelectedBlockValue = J Then
                Graph1.FillRectangle(FocusBrush, TR(I))
                BlockStatus = BlockStatus Or Path.BlockStatus.Selected
            End If
            If ShowBlockNumberValue Then
                ' The number is padded to four digits plus a space, so block 7 gets the prefix
                ' "0007 ".
                Graph1.DrawString(Format(J, "0000 ") & APath.Blocks(J).Text, Font, Brush(BlockStatus), TP(I))
            Else
                If APath.Blocks(J).Text <> String.Empty Then
                    Graph1.DrawString(APath.Blocks(J).Text, Font, Brush(BlockStatus), TP(I))
                End If
            End If
        Next
        Exit Sub
    End Sub

    ''' <summary>
    ''' Scrolled is False only when the change comes from the SelectedBlock property.
    ''' </summary>
    Public Event SelectedBlockChanged(ByVal Index As Integer, ByVal Scrolled As Boolean)
    Public Event SelectedBlockDBLClick(ByVal Index As Integer)
    Public Event SelectedBlockClick(ByVal Index As Integer)


    Private Sub PB_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PB.MouseDown

        FocusBrush = SystemBrushes.Highlight
        PB.Focus()

        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left, Windows.Forms.MouseButtons.Right
                If APath Is Nothing Then
                    Exit Sub
                End If
                ' For example, TopLine 5, TextH 15 and e.Y 47 give 5 + 3 = block 8, which is then
                ' clamped to 1..Count.
                Dim I As Integer = TopLine + e.Y \ TextH
                ''  
                SetSelectedBlock(Math.Max(Math.Min(I, APath.Count), 1), True)
        End Select
        Exit Sub
        ''  

    End Sub

    ''' <summary>
    ''' This method hides the inherited Control.Update. The Maximum is Count + J - 1 with
    ''' LargeChange J, so the highest value a user can scroll to is Count: 50 blocks give Maximum 59
    ''' and LargeChange 10. Scrolling is enabled only when there are more blocks than ListRows.
    ''' </summary>
    Public Sub Update()
        If APath Is Nothing Then
            Exit Sub
        End If
        Dim J As Integer = 1
        If APath.Count > 10 Then
            J = 10
        End If
        ListScroll.Minimum = 1
        ListScroll.Maximum = APath.Count + J - 1
        ListScroll.LargeChange = J
        SetSelectedBlock(SelectedBlockValue, True)
        ListScroll.Enabled = APath.Count > ListRows
    End Sub

    ''' <summary>
    ''' Scrolling moves the selection itself, and painting then shifts TopLine to follow it.
    ''' </summary>
    Private Sub ListScroll_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ListScroll.Scroll
        SetSelectedBlock(e.NewValue, True)
        PB.Focus()
    End Sub

    ''' <summary>
    ''' Only a real change has any effect. Callers clamp Block first because ListScroll.Value
    ''' rejects values outside Minimum..Maximum.
    ''' </summary>
    Private Sub SetSelectedBlock(ByVal Block As Integer, ByVal Scrolled As Boolean)
        If SelectedBlockValue <> Block Then
            SelectedBlockValue = Block
            ListScroll.Value = Block
            PB.Invalidate()
            RaiseEvent SelectedBlockChanged(SelectedBlockValue, Scrolled)
        End If
    End Sub

    Private Sub GCodeList_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        FocusBrush = SystemBrushes.Highlight
        PB.Focus()
        PB.Refresh()
    End Sub

#If 1 Then
    ''' <summary>
    ''' MouseDown has already moved the selection, so both buttons act on the row under the pointer.
    ''' </summary>
    Private Sub PB_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PB.MouseUp
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                RaiseEvent SelectedBlockClick(SelectedBlockValue)
            Case Windows.Forms.MouseButtons.Right
                MainToolTip.SetToolTip(PB, GetBlockText(SelectedBlockValue))
        End Select
    End Sub
#End If

    ''' <summary>
    ''' This function and Count dereference APath, so a path must be set before they are used.
    ''' </summary>
    Public Function GetBlockText(ByVal Index As Integer) As String
        Return APath.Blocks(Index).Text
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return APath.Count
        End Get
    End Property

    Private Sub PB_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PB.DoubleClick
        RaiseEvent SelectedBlockDBLClick(SelectedBlockValue)
    End Sub

#If 1 Then
    Private Sub GCodeList_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        Call SetHeight()
    End Sub

#End If

    ''' <summary>
    ''' Rows are one font line high. The box fills the control less the borders, and shows rows
    ''' 0..ListRows, each with its focus rectangle TR and text point TP.
    ''' </summary>
    Private Sub SetHeight()
        TextH = Font.Height
        ' For example, Font.Height 15 and a client height of 216 give a 200-pixel box and ListRows
        ' 200 \ 15 - 1 = 12, which is 13 rows ending at pixel 195.
        PB.Height = Math.Max(ClientSize.Height - 2 * Border, TextH)
        ListRows = Math.Min(Math.Max(PB.Height \ TextH - 1, 0), 256)
        For I As Integer = 0 To ListRows
            TR(I) = New Rectangle(0, I * TextH, PB.Width, TextH)
            TP(I) = New Point(0, I * TextH)
        Next
        PB.Invalidate()
    End Sub

    Private Sub GCodeList_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ForeColorChanged
        NormalColor = New SolidBrush(ForeColor)
        SetColor()
        PB.Invalidate()
    End Sub


    ''' <summary>
    ''' The geometry is rebuilt first so Update sets scroll enabling from the new ListRows.
    ''' </summary>
    Private Sub GCodeList_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        SetHeight()
        If APath IsNot Nothing Then
            Update()
        End If
    End Sub

    Private Sub GCodeList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If ShowBorderValue Then
            e.Graphics.DrawRectangle(SystemPens.ActiveBorder, 0, 0, ClientSize.Width - 19, ClientSize.Height - 1)
        End If
    End Sub

    Public Property ShowBorder As Boolean
        Get
            Return ShowBorderValue
        End Get
        Set(value As Boolean)
            ' The setter does not invalidate, so the change appears on the next paint.
            ShowBorderValue = value
        End Set
    End Property

    Private Sub GCodeList_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

        FocusBrush = SystemBrushes.ControlDark
        PB.Refresh()

    End Sub

    Private Sub GCodeList_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If APath Is Nothing Then
            Exit Sub
        End If
        ''
        Dim I As Integer = Math.Max(Math.Min(SelectedBlockValue - Math.Sign(e.Delta), APath.Count), 1)
        ''  
        SetSelectedBlock(I, True)
    End Sub

    Private Sub PB_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles PB.PreviewKeyDown
        Dim I As Integer = SelectedBlockValue
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                I -= 1
            Case Windows.Forms.Keys.Down
                I += 1
        End Select
        If APath Is Nothing Then
            Exit Sub
        End If
        If APath.Count > 0 Then
            If I < 1 Then
                I = 1
            End If
            If I > APath.Count Then
                I = APath.Count
            End If
            SetSelectedBlock(I, True)
        End If

    End Sub

End Class
