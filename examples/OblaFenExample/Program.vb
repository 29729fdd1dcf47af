''' <summary>
''' Example: reads the G-code file named on the command line and prints each block and its moves.
''' </summary>
Module Program
    Sub Main(ByVal Args() As String)
        Dim R As New OblaFen.GCodeReader
        ' The handlers read the reader's current position and deltas, so they print the values in
        ' force when the event fires. R is printed only for codes 2 and up, the arcs.
        AddHandler R.GGroup01, Sub(Code) Console.Write(" " & Code.ToString & " to " & R.X & "," & R.Y & "," & R.Z &
            " by " & R.DX & "," & R.DY & "," & R.DZ & If(Code >= 2, " R" & R.R, ""))
        AddHandler R.GGroup00, Sub(Code) Console.Write(" " & Code.ToString & " P" & R.P)
        AddHandler R.GGroup14, Sub(Code) Console.Write(" " & Code.ToString)
        AddHandler R.MGroup, Sub(Code) Console.Write(" M" & Code)
        AddHandler R.FChanged, Sub(Value) Console.Write(" F" & Value)
        AddHandler R.SChanged, Sub(Value) Console.Write(" S" & Value)
        AddHandler R.TChanged, Sub(Value) Console.Write(" T" & Value)
        ' EndOfBlock finishes the console line that the block's events wrote on. It flags any
        ' block that was not read.
        AddHandler R.EndOfBlock, Sub(Text, Known) Console.WriteLine(If(Known, "", " (not read)") & "   <- " & Text)
        R.ReadArray(System.IO.File.ReadAllLines(Args(0)))
    End Sub
End Module
