Imports System.Collections.Generic
Imports OblaFen
Imports Xunit

Public Class GCodeReaderTests
    Private ReadOnly Reader As New GCodeReader
    Private ReadOnly Log As New List(Of String)

    Public Sub New()
        AddHandler Reader.GGroup01, Sub(Code) Log.Add(Code.ToString & " " & Reader.DX & "," & Reader.DY & "," & Reader.DZ &
            If(Code >= GCodeReader.Group01Codes.G02, " " & Reader.DI & "," & Reader.DJ & " R" & Reader.R, ""))
        AddHandler Reader.GGroup00, Sub(Code) Log.Add(Code.ToString & " P" & Reader.P)
        AddHandler Reader.GGroup02, Sub(Code) Log.Add(Code.ToString)
        AddHandler Reader.GGroup14, Sub(Code) Log.Add(Code.ToString)
        AddHandler Reader.MGroup, Sub(Code) Log.Add("M" & Code)
        AddHandler Reader.FChanged, Sub(Value) Log.Add("F" & Value)
        AddHandler Reader.SChanged, Sub(Value) Log.Add("S" & Value)
        AddHandler Reader.TChanged, Sub(Value) Log.Add("T" & Value)
        AddHandler Reader.EndOfBlock, Sub(Text, Known) If Not Known Then Log.Add("? " & Text)
        AddHandler Reader.BeginOfFile, Sub(Name) Log.Add("Begin")
        AddHandler Reader.EndOfFile, Sub(Name) Log.Add("End")
    End Sub

    <Fact>
    Public Sub ReadArray_ReportsMovesWithDeltasAndArcData()
        Assert.True(Reader.ReadArray({"G00 X10 Y5", "G01 X20 Z-1", "G02 X30 R2", "G03 X20 I-5", "I5", "G91 G01 X-5", "X1 G90 Y2"}))
        ' R shorter than half the chord becomes half the chord; an I/J block alone is a full circle;
        ' G91 and G90 act on the words after them.
        Assert.Equal({"Begin", "G00 10,5,0", "G01 10,0,-1", "G02 10,0,0 5,0 R5", "G03 -10,0,0 -5,0 R5",
                      "G03 0,0,0 5,0 R5", "G01 -5,0,0", "G01 1,-3,0", "End"}, Log)
        Assert.Equal(16.0F, Reader.X)
    End Sub

    <Fact>
    Public Sub ReadArray_GivesArcsPastAHalfTurnANegativeRadius()
        Reader.ReadArray({"G02 X20 Y20 I0 J20", "G03 X0 Y0 I-20 J0", "G02 X20 Y20 I20 J0"})
        Assert.Equal({"Begin", "G02 20,20,0 0,20 R-20", "G03 -20,-20,0 -20,0 R-20", "G02 20,20,0 20,0 R20", "End"}, Log)
    End Sub

    <Fact>
    Public Sub ReadArray_PutsTheCentreOfAnRArcOnTheSideOfItsSign()
        Dim Centres As New List(Of String)
        AddHandler Reader.GGroup01, Sub(Code) Centres.Add(Reader.I & "," & Reader.J & "," & Reader.K)
        ' A positive R gives the arc of less than a half turn and a negative one the longer arc, as
        ' the radius worked out from I/J/K is signed; the centre is the start plus the offset.
        Reader.ReadArray({"G02 X24 R13", "G03 X48 R-13", "G19 G02 Y24 R13"})
        Assert.Equal({"Begin", "G02 24,0,0 12,-5 R13", "G03 24,0,0 12,-5 R-13", "G19", "G02 0,24,0 0,12 R13", "End"}, Log)
        Assert.Equal({"12,-5,0", "36,-5,0", "48,12,-5"}, Centres.ToArray)
    End Sub

    <Fact>
    Public Sub ReadArray_ReportsDwellWorkOffsetsPlanesAndWords()
        Reader.ReadArray({"G04 P500", "G55", "G55 M3 S1200 F300 T2", "G18", "G18 G17"})
        ' Work offsets are reported on every occurrence, the plane only when it changes.
        Assert.Equal({"Begin", "G04 P500", "G55", "G55", "M3", "S1200", "F300", "T2", "G18", "G17", "End"}, Log)
        Assert.Equal(GCodeReader.Group14Codes.G55, Reader.Group14)
    End Sub

    <Fact>
    Public Sub ReadArray_ReportsWordsWithoutValueAsUnknown()
        Reader.ReadArray({"G01 XY5", "X", "X7 YZ", "N10 X8"})
        ' A faulty block raises no move, but keeps the words read before the fault; an unused letter
        ' such as N is skipped.
        Assert.Equal({"Begin", "? G01 XY5", "? X", "? X7 YZ", "G01 1,0,0", "End"}, Log)
    End Sub

    <Fact>
    Public Sub ReadArray_EmptyArrayReturnsFalse()
        Assert.False(Reader.ReadArray(New String() {}))
        Assert.Equal({"Begin", "End"}, Log)
    End Sub
End Class
