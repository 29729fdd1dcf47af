Imports System.Windows.Forms

''' <summary>
''' Example: opens the key pad and prints each key down and up for the seconds given (default 60).
''' </summary>
Module Program
    WithEvents D As RadRemote.Driver

    Sub Main(ByVal Args() As String)
        ' CInt throws on a non-numeric argument. T is the start tick, and the loop below compares
        ' elapsed milliseconds against Seconds times 1000.
        Dim Seconds As Integer = If(Args.Length > 0, CInt(Args(0)), 60), T As Integer = Environment.TickCount
        ' A GroupFilter of All lets keys of every group through to KeyDown and KeyUp.
        D = New RadRemote.Driver With {.GroupFilter = RadRemote.Driver.Groups.All}
        D.Activate()
        ' The wait pumps window messages with DoEvents instead of blocking, so the handlers can
        ' run. The 10 ms sleep keeps the loop from spinning, and Terminate closes the key pad when
        ' the time is up.
        Do While Environment.TickCount - T < Seconds * 1000
            Application.DoEvents() : Threading.Thread.Sleep(10)
        Loop
        D.Terminate()
    End Sub

    Sub D_Connected(ByVal Serial As Integer) Handles D.Connected
        Console.WriteLine("connected")
    End Sub

    Sub D_KeyDown(ByVal Group As RadRemote.Driver.Groups, ByVal KeyCode As RadRemote.Driver.Keys) Handles D.KeyDown
        Console.WriteLine("down " & Group.ToString & " " & KeyCode.ToString)
    End Sub

    Sub D_KeyUp(ByVal Group As RadRemote.Driver.Groups, ByVal KeyCode As RadRemote.Driver.Keys) Handles D.KeyUp
        Console.WriteLine("up   " & Group.ToString & " " & KeyCode.ToString)
    End Sub
End Module
