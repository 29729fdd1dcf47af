' Parses G-code text one block at a time, keeping the machine state in public fields and reporting
' changes through events. ReadArray and OpenFile reset the positions and pass each line to
' BlockReader. Around each line they raise BeginOfBlock and EndOfBlock, throttled ProgressChanged
' and DoEvents, and at the end either EndOfFile or ReadingStopped. BlockReader splits a block into
' letter-value words and updates positions, modal groups and single-letter values. For any block
' that moves, it completes the arc data through CalculateIJK or CalculateR and raises GGroup01.
' Handlers read the public fields during these events, and StopReading, called from a handler,
' ends the loop after the current line.
Imports System.IO
Imports System.Text
Public Class GCodeReader
    ''' <summary>
    ''' Values equal the G number, but BlockReader only ever assigns G04 to Group00.
    ''' </summary>
    Public Enum Group00Codes
        G04 = 4
        G65 = 65
    End Enum
    Public Enum Group01Codes
        G00 = 0
        G01 = 1
        G02 = 2
        G03 = 3
    End Enum
    ''' <summary>
    ''' Values are 0 to 2 rather than 17 to 19, so a G number cannot be cast to this type;
    ''' BlockReader maps each code explicitly.
    ''' </summary>
    Public Enum Group02Codes
        G17 = 0
        G18 = 1
        G19 = 2
    End Enum
    Public Enum Group03Codes
        G90 = 90
        G91 = 91
    End Enum
    ''' <summary>
    ''' Values equal the G number, which lets BlockReader cast the parsed number directly with
    ''' CType.
    ''' </summary>
    Public Enum Group14Codes
        G54 = 54
        G55 = 55
        G56 = 56
        G57 = 57
        G58 = 58
        G59 = 59
    End Enum
    ''' <summary>
    ''' Movement of each axis in the current block, reset to zero at the start of every block; any
    ''' nonzero delta marks the block as a move.
    ''' </summary>
    Public DX As Single
    Public DY As Single
    Public DZ As Single
    Public DA As Single
    Public DB As Single
    Public DC As Single
    ''' <summary>
    ''' Position before the current block's move, and the start point that arc centres are measured
    ''' from.
    ''' </summary>
    Public LastX As Single
    Public LastY As Single
    Public LastZ As Single
    Public LastA As Single
    Public LastB As Single
    Public LastC As Single
    ''' <summary>
    ''' Current absolute position, carried from block to block and zeroed only when ReadArray or
    ''' OpenFile starts.
    ''' </summary>
    Public X As Single
    Public Y As Single
    Public Z As Single
    Public A As Single
    Public B As Single
    Public C As Single
    Public D As Single
    ''' <summary>
    ''' I, J and K hold the absolute arc centre, while DI, DJ and DK hold the centre's offset from
    ''' the start point; both are reset every block.
    ''' </summary>
    Public I As Single
    Public J As Single
    Public K As Single
    Public DI As Single
    Public DJ As Single
    Public DK As Single
    ''' <summary>
    ''' Signed radius, reset to zero every block, so a nonzero value means either an R word was read
    ''' or CalculateR derived it.
    ''' </summary>
    Public R As Single
    Public F As Single
    Public S As Single
    Public T As Integer
    Public P As Integer
    Public M As Integer
    Public GIndex As Integer
    Public LastGIndex As Integer
    ''' <summary>
    ''' When True, I, J and K words are offsets from the start point even under G90; when False they
    ''' are absolute centre coordinates under G90.
    ''' </summary>
    Public IncrementalIJK As Boolean = True
    ''' <summary>
    ''' Set by StopReading and polled once per line by the reading loops.
    ''' </summary>
    Private StopReadingValue As Boolean
    Public Group00 As Group00Codes
    Public Group01 As Group01Codes
    ''' <summary>
    ''' Only Group01 is reset when a run starts, so the plane, distance mode and work offset carry
    ''' over from a previous run.
    ''' </summary>
    Public Group02 As Group02Codes = Group02Codes.G17
    Public Group03 As Group03Codes = Group03Codes.G90
    Public Group14 As Group14Codes = Group14Codes.G54
    Public LastGroup00 As Group00Codes
    Public LastGroup01 As Group01Codes
    Public LastGroup02 As Group02Codes = Group02Codes.G17
    Public LastGroup03 As Group03Codes = Group03Codes.G90
    Public LastGroup14 As Group14Codes = Group14Codes.G54
    ''' <summary>
    ''' BeginOfBlock fires before a block is parsed, so handlers still see the previous state;
    ''' EndOfBlock fires after parsing with the block text and whether it parsed.
    ''' </summary>
    Public Event BeginOfBlock()
    Public Event EndOfBlock(ByVal Text As String, ByVal Known As Boolean)
    Public Event ProgressChanged(ByVal Value As Integer)
    Public Event DoEvents()
    Public Event ReadingStopped()
    Public Event EndOfFile(ByVal FileName As String)
    Public Event BeginOfFile(ByVal FileName As String)
    Public Event GGroup00(ByVal Code As Group00Codes)
    Public Event GGroup01(ByVal Code As Group01Codes)
    Public Event GGroup02(ByVal Code As Group02Codes)
    Public Event GGroup03(ByVal Code As Group03Codes)
    Public Event GGroup14(ByVal Code As Group14Codes)
    Public Event MGroup(ByVal Code As Integer)
    Public Event FChanged(ByVal Value As Single)
    Public Event SChanged(ByVal Value As Single)
    Public Event TChanged(ByVal Value As Integer)
    Public Event DChanged(ByVal Value As Single)
    ''' <summary>
    ''' Only sets a flag; the running loop exits after finishing its current line and then raises
    ''' ReadingStopped instead of EndOfFile.
    ''' </summary>
    Public Sub StopReading()
        StopReadingValue = True
    End Sub
#Region "Axis operations"
    ''' <summary>
    ''' Treats each string of the array as one block. Returns False only for an empty array, and
    ''' True whether the run finished or was stopped. Unlike OpenFile it keeps F, S and T. The
    ''' parameter S hides the field S inside this method.
    ''' </summary>
    Public Function ReadArray(ByVal S() As String) As Boolean
        ' Cleared here so a stop requested during an earlier run does not end this one at its
        ' first line.
        StopReadingValue = False
        ' set the initial values
        Group01 = Group01Codes.G00
        X = 0
        Y = 0
        Z = 0
        A = 0
        B = 0
        C = 0
        ' set the last values
        LastX = 0
        LastY = 0
        LastZ = 0
        LastA = 0
        LastB = 0
        LastC = 0
        ' working variables
        Dim PC, LastPC, I As Integer
        Dim TimeStamp As Integer
        Dim PercentCoefficient As Single
        Dim Line As String
        ' check the content
        If S.Length = 0 Then
            ' notifications
            RaiseEvent BeginOfFile("")
            RaiseEvent EndOfFile("")
            ' return false
            Return False
        End If
        ' notifications
        RaiseEvent BeginOfFile("")
        ' calculate the percent coefficient
        PercentCoefficient = CSng(100 / Math.Max(S.GetUpperBound(0), 1))
        LastPC = 0
        ' set the timer
        TimeStamp = My.Computer.Clock.TickCount >> 6
        ' repeat for each line of code
        For I = 0 To S.GetUpperBound(0)
            ' get the line of code
            Line = S(I)
            ' read the block
            RaiseEvent BeginOfBlock()
            ' BlockReader runs while the event arguments are evaluated, so EndOfBlock handlers
            ' already see the fields updated by this line.
            RaiseEvent EndOfBlock(Line, BlockReader(Line))
            ' notifying the percent done
            PC = CInt(I * PercentCoefficient)
            If PC <> LastPC Then
                ' raise the notification
                LastPC = PC
                RaiseEvent ProgressChanged(PC)
            End If
            ' read DoEvents watchdog
            PC = My.Computer.Clock.TickCount >> 6
            If PC <> TimeStamp Then
                ' raise the notification
                TimeStamp = PC
                RaiseEvent DoEvents()
            End If
            ' check for StopReading
            If StopReadingValue Then Exit For
        Next
        ' check for simulation stopped by flag
        If StopReadingValue Then
            ' notifications
            RaiseEvent ReadingStopped()
        Else
            ' raise the notification
            RaiseEvent ProgressChanged(100)
            ' notifications
            RaiseEvent EndOfFile("")
        End If
        ' succesfull return
        Return True
    End Function
    ''' <summary>
    ''' Reads the file line by line and parses each line as a block. A nonzero Serial decodes each
    ''' line before parsing. Returns False only when the stream cannot be read, and True whether the
    ''' run finished or was stopped.
    ''' </summary>
    Public Function OpenFile(ByVal FileName As String, Optional ByVal Serial As Integer = 0) As Boolean
        Dim SR As StreamReader
        Dim K As Integer = 0
        ' Key for decoding lines, derived from Serial; it is not used when Serial is 0.
        Dim CCode As Single = (Serial + 0.3333333333333333) ^ 2.718281828459045
        StopReadingValue = False
        ' set the initial values
        Group01 = Group01Codes.G00
        X = 0
        Y = 0
        Z = 0
        A = 0
        B = 0
        C = 0
        ' set the last values
        LastX = 0
        LastY = 0
        LastZ = 0
        LastA = 0
        LastB = 0
        LastC = 0
        ' clear the F, S, T settings
        F = 0
        S = 0
        T = 0
        ' open the file
        SR = New StreamReader(FileName, Encoding.Default)
        If SR.BaseStream.CanRead Then
            ' working variables
            Dim PercentCoeff As Single
            Dim LL, PC, LastPC As Integer
            Dim TimeStamp As Integer
            Dim Line As String
            Dim Ch() As Char
            Dim NCode As Single
            Dim J As Integer
            ' notifications
            RaiseEvent BeginOfFile(FileName)
            ' calculate the percent coefficient
            PercentCoeff = CSng(100 / (SR.BaseStream.Length + 2))
            LastPC = 0
            LL = 0
            ' set the timer
            TimeStamp = My.Computer.Clock.TickCount >> 6
            ' repeat until end of the file
            Do Until SR.EndOfStream
                ' read the line
                Line = SR.ReadLine
                ' decode
                If Serial <> 0 Then
                    K = K + 1
                    Ch = Line.ToCharArray
                    NCode = CCode * K
                    For J = 0 To Ch.Length - 1
                        ' Masking to 7 bits and XORing with an absolute sine value between 0 and
                        ' 127 keeps every result in 0 to 127, which Chr accepts.
                        Ch(J) = Chr((Asc(Ch(J)) And &H7F) Xor Math.Abs(CInt(127 * Math.Sin(NCode + J))))
                    Next J
                    Line = New String(Ch)
                End If
                ' increment the length
                LL = LL + Line.Length + 2
                ' read the block
                RaiseEvent BeginOfBlock()
                RaiseEvent EndOfBlock(Line, BlockReader(Line))
                ' read DoEvents watchdog
                PC = My.Computer.Clock.TickCount >> 6
                If PC <> TimeStamp Then
                    ' raise the notification
                    TimeStamp = PC
                    RaiseEvent DoEvents()
                End If
                ' notifying the percent done
                PC = CInt(LL * PercentCoeff)
                If PC <> LastPC Then
                    ' raise the notification
                    LastPC = PC
                    RaiseEvent ProgressChanged(PC)
                End If
                ' check for StopReading
                If StopReadingValue Then Exit Do
            Loop
            ' close the file
            SR.Close()
            ' check for simulation stopped by flag
            If StopReadingValue Then
                ' notifications
                RaiseEvent ReadingStopped()
            Else
                ' raise the notification
                RaiseEvent ProgressChanged(100)
                ' notifications
                RaiseEvent EndOfFile(FileName)
            End If
            ' succesfull return
            Return True
        Else
            ' failed return
            Return False
        End If
    End Function
    ''' <summary>
    ''' Derives the arc centre from the signed radius R and the move's chord in the selected plane.
    ''' HL is the chord length and D is the distance from the chord midpoint to the centre. The
    ''' centre offset is half the chord plus D along the chord's perpendicular. The axis outside the
    ''' plane takes its delta unchanged.
    ''' </summary>
    Private Sub CalculateIJK(ByVal CW As Boolean)
        Dim D, HL As Single
        D = 0
        Select Case Group02
            Case Group02Codes.G17
                HL = CSng(Math.Sqrt((DX ^ 2) + (DY ^ 2)))
                ' A chord at least as long as the diameter cannot carry an arc of radius R, so R
                ' becomes half the chord (losing its sign) and D stays 0, which puts the centre on
                ' the chord midpoint.
                If HL >= 2 * Math.Abs(R) Then
                    R = 0.5F * HL
                Else
                    ' Example: G17, DX = 24, DY = 0, R = 13 gives HL = 24 and D = 5. For G02 that
                    ' makes DI = 12 and DJ = -5, the arc of less than a half turn. A negative R puts
                    ' the centre on the other side of the chord.
                    D = CSng(Math.Sign(R) * Math.Sqrt((R ^ 2) - (HL ^ 2) * 0.25))
                End If
                If CW Then
                    ' The perpendicular is (DY, -DX) divided by HL for clockwise moves and the
                    ' opposite direction for counterclockwise ones, so the sign of R chooses the
                    ' side of the chord.
                    DI = 0.5F * DX + D * DY / HL
                    DJ = 0.5F * DY - D * DX / HL
                Else
                    DI = 0.5F * DX - D * DY / HL
                    DJ = 0.5F * DY + D * DX / HL
                End If
                DK = DZ
            Case Group02Codes.G18
                HL = CSng(Math.Sqrt((DX ^ 2) + (DZ ^ 2)))
                If HL >= 2 * Math.Abs(R) Then
                    R = 0.5F * HL
                Else
                    D = CSng(Math.Sign(R) * Math.Sqrt((R ^ 2) - (HL ^ 2) * 0.25))
                End If
                If CW Then
                    ' G18 takes its axes in the order Z then X, so its perpendicular terms have
                    ' the opposite sign of the G17 and G19 branches; CalculateR's G18 cross
                    ' product uses the same order.
                    DI = 0.5F * DX - D * DZ / HL
                    DK = 0.5F * DZ + D * DX / HL
                Else
                    DI = 0.5F * DX + D * DZ / HL
                    DK = 0.5F * DZ - D * DX / HL
                End If
                DJ = DY
            Case Group02Codes.G19
                HL = CSng(Math.Sqrt((DY ^ 2) + (DZ ^ 2)))
                If HL >= 2 * Math.Abs(R) Then
                    R = CSng(0.5 * HL)
                Else
                    D = CSng(Math.Sign(R) * Math.Sqrt((R ^ 2) - (HL ^ 2) * 0.25))
                End If
                If CW Then
                    DJ = 0.5F * DY + D * DZ / HL
                    DK = 0.5F * DZ - D * DY / HL
                Else
                    DJ = 0.5F * DY - D * DZ / HL
                    DK = 0.5F * DZ + D * DY / HL
                End If
                DI = DX
        End Select
        ' Converts the offsets into an absolute centre by adding the start point, which replaces
        ' any I, J or K words read in this block.
        I = LastX + DI
        J = LastY + DJ
        K = LastZ + DK
    End Sub
    ''' <summary>
    ''' Derives the signed radius from the centre offset. The magnitude is the offset's length in
    ''' the selected plane, and the sign comes from the cross product of the centre offset with the
    ''' move, the same convention CalculateIJK uses to turn R into a centre.
    ''' </summary>
    Private Sub CalculateR(ByVal CW As Boolean)
        Select Case Group02
            Case Group02Codes.G17
                R = CSng(Math.Sqrt((DI ^ 2) + (DJ ^ 2)))
                ' And binds tighter than Or, so this reads (CW And cross < 0) Or (Not CW And cross
                ' > 0). Example: DI = 12, DJ = -5, DX = 24, DY = 0 gives a cross product of 120,
                ' so G02 keeps R = 13 and G03 makes it -13.
                If CW And ((DI * DY - DJ * DX) < 0) Or Not CW And ((DI * DY - DJ * DX) > 0) Then R = -R
            Case Group02Codes.G18
                R = CSng(Math.Sqrt((DK ^ 2) + (DI ^ 2)))
                If CW And ((DK * DX - DI * DZ) < 0) Or Not CW And ((DK * DX - DI * DZ) > 0) Then R = -R
            Case Group02Codes.G19
                R = CSng(Math.Sqrt((DJ ^ 2) + (DK ^ 2)))
                If CW And ((DJ * DZ - DK * DY) < 0) Or Not CW And ((DJ * DZ - DK * DY) > 0) Then R = -R
        End Select
    End Sub
#End Region
#Region "Block operations"
    Private Structure EllipsParameters
        Public O1 As Single
        Public O2 As Single
        Public R As Single
        Public S As Single
        Public L As Single
    End Structure
    ''' <summary>
    ''' Parses one block and updates the public state, returning False when two letters are adjacent
    ''' or when anything throws. Each letter closes the word before it, and that word's value is the
    ''' text between the two letters. Fields already updated by earlier words stay changed even when
    ''' the block fails.
    ''' </summary>
    Private Function BlockReader(ByVal Block As String) As Boolean
        ' try to
        Try
            ' set the initial values
            DX = 0
            DY = 0
            DZ = 0
            DA = 0
            DB = 0
            DC = 0
            I = 0
            J = 0
            K = 0
            DI = 0
            DJ = 0
            DK = 0
            R = 0
            P = 0
            ' set the last values
            LastX = X
            LastY = Y
            LastZ = Z
            LastA = A
            LastB = B
            LastC = C
            ' define the variables
            Dim FIndex, LastFIndex, CharIndex, ValueLength As Integer
            Dim Val As Single
            Dim VL As Integer
            LastFIndex = 0
            ' make the block final and uppercase
            Block = Block.Trim.ToUpper & "q"
            ' check for empty block
            If Block.Length = 0 Then Return True
            ' check for letters
            For CharIndex = 1 To Block.Length - 1
                If Char.IsLetter(Block, CharIndex) Then
                    ValueLength = CharIndex - LastFIndex - 1
                    ' Two letters in a row, such as "XY", leave an empty value and make the block
                    ' unknown.
                    If ValueLength = 0 Then Return False
                    ' Conversion.Val reads the leading number and skips spaces, so "G01 X10" gives
                    ' 1 for the G word; text with no digits gives 0.
                    Val = CSng(Conversion.Val(Block.Substring(LastFIndex + 1, ValueLength)))
                    ' you can add manually the codes here 
                    ' letters and coresponding values se variable "Val"
                    Select Case Block.Chars(LastFIndex)
                        Case "X"c
                            LastX = X
                            ' Example: with X at 10, G90 X25 gives DX = 15 and X = 25, while G91
                            ' X25 gives DX = 25 and X = 35.
                            If Group03 = Group03Codes.G90 Then
                                DX = Val - X
                                X = Val
                            Else
                                DX = Val
                                X = X + Val
                            End If
                        Case "Y"c
                            LastY = Y
                            If Group03 = Group03Codes.G90 Then
                                DY = Val - Y
                                Y = Val
                            Else
                                DY = Val
                                Y = Y + Val
                            End If
                        Case "Z"c
                            LastZ = Z
                            If Group03 = Group03Codes.G90 Then
                                DZ = Val - Z
                                Z = Val
                            Else
                                DZ = Val
                                Z = Z + Val
                            End If
                        Case "A"c
                            LastA = A
                            If Group03 = Group03Codes.G90 Then
                                DA = Val - A
                                A = Val
                            Else
                                DA = Val
                                A = A + Val
                            End If
                        Case "B"c
                            LastB = B
                            If Group03 = Group03Codes.G90 Then
                                DB = Val - B
                                B = Val
                            Else
                                DB = Val
                                B = B + Val
                            End If
                        Case "C"c
                            LastC = C
                            If Group03 = Group03Codes.G90 Then
                                DC = Val - C
                                C = Val
                            Else
                                DC = Val
                                C = C + Val
                            End If
                        Case "G"c
                            ' CInt rounds the value; G numbers not listed below are ignored
                            ' without making the block unknown.
                            FIndex = CInt(Val)
                            Select Case FIndex
                                ' The motion mode stays set for later blocks and is reported only
                                ' through GGroup01 once the block turns out to move.
                                Case 0
                                    LastGroup01 = Group01
                                    Group01 = Group01Codes.G00
                                Case 1
                                    LastGroup01 = Group01
                                    Group01 = Group01Codes.G01
                                Case 2
                                    LastGroup01 = Group01
                                    Group01 = Group01Codes.G02
                                Case 3
                                    LastGroup01 = Group01
                                    Group01 = Group01Codes.G03
                                Case 4
                                    LastGroup00 = Group00
                                    Group00 = Group00Codes.G04
                                ' G90, G91 and G17 to G19 raise their events only when the value
                                ' actually changes, so repeating the current code stays silent.
                                Case 90
                                    If Group03 <> Group03Codes.G90 Then
                                        LastGroup03 = Group03
                                        Group03 = Group03Codes.G90
                                        RaiseEvent GGroup03(Group03Codes.G90)
                                    End If
                                Case 91
                                    If Group03 <> Group03Codes.G91 Then
                                        LastGroup03 = Group03
                                        Group03 = Group03Codes.G91
                                        RaiseEvent GGroup03(Group03Codes.G91)
                                    End If
                                Case 17
                                    If Group02 <> Group02Codes.G17 Then
                                        LastGroup02 = Group02
                                        Group02 = Group02Codes.G17
                                        RaiseEvent GGroup02(Group02Codes.G17)
                                    End If
                                Case 18
                                    If Group02 <> Group02Codes.G18 Then
                                        LastGroup02 = Group02
                                        Group02 = Group02Codes.G18
                                        RaiseEvent GGroup02(Group02Codes.G18)
                                    End If
                                Case 19
                                    If Group02 <> Group02Codes.G19 Then
                                        LastGroup02 = Group02
                                        Group02 = Group02Codes.G19
                                        RaiseEvent GGroup02(Group02Codes.G19)
                                    End If
                                ' G54 to G59 always raise GGroup14, even when repeated, and zero
                                ' the start point; an axis word later in the same block sets its
                                ' Last value back to the current position.
                                Case 54 To 59
                                    LastX = 0
                                    LastY = 0
                                    LastZ = 0
                                    LastA = 0
                                    LastB = 0
                                    LastC = 0
                                    LastGroup14 = Group14
                                    Group14 = CType(FIndex, Group14Codes)
                                    RaiseEvent GGroup14(CType(FIndex, Group14Codes))
                            End Select
                        Case "F"c
                            F = Val
                            RaiseEvent FChanged(Val)
                        Case "S"c
                            S = Val
                            RaiseEvent SChanged(Val)
                        Case "R"c
                            R = Val
                        Case "I"c
                            ' Example with LastX = 10 and I5: incremental mode gives DI = 5 and I
                            ' = 15, while the absolute case gives DI = -5 and I = 5.
                            If IncrementalIJK Or Group03 = Group03Codes.G91 Then
                                DI = Val
                                I = Val + LastX
                            Else
                                DI = Val - LastX
                                I = Val
                            End If
                        Case "J"c
                            If IncrementalIJK Or Group03 = Group03Codes.G91 Then
                                DJ = Val
                                J = Val + LastY
                            Else
                                DJ = Val - LastY
                                J = Val
                            End If
                        Case "K"c
                            If IncrementalIJK Or Group03 = Group03Codes.G91 Then
                                DK = Val
                                K = Val + LastZ
                            Else
                                DK = Val - LastZ
                                K = Val
                            End If
                        Case "M"c
                            M = CInt(Val)
                            RaiseEvent MGroup(CInt(Val))
                        Case "P"c
                            P = CInt(Val)
                        Case "T"c
                            T = CInt(Val)
                            RaiseEvent TChanged(T)
                        Case "D"c
                            D = Val
                            RaiseEvent DChanged(Val)
                    End Select
                    LastFIndex = CharIndex
                End If
            Next CharIndex
            ' continue with G  codes
            If P <> 0 Then RaiseEvent GGroup00(Group00)
            ' Only a nonzero delta or centre offset counts as a move, so an F or M block alone, or
            ' a G90 move to the current position, raises no GGroup01.
            If DX <> 0 OrElse DY <> 0 OrElse DZ <> 0 OrElse DA <> 0 OrElse DB <> 0 OrElse DC <> 0 OrElse DI <> 0 OrElse DJ <> 0 OrElse DK <> 0 Then
                ' G02 - G03
                Select Case Group01
                    Case Group01Codes.G02
                        ' A nonzero R means the block gave a radius, so the centre is derived from
                        ' it; otherwise the radius is derived from the I, J and K offsets. G00 and
                        ' G01 moves skip both.
                        If R <> 0 Then
                            CalculateIJK(True)
                        Else
                            CalculateR(True)
                        End If
                    Case Group01Codes.G03
                        If R <> 0 Then
                            CalculateIJK(False)
                        Else
                            CalculateR(False)
                        End If
                End Select
                ' Raised for every move, whether or not the motion mode changed in this block.
                RaiseEvent GGroup01(Group01)
            End If
            ' successful exit
            Return True
        Catch ex As Exception
            ' failed return
            Return False
        End Try
    End Function
#End Region
End Class
