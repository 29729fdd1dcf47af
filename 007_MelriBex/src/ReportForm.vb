''' <summary>
''' Fills the report dialog on load from MainForm's active path and tool table: the path's X, Y and
''' Z extents, each used tool with its use count and first-tool mark, traverse and work lengths with
''' their sum, and two durations with their total. Durations are rounded up and formatted by Time.
''' </summary>
Public Class ReportForm

    Private Sub ReportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TSize As Single

        TSize = MainForm.RPC.ActivePath.MaxX - MainForm.RPC.ActivePath.MinX
        ' Extent is max minus min; a zero or negative span, such as MaxZ = MinZ on a flat path,
        ' shows blank instead of 0.0.
        SizeX.Text = IIf(TSize > 0, Format(TSize, "###,###.0"), "")
        TSize = MainForm.RPC.ActivePath.MaxY - MainForm.RPC.ActivePath.MinY
        SizeY.Text = IIf(TSize > 0, Format(TSize, "###,###.0"), "")
        TSize = MainForm.RPC.ActivePath.MaxZ - MainForm.RPC.ActivePath.MinZ
        SizeZ.Text = IIf(TSize > 0, Format(TSize, "###,###.0"), "")

        ToolsList.Items.Clear()
        Dim n As Integer = 0
        ' Tool slots 1 through 32 are scanned; a nonzero entry is that tool's use count, and n
        ' counts such tools.
        Dim i As Integer = 1
        Do
            If MainForm.ToolsArray(i) <> 0 Then
                If i = MainForm.FirstTool Then
                    ToolsList.Items.Add(i.ToString.PadRight(3) + "(" & MainForm.ToolsArray(i).ToString.PadRight(3) & "Times)" & " First")
                Else
                    ToolsList.Items.Add(i.ToString.PadRight(3) + "(" & MainForm.ToolsArray(i).ToString.PadRight(3) & "Times)")
                End If
                n += 1
            End If
            i += 1
        Loop While i <= 32
        If n <> 0 Then
            ToolsN.Text = CStr(n)
        Else
            ToolsN.Text = ""
        End If

        LengthTr.Text = Format(CInt(MainForm.RPC.ActivePath.TotalTraverseLength), "###,###")
        LengthW.Text = Format(CInt(MainForm.RPC.ActivePath.TotalWorkLength), "###,###")
        LengthT.Text = Format(CInt(MainForm.RPC.ActivePath.TotalTraverseLength + MainForm.RPC.ActivePath.TotalWorkLength), "###,###")

        ' RemainTime carries two durations in one PointF.
        Dim GTime As PointF = MainForm.RPC.ActivePath.RemainTime
        TimeP.Text = Time(Math.Ceiling(GTime.X))
        TimeR.Text = Time(Math.Ceiling(GTime.Y))
        TimeT.Text = Time(Math.Ceiling(GTime.X) + Math.Ceiling(GTime.Y))
    End Sub

    ''' <summary>
    ''' Treats Value as seconds and divides by 60 twice, so 3725 gives 05, then 02, leaving 1 hour:
    ''' 01:02:05. Zero shows blank.
    ''' </summary>
    Private Function Time(ByVal Value As Integer) As String
        If Value = 0 Then Return ""
        Dim Result As String = Format(Value Mod 60, "00")
        Value = Value \ 60
        Result = Format(Value Mod 60, "00") + ":" + Result
        Value = Value \ 60
        ' Hours above 99 widen to four digits.
        If Value > 99 Then
            Result = Format(Value, "0000") + ":" + Result
        Else
            Result = Format(Value, "00") + ":" + Result
        End If
        Return Result
    End Function

End Class
