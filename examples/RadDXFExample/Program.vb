''' <summary>
''' Example: reads the DXF file named on the command line and prints each flattened outline.
''' </summary>
Module Program
    Private WithEvents Reader As New RadDXF.DXFReader

    Sub Main(ByVal Args() As String)
        Reader.OpenFile(Args(0))
        For N As Integer = 0 To Reader.Objects.Count - 1
            Dim P() As System.Drawing.PointF = Reader.Objects(N)
            Console.WriteLine("Outline " & N + 1 & ", " & P.Length & " points: " &
                String.Join(" ", Array.ConvertAll(P, Function(Q) Math.Round(Q.X, 3) & "," & Math.Round(Q.Y, 3))))
        Next
    End Sub

    Private Sub Reader_EndOfFile() Handles Reader.EndOfFile
        Console.WriteLine("End of " & Reader.FileName)
    End Sub
End Module
