''' <summary>
''' Makes a collapsible panel that the title button toggles through the Droped property. When the
''' panel is dropped, all child controls are shown and the panel goes back to its saved height. When
''' it is collapsed, every child except the title button is hidden and the height shrinks to 29.
''' SizeChanged saves only heights above 29, so collapsing to exactly 29 keeps the expanded height
''' for the next toggle. When dropped, Paint draws a border with rounded bottom corners 9 pixels
''' above the bottom edge, and when collapsed it only clears the panel. The panel's Text is copied
''' onto the title button.
''' </summary>
Public Class Drop
    Implements System.Windows.Forms.IContainerControl

    Private Const DropHeight0 As Integer = 29

    Public Sub New()

        InitializeComponent()

        SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        Height = DropHeight
        Droped = DropedValue

    End Sub

    Private Sub Drop_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim g As Graphics = e.Graphics

        If DropedValue Then

            Dim dh As Integer = Height - 9
            Dim w As Integer = Width - 2
            Dim p As Pen = SystemPens.ControlDark

            g.DrawLine(p, 1, 24, 1, dh - 8)

            g.DrawArc(p, 1, dh - 16, 16, 16, 90, 90)

            g.DrawLine(p, 9, dh, w - 8, dh)

            g.DrawArc(p, w - 16, dh - 16, 16, 16, 0, 90)

            g.DrawLine(p, w, dh - 8, w, 24)

        Else

            g.Clear(BackColor)

        End If

    End Sub

    Private DropedValue As Boolean = True
    Private DropHeight As Integer

    Private Sub Drop_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Height > DropHeight0 Then
            DropHeight = Height
        End If
    End Sub

    Private Sub Drop_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged

        TitleButton.Text = Text

    End Sub

    Public Property Droped As Boolean
        Get
            Return DropedValue
        End Get
        Set(ByVal Value As Boolean)

            DropedValue = Value

            If Value Then

                TitleButton.Image = My.Resources.Up

                Height = DropHeight

                Dim c As Control

                For Each c In Controls

                    c.Visible = True

                Next c

            Else

                TitleButton.Image = My.Resources.Down

                Dim c As Control

                For Each c In Controls
                    If Not (c Is TitleButton) Then
                        c.Visible = False
                    End If
                Next c

                Height = DropHeight0

            End If

            Refresh()

        End Set
    End Property

    Private Sub TitleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TitleButton.Click
        Droped = Not DropedValue
    End Sub
End Class
