' Shows a message with either one OK button or a Yes/No pair, chosen by MessageType, which like
' Message must be set before the form loads. Load sets the visible buttons and Enter/Escape
' mappings, turns each "|" in Message into a line break, sizes the form around the label and
' centres it. Resize recentres the buttons, and each button closes the form with its own
' DialogResult.
Imports System.Drawing
Imports System.Windows.Forms

Public Class MessageForm
    Public Enum MessageTypeEnum
        OK = 1
        YesNo = 2
    End Enum

    Public MessageType As MessageTypeEnum = MessageTypeEnum.OK
    Public Message As String

    Private Sub Message_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Select Case MessageType
            Case MessageTypeEnum.OK
                Me.AcceptButton = OK
                Me.CancelButton = OK
                YesNo.Visible = False
                OK.Visible = True

            Case MessageTypeEnum.YesNo
                Me.AcceptButton = Yes
                Me.CancelButton = No
                OK.Visible = False
                YesNo.Visible = True
        End Select

        Me.Text = My.Application.Info.Title & " - Attention"

        ' A null or empty Message leaves the label's existing text in place.
        If (Not (Message Is Nothing)) AndAlso (Message.Length <> 0) Then
            MainLabel.Text = Message.Replace("|", vbLf)

        End If

        Size = New System.Drawing.Size(MainLabel.Width + 120, MainLabel.Height + 150)
        ' Centres in the working area: 1920x1040 at the origin with a 600x300 form gives location
        ' (660, 370).
        Location = New Point(My.Computer.Screen.WorkingArea.Left + (My.Computer.Screen.WorkingArea.Width - Size.Width) \ 2, My.Computer.Screen.WorkingArea.Top + (My.Computer.Screen.WorkingArea.Height - Size.Height) \ 2)
    End Sub

    Private Sub Message_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Both groups are centred, since either may be the visible one.
        OK.Location = New Point(CInt((ButtomPanel.ClientSize.Width - OK.Width) / 2), 0)
        YesNo.Location = New Point(CInt((ButtomPanel.ClientSize.Width - YesNo.Width) / 2), 0)
    End Sub

    Private Sub Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yes.Click
        DialogResult = System.Windows.Forms.DialogResult.Yes
        Close()
    End Sub

    Private Sub No_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles No.Click
        DialogResult = System.Windows.Forms.DialogResult.No
        Close()
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub
End Class
