''' <summary>
''' A lamp: a round light in the colour of Color, lit while SwitchOn, with TextValue beside it.
''' </summary>
Public Class Signal
    Inherits RadControl

    ''' <summary>
    ''' Only the first three members are numbered; off, error and Raido follow as 3, 4 and 5.
    ''' </summary>
    Public Enum ColorType
        Green = 0
        Red = 1
        Yellow = 2
        off
        [error]
        Raido
    End Enum

    ''' <summary>
    ''' By default the lamp is Green and switched off, so it shows DimGray until SwitchOn is set.
    ''' </summary>
    Private myColor As ColorType = ColorType.Green
    Private mySwitchOn As Boolean

    Public Property Color() As ColorType
        Get
            Return myColor
        End Get
        Set(ByVal value As ColorType)
            ' Neither setter checks for an unchanged value, so every assignment repaints.
            myColor = value
            Invalidate()
        End Set
    End Property

    Public Property SwitchOn() As Boolean
        Get
            Return mySwitchOn
        End Get
        Set(ByVal value As Boolean)
            mySwitchOn = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The colour the lamp shows now: its own colour when on, dark when off, grey when disabled.
    ''' </summary>
    Private ReadOnly Property LampColor() As System.Drawing.Color
        Get
            ' Disabled is tested first, so a disabled lamp is Gainsboro even while it is switched
            ' on.
            If Not Enabled Then Return System.Drawing.Color.Gainsboro
            If Not mySwitchOn Then Return System.Drawing.Color.DimGray
            Select Case myColor
                Case ColorType.Green : Return System.Drawing.Color.Lime
                Case ColorType.Red : Return System.Drawing.Color.Red
                Case ColorType.Yellow : Return System.Drawing.Color.Yellow
                Case ColorType.off : Return System.Drawing.Color.White
                Case ColorType.error : Return System.Drawing.Color.OrangeRed
                ' Case Else takes Raido and any other integer cast to ColorType.
                Case Else : Return System.Drawing.Color.DeepSkyBlue
            End Select
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim Lamp As Rectangle = Mark
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' A new brush is made for each paint because the colour changes with state, and Using
        ' disposes it.
        Using B As New SolidBrush(LampColor)
            e.Graphics.FillEllipse(B, Lamp)
        End Using
        e.Graphics.DrawEllipse(Pens.Black, Lamp)
        DrawTextValue(e.Graphics)
    End Sub
End Class
