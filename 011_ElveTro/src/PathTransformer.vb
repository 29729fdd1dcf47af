' Replays a path as relative moves passed through a 2x2 matrix and reports every result through
' events instead of returning anything. Transform walks consecutive data points. Each pair becomes
' an X/Y delta mapped by the matrix and a Z delta scaled by ZFactor, raised through Transforming
' with the block's traverse status. It also raises feed values parsed from block text, sleep
' flags, throttled progress and DoEvents ticks, all between TransformBegin and TransformEnd. With
' TransformInCenter set, a shift is added at the start and taken back at the end, so the result
' stays centred on the original bounding box.
#Region " Imports "

Imports System.IO

Imports System.Math

#End Region

Public Class PathTransformer

#Region " Variables "

  ''' <summary>
  ''' StopReading sets this and each Transform clears it at the start, so a stop requested before a
  ''' run has no effect; the loop checks it after every move.
  ''' </summary>
  Dim StopReadingValue As Boolean

#End Region

#Region " New "

  Public Sub New()

  End Sub

#End Region

#Region " Functions - Public "

  Public Sub StopReading()
    StopReadingValue = True
  End Sub

#End Region

#Region " Properties "

  Private myTransformInCenter As Boolean = True

  Public Property TransformInCenter() As Boolean
    Get
      Return myTransformInCenter
    End Get
    Set(ByVal Value As Boolean)
      myTransformInCenter = Value
    End Set
  End Property

#End Region

#Region " Method > Transform "

  Public Sub Transform(ByVal ActivePath As Path,
                       ByVal M11 As Single, ByVal M12 As Single,
                       ByVal M21 As Single, ByVal M22 As Single,
                       ByVal ZFactor As Single)

    ' For an empty path or an all-zero matrix nothing is raised, not even TransformBegin.
    If ActivePath.Count = 0 Then
      Exit Sub
    ElseIf M11 = 0.0! And M12 = 0.0! And M21 = 0.0! And M22 = 0.0! Then
      Exit Sub
    End If

    Dim Offset As Boolean = False

    Dim OffsetX As Single, OffsetY As Single

    If myTransformInCenter = True Then
      With ActivePath
        ' Each corner of the bounding box is mapped through the unscaled matrix; names ending in 0
        ' hold the new X and names ending in 1 the new Y.
        Dim X00 As Single = .MinX * M11 + .MaxY * M12
        Dim X01 As Single = .MinX * M21 + .MaxY * M22
        Dim X10 As Single = .MinX * M11 + .MinY * M12
        Dim X11 As Single = .MinX * M21 + .MinY * M22
        Dim X20 As Single = .MaxX * M11 + .MinY * M12
        Dim X21 As Single = .MaxX * M21 + .MinY * M22
        Dim X30 As Single = .MaxX * M11 + .MaxY * M12
        Dim X31 As Single = .MaxX * M21 + .MaxY * M22
        ' The shift moves the mean of the mapped corners back onto the box centre. Example: a box
        ' with X 0..10 and Y 0..20, with M11=0, M12=-1, M21=1, M22=0, maps its corners to a mean
        ' of (-10, 5), which gives OffsetX 15 and OffsetY 5. The identity matrix gives zero, so no
        ' shift is made.
        OffsetX = (.MinX + .MaxX) / 2.0F - (X00 + X10 + X20 + X30) / 4.0F
        OffsetY = (.MinY + .MaxY) / 2.0F - (X01 + X11 + X21 + X31) / 4.0F
        Offset = OffsetX <> 0.0! Or OffsetY <> 0.0!
      End With
    End If

    ' Offset is cleared after the first move, so this copy tells the last move whether the shift
    ' must be taken back.
    Dim UseTransformOffset As Boolean = Offset

    ' M11 and M21 multiply the X delta and M12 and M22 the Y delta, so each column takes its own
    ' axis step.
    M11 *= XStepValue
    M21 *= XStepValue
    M12 *= YStepValue
    M22 *= YStepValue
    ZFactor *= ZStepValue

    Dim Value As Integer, Value0 As Integer = My.Computer.Clock.TickCount
    Dim I0 As Integer, I1 As Integer, I3 As Integer

    Dim X As Single, Y As Single
    Dim B As Integer, Index As Integer

    StopReadingValue = False
    RaiseEvent TransformBegin()

    I0 = 0
    Value = 0

    ' Percent per move; with 400 moves each one adds 0.25, so move 4 reports 1.
    Dim ValueScale As Single = CSng(100.0# / ActivePath.DataCount)

    ' Data is indexed 0 to DataCount, and each pass emits the move from point I2 to point I1.
    For I1 = 1 To ActivePath.DataCount

      Dim I2 As Integer = I1 - 1

      ' The sleep flag is checked on the start point of each move; the end point of the last move
      ' is checked after the loop.
      If ActivePath.Data(I2).Sleep Then
        RaiseEvent FlagExist(ActivePath.Data(I2).Sleep)
      End If

      X = ActivePath.Data(I1).X - ActivePath.Data(I2).X
      Y = ActivePath.Data(I1).Y - ActivePath.Data(I2).Y

      B = ActivePath.Data(I1).Block

      ' When the block changes, each block from the last one seen up to B is scanned for F. For
      ' "G1 X5 F250" this raises FeedChanged(250), because Val stops at the first character it
      ' can't read as part of a number.
      If I0 <> B Then

        For Index = I0 To B

          Dim Text As String = ActivePath.Blocks(Index).Text

          If Text IsNot Nothing Then

            Dim IndexF As Integer = Text.IndexOf("F")

            If IndexF >= 0 Then
              RaiseEvent FeedChanged(CSng(Val(Text.Substring(IndexF + 1))))
            End If

          End If

        Next

        I0 = B

      End If

      ' This is true only on the first pass. A traverse first move carries the shift itself;
      ' otherwise the shift goes first as its own traverse, so the cutting move keeps its shape.
      If Offset Then

        Offset = False

        If ActivePath.Blocks(ActivePath.Data(I1).Block).Status = Path.BlockStatus.Traverse Then
          RaiseEvent Transforming(CSng(Round(X * M11 + Y * M12 + OffsetX, 4)), CSng(Round(X * M21 + Y * M22 + OffsetY, 4)), CSng(Round((ActivePath.Data(I1).Z - ActivePath.Data(I2).Z) * ZFactor, 4)), ActivePath.Blocks(ActivePath.Data(I1).Block).Status = Path.BlockStatus.Traverse)
        Else

          ' Shift moves are rounded to six decimals and ordinary moves to four.
          RaiseEvent Transforming(CSng(Round(OffsetX, 6)), CSng(Round(OffsetY, 6)), 0.0!, True)
          RaiseEvent Transforming(CSng(Round(X * M11 + Y * M12, 4)), CSng(Round(X * M21 + Y * M22, 4)), CSng(Round((ActivePath.Data(I1).Z - ActivePath.Data(I2).Z) * ZFactor, 4)), ActivePath.Blocks(ActivePath.Data(I1).Block).Status = Path.BlockStatus.Traverse)
        End If

      ElseIf I1 = ActivePath.DataCount Then
        ' The first-move shift is taken back on the last move, so the net displacement matches the
        ' untransformed path; a cutting last move is not shifted, the shift follows as its own traverse.
        If UseTransformOffset And ActivePath.Blocks(ActivePath.Data(I1).Block).Status = Path.BlockStatus.Traverse Then
          RaiseEvent Transforming(CSng(Round(X * M11 + Y * M12 - OffsetX, 4)), CSng(Round(X * M21 + Y * M22 - OffsetY, 4)), CSng(Round((ActivePath.Data(I1).Z - ActivePath.Data(I2).Z) * ZFactor, 4)), ActivePath.Blocks(ActivePath.Data(I1).Block).Status = Path.BlockStatus.Traverse)
        Else
          RaiseEvent Transforming(CSng(Round(X * M11 + Y * M12, 4)), CSng(Round(X * M21 + Y * M22, 4)), CSng(Round((ActivePath.Data(I1).Z - ActivePath.Data(I2).Z) * ZFactor, 4)), ActivePath.Blocks(ActivePath.Data(I1).Block).Status = Path.BlockStatus.Traverse)
          If UseTransformOffset Then RaiseEvent Transforming(CSng(Round(-OffsetX, 6)), CSng(Round(-OffsetY, 6)), 0.0!, True)
        End If
      Else
        RaiseEvent Transforming(CSng(Round(X * M11 + Y * M12, 4)), CSng(Round(X * M21 + Y * M22, 4)), CSng(Round((ActivePath.Data(I1).Z - ActivePath.Data(I2).Z) * ZFactor, 4)), ActivePath.Blocks(ActivePath.Data(I1).Block).Status = Path.BlockStatus.Traverse)
      End If

      I3 = CInt(I1 * ValueScale)

      If I3 <> Value Then
        Value = I3
        RaiseEvent ProgressChanged(I3)
      End If

      ' TickCount shifted right by six changes every 64 ms, so DoEvents fires at most once per 64
      ' ms interval rather than once per move.
      I3 = My.Computer.Clock.TickCount >> 6

      If I3 <> Value0 Then
        Value0 = I3
        RaiseEvent DoEvents()
      End If

      ' After a stop the loop ends, but the final sleep check, ProgressChanged(100) and
      ' TransformEnd are still raised.
      If StopReadingValue Then
        Exit For
      End If

    Next

    If ActivePath.Data(ActivePath.DataCount).Sleep Then
      RaiseEvent FlagExist(ActivePath.Data(ActivePath.DataCount).Sleep)
    End If

    RaiseEvent ProgressChanged(100)
    RaiseEvent TransformEnd()

  End Sub

#End Region

#Region " Events "

  Public Event FlagExist(ByVal Flag As UShort)
  Public Event FeedChanged(ByVal Feed As Single)

  ''' <summary>
  ''' X, Y and Z are deltas from the previous point. Traverse is true for traverse blocks and for
  ''' the inserted shift moves.
  ''' </summary>
  Public Event Transforming(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Traverse As Boolean)
  Public Event TransformBegin()
  Public Event TransformEnd()

  Public Event ProgressChanged(ByVal Value As Integer)
  Public Event DoEvents()

#End Region

End Class
