' Stands in for a Grbl 1.1 CNC board (an Arduino running Grbl) on standard input/output,
' with the Arduino's STK500v1 bootloader so that avrdude can flash it.
' Run it behind a virtual serial port: socat pty,link=/dev/ttyUSB0,raw,echo=0 EXEC:"mono GrblBoard.exe [--axes 4]"
Module Board
    Const AxisNames As String = "XYZA"
    Const PlannerSize As Integer = 15
    ReadOnly Steps As Integer() = {10, -10, 1, -1}  ' override bytes: +10, -10, +1, -1
    ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    ReadOnly Output As Stream = Console.OpenStandardOutput()
    ReadOnly Received As New BlockingCollection(Of Integer)  ' bytes from the serial line, -1 at the end
    ReadOnly LineBytes As New Queue(Of Integer)               ' serial buffer: line bytes not read yet
    ReadOnly Clock As Stopwatch = Stopwatch.StartNew()
    ReadOnly Settings As New SortedDictionary(Of Integer, String)
    ReadOnly Flash As Byte() = Enumerable.Repeat(CByte(&HFF), 32768).ToArray()

    Class Move
        Public Start(3), Target(3) As Double
        Public Length, Rate, Done As Double  ' mm, mm/min, mm
        Public Jog, Rapid As Boolean
    End Class

    Dim Axes As Integer = 3
    Dim Pos(3), Wco(3), PlanPos(3) As Double  ' machine position now, work offset, end of queued moves
    ReadOnly Moves As New List(Of Move)       ' planner; the first one is running
    Dim Alarm, Held As Boolean
    Dim LastTick As Double
    Dim Line As New StringBuilder
    Dim LastTwo As Integer = &HA0A            ' last two line bytes, to see the bootloader's GET_SYNC
    ' Modal state
    Dim Motion As Integer, Relative, InverseTime As Boolean, Spindle As String, Feed, Speed As Double
    Dim FeedOv, SpindleOv As Integer

    Sub Main(args As String())
        If args.Length = 2 AndAlso args(0) = "--axes" Then Axes = CInt(args(1))
        For Each s In "0=10,1=25,2=0,3=0,4=0,5=0,6=0,10=1,11=0.010,12=0.002,13=0,20=0,21=0,22=0,23=0,24=25.000,25=500.000,26=250,27=1.000,30=1000,31=0,32=0".Split(","c)
            Settings(CInt(s.Split("="c)(0))) = s.Split("="c)(1)
        Next
        Dim travel = {"200.000", "200.000", "100.000", "360.000"}
        For i = 0 To Axes - 1
            Settings(100 + i) = "250.000" : Settings(110 + i) = "1000.000" : Settings(120 + i) = "10.000" : Settings(130 + i) = travel(i)
        Next
        Dim reader As New Thread(AddressOf ReadInput) With {.IsBackground = True}
        reader.Start()
        PowerOn()
        Do
            Dim b As Integer
            If Received.TryTake(b, 5) Then
                If b < 0 Then Exit Do
                Receive(b)
            End If
            Tick()
            ' Line bytes wait in the serial buffer while the planner is full
            Do While LineBytes.Count > 0 AndAlso Moves.Count < PlannerSize
                Dim c = LineBytes.Dequeue()
                If c = 10 OrElse c = 13 Then
                    ExecuteLine(Line.ToString()) : Line.Clear()
                ElseIf c < &H80 Then
                    Line.Append(ChrW(c))
                End If
            Loop
        Loop
    End Sub

    Sub ReadInput()
        Dim input = Console.OpenStandardInput(), buf(255) As Byte
        Do
            Dim n = input.Read(buf, 0, buf.Length)
            If n <= 0 Then Received.Add(-1) : Return
            For i = 0 To n - 1 : Received.Add(buf(i)) : Next
        Loop
    End Sub

    Sub SendBytes(data As Byte())
        Output.Write(data, 0, data.Length) : Output.Flush()
    End Sub

    Sub Send(text As String)
        SendBytes(Encoding.ASCII.GetBytes(text & vbCrLf))
    End Sub

    Function Coords(v As Double()) As String
        Return String.Join(",", v.Take(Axes).Select(Function(x) x.ToString("0.000", Inv)))
    End Function

    ' Real-time bytes act at once; the others go to the serial buffer.
    Sub Receive(b As Integer)
        Tick()
        Select Case b
            Case &H18 : Reset()
            Case AscW("?") : Send(Status())
            ' Grbl decelerates and reports Hold:1 until the tool stops, but here the hold freezes
            ' the tool at once, and StateName reports Hold:0 straight away.
            Case AscW("!") : If Moves.Count > 0 Then Held = True
            Case AscW("~") : Held = False
            Case &H85
                If Moves.Count > 0 AndAlso Moves(0).Jog Then Moves.Clear() : Held = False : Array.Copy(Pos, PlanPos, 4)
            Case &H90 : FeedOv = 100
            Case &H91 To &H94 : FeedOv = Math.Max(10, Math.Min(200, FeedOv + Steps(b - &H91)))
            Case &H99 : SpindleOv = 100
            Case &H9A To &H9D : SpindleOv = Math.Max(10, Math.Min(200, SpindleOv + Steps(b - &H9A)))
            Case Else
                If b = &H20 AndAlso (LastTwo = &HA30 OrElse LastTwo = &HD30) Then Bootloader() : Return
                LastTwo = ((LastTwo << 8) Or b) And &HFFFF
                LineBytes.Enqueue(b)
        End Select
    End Sub

    Function StateName() As String
        If Alarm Then Return "Alarm"
        If Moves.Count = 0 Then Return "Idle"
        If Held Then Return "Hold:0"
        Return If(Moves(0).Jog, "Jog", "Run")
    End Function

    Function CurrentRate(m As Move) As Double
        Return If(m.Jog OrElse m.Rapid, m.Rate, m.Rate * FeedOv / 100)
    End Function

    Function Status() As String
        Dim rate = If(Moves.Count > 0 AndAlso Not Held, CurrentRate(Moves(0)), 0)
        Dim rpm = If(Spindle = "M5", 0, Speed * SpindleOv / 100)
        ' WCO goes into every report here, whereas Grbl sends it only every few reports or after
        ' it changes.
        Return "<" & StateName() & "|MPos:" & Coords(Pos) & "|FS:" & rate.ToString("0", Inv) & "," & rpm.ToString("0", Inv) &
               "|WCO:" & Coords(Wco) & "|Ov:" & FeedOv & ",100," & SpindleOv & ">"
    End Function

    ' Moves the tool along the planner for the time gone by.
    Sub Tick()
        Dim now = Clock.Elapsed.TotalMinutes, dt = now - LastTick
        LastTick = now
        Do While Moves.Count > 0 AndAlso Not Held AndAlso dt > 0
            ' Moves run at a constant rate with no acceleration, so the $120 settings are stored
            ' but never used, while Grbl ramps each move up and down.
            Dim m = Moves(0), rate = CurrentRate(m), need = (m.Length - m.Done) / rate
            If dt >= need Then
                dt -= need : Array.Copy(m.Target, Pos, 4) : Moves.RemoveAt(0)
            Else
                m.Done += rate * dt : dt = 0
                For i = 0 To 3 : Pos(i) = m.Start(i) + (m.Target(i) - m.Start(i)) * m.Done / m.Length : Next
            End If
        Loop
    End Sub

    ' rate in mm/min (1/min when inverse), 0 for a rapid move.
    Sub AddMove(target As Double(), rate As Double, jog As Boolean, inverse As Boolean)
        Dim m As New Move With {.Target = target, .Jog = jog, .Rapid = rate = 0}
        Array.Copy(PlanPos, m.Start, 4)
        m.Length = Math.Sqrt(Enumerable.Range(0, 4).Sum(Function(i) (target(i) - PlanPos(i)) ^ 2))
        If m.Length = 0 Then Return
        If inverse Then rate *= m.Length
        ' The $20 soft-limit setting is stored but never checked here, unlike Grbl, which checks
        ' targets against the travel when soft limits are enabled.
        Dim limit = Double.MaxValue  ' no axis faster than its max rate setting
        For i = 0 To Axes - 1
            Dim d = Math.Abs(target(i) - PlanPos(i))
            If d > 0 Then limit = Math.Min(limit, Double.Parse(Settings(110 + i), Inv) * m.Length / d)
        Next
        m.Rate = If(m.Rapid, limit, Math.Min(rate, limit))
        Moves.Add(m) : Array.Copy(target, PlanPos, 4)
    End Sub

    Sub PowerOn()
        Moves.Clear() : Alarm = False
        Array.Clear(Pos, 0, 4) : Array.Clear(PlanPos, 0, 4)
        Reset()
    End Sub

    ' Ctrl-X: a reset while moving loses the position, so it raises ALARM:3.
    Sub Reset()
        If Moves.Count > 0 AndAlso Not Held Then Alarm = True : Send("ALARM:3")
        Moves.Clear() : Held = False : Array.Copy(Pos, PlanPos, 4)
        LineBytes.Clear() : Line.Clear() : LastTwo = &HA0A
        Motion = 0 : Relative = False : InverseTime = False : Spindle = "M5" : Feed = 0 : Speed = 0
        FeedOv = 100 : SpindleOv = 100
        Send("") : Send("Grbl 1.1h ['$' for help]")
        If Alarm Then Send("[MSG:'$H'|'$X' to unlock]")
    End Sub

    Sub ExecuteLine(text As String)
        Dim s = Regex.Replace(text, "\(.*?\)|;.*|\s", "").ToUpperInvariant()
        Dim err = If(s.StartsWith("$"), SystemCommand(s), GCode(s, False))
        Send(If(err = 0, "ok", "error:" & err))
    End Sub

    Function SystemCommand(s As String) As Integer
        If s.StartsWith("$J=") Then Return GCode(s.Substring(3), True)
        If s = "$G" Then
            Send("[GC:G" & Motion & " G54 G17 G21 " & If(Relative, "G91", "G90") & " " & If(InverseTime, "G93", "G94") & " " &
                 Spindle & " M9 T0 F" & Feed.ToString("0", Inv) & " S" & Speed.ToString("0", Inv) & "]")
            Return 0
        End If
        If s = "$X" Then
            If Alarm Then Alarm = False : Send("[MSG:Caution: Unlocked]")
            Return 0
        End If
        If Moves.Count > 0 Then Return 8
        Select Case s
            Case "$"
                Send("[HLP:$$ $# $G $I $N $x=val $Nx=line $J=line $SLP $C $X $H ~ ! ? ctrl-x]")
            Case "$$"
                For Each kv In Settings : Send("$" & kv.Key & "=" & kv.Value) : Next
            Case "$I"
                Send("[VER:1.1h.20190825:]") : Send("[OPT:V,15,128]")
            Case Else
                Dim m = Regex.Match(s, "^\$(\d+)=(.*)$"), v As Double
                If Not m.Success OrElse Not Settings.ContainsKey(CInt(m.Groups(1).Value)) Then Return 3
                If Not Double.TryParse(m.Groups(2).Value, NumberStyles.Float, Inv, v) Then Return 2
                Dim key = CInt(m.Groups(1).Value)
                ' A board writes its settings to EEPROM before it answers, which takes some tenths of a second.
                Thread.Sleep(400)
                Settings(key) = If(Settings(key).Contains("."), v.ToString("0.000", Inv), Math.Truncate(v).ToString(Inv))
        End Select
        Return 0
    End Function

    ' A G-code block, or the part after "$J=" of a jog.
    Function GCode(s As String, jog As Boolean) As Integer
        If Alarm Then Return If(jog, 8, 9)
        If jog AndAlso Moves.Count > 0 AndAlso Not Moves(0).Jog Then Return 8
        If jog AndAlso Regex.IsMatch(s, "G(?!90|91|21)|[MSIJKLPRN]") Then Return 16
        If s.Length > 0 AndAlso Not Char.IsLetter(s(0)) Then Return 1
        Dim mode = Motion, rel = Relative, inverse = InverseTime, spin = Spindle, g10 = False, g28 = False
        Dim words As New Dictionary(Of Char, Double)
        For Each w As Match In Regex.Matches(s, "([A-Z])([^A-Z]*)")
            Dim letter = w.Groups(1).Value(0), v As Double
            If Not Double.TryParse(w.Groups(2).Value, NumberStyles.Float, Inv, v) Then Return 2
            Select Case letter & v.ToString(Inv)
                Case "G0", "G1", "G2", "G3" : mode = CInt(v)
                Case "G90", "G91" : rel = v = 91
                Case "G93", "G94" : inverse = v = 93
                Case "G10" : g10 = True
                Case "G28" : g28 = True
                Case "G17", "G21", "G54" ' the only plane, units and work system here
                Case "M3", "M4", "M5" : spin = "M" & v
                Case Else
                    ' Any other G or M word gives error:20 here, such as the G4 dwell or the M8
                    ' coolant that Grbl accepts.
                    If letter = "G"c OrElse letter = "M"c OrElse ("FSIJKRLPN" & AxisNames.Substring(0, Axes)).IndexOf(letter) < 0 Then Return 20
                    words(letter) = v
            End Select
        Next
        ' Only G10 L20 with P0 or P1 is taken, while Grbl also takes L2 and the other work systems
        ' up to P6.
        If g10 AndAlso Not (words.ContainsKey("L"c) AndAlso words("L"c) = 20 AndAlso words.ContainsKey("P"c) AndAlso words("P"c) <= 1) Then Return 20
        Dim target = CType(PlanPos.Clone(), Double()), axisWords = False
        For i = 0 To Axes - 1
            Dim v As Double
            If words.TryGetValue(AxisNames(i), v) Then target(i) = If(rel, PlanPos(i) + v, v + Wco(i)) : axisWords = True
        Next
        Dim f = If(words.ContainsKey("F"c), words("F"c), If(jog OrElse inverse, 0, Feed))
        Dim fed = axisWords AndAlso Not g10 AndAlso Not g28 AndAlso (jog OrElse mode > 0)
        If fed AndAlso f <= 0 Then Return 22
        If Not jog Then
            Motion = mode : Relative = rel : InverseTime = inverse : Spindle = spin
            If Not inverse Then Feed = f
            If words.ContainsKey("S"c) Then Speed = words("S"c)
        End If
        If g10 Then ' L20: the current position reads the given values
            For i = 0 To Axes - 1
                If words.ContainsKey(AxisNames(i)) Then Wco(i) = PlanPos(i) - words(AxisNames(i))
            Next
        ElseIf g28 Then ' through the given point to machine zero
            If axisWords Then AddMove(target, 0, False, False)
            AddMove(New Double(3) {}, 0, False, False)
        ElseIf axisWords Then ' arcs go along their chord
            AddMove(target, If(fed, f, 0), jog, inverse AndAlso Not jog)
        End If
        Return 0
    End Function

    Function NextByte() As Integer
        Dim b = Received.Take()
        If b < 0 Then Environment.Exit(0)
        Return b
    End Function

    Function TakeBytes(n As Integer) As Byte()
        Return Enumerable.Range(0, n).Select(Function(i) CByte(NextByte())).ToArray()
    End Function

    Function Word(high As Byte, low As Byte) As Integer
        Return CInt(high) << 8 Or low
    End Function

    ' STK500v1 bootloader (ATmega328P), entered on GET_SYNC at the start of a line, left on 'Q'.
    Sub Bootloader()
        SendBytes(New Byte() {&H14, &H10})
        Dim address As Integer
        Do
            Dim cmd = NextByte(), reply As Byte() = {}, a As Byte()
            Select Case cmd
                Case &H41 ' get parameter: software version 4.4
                    a = TakeBytes(1) : reply = New Byte() {If(a(0) = &H81 OrElse a(0) = &H82, 4, 3)}
                Case &H42 : TakeBytes(20) ' set device
                Case &H45 : TakeBytes(5)  ' set device ext
                Case &H55 ' load address, words
                    a = TakeBytes(2) : address = Word(a(1), a(0)) * 2
                Case &H56 : TakeBytes(4) : reply = New Byte() {0} ' universal
                Case &H64 ' program page
                    a = TakeBytes(3)
                    Dim page = TakeBytes(Word(a(0), a(1)))
                    If a(2) = AscW("F") Then Array.Copy(page, 0, Flash, address, page.Length)
                Case &H74 ' read page
                    a = TakeBytes(3)
                    reply = Enumerable.Repeat(CByte(&HFF), Word(a(0), a(1))).ToArray()
                    If a(2) = AscW("F") Then Array.Copy(Flash, address, reply, 0, reply.Length)
                Case &H75 : reply = New Byte() {&H1E, &H95, &HF} ' signature
            End Select
            If NextByte() <> &H20 Then SendBytes(New Byte() {&H15}) : Continue Do
            SendBytes((New Byte() {&H14}).Concat(reply).Concat(New Byte() {&H10}).ToArray())
            If cmd = &H51 Then Exit Do ' 'Q': leave, Grbl starts again
        Loop
        PowerOn()
    End Sub
End Module
