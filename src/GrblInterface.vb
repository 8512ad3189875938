Imports System.IO.Ports
Imports System.Globalization
Imports System.Threading

''' <summary>
''' Talks to a Grbl 1.1 board over a serial port: command lines, real-time characters, status
''' reports, settings and the streaming of a G-code file.
''' </summary>
Public Class GrblInterface

    Public Enum CoordSystem
        Work
        Machine
    End Enum

    Public Enum AxisLetter
        X
        Y
        Z
        A
    End Enum

    Public Event DataReceived(line As String)
    Public Event StatusUpdate(state As String)
    Public Event SpecialResponse(text As String)
    Public Event LineSent(line As String)
    Public Event GrblError(message As String)
    Public Event Alarm(message As String)
    Public Event FileLineProcessed(percent As Integer)
    Public Event FileSendComplete()

    Public PortName As String = ""
    Public isArduino As Boolean = False
    Public Verbose As Boolean = False
    Public AutoStatusUpdates As Boolean = False
    Public nbAxis As Integer = 2
    Public Xmax, Ymax, Zmax, Amax As Single
    Public gcodeFile As New List(Of String)
    Public FileRunning As Boolean = False
    Public waitingForResponse As Boolean = False
    Public specialResponseBuffer As New Text.StringBuilder
    Public mGrblState As String = "Disconnected"
    ' The board's $ settings by number, as the last GetSettings read them.
    Public Settings As New SortedDictionary(Of Integer, String)

    Private port As SerialPort
    Private reader As Thread
    Private statusTimer As Timer
    Private mPos(3), wco(3) As Double
    Private axesReported As Integer = 0
    Private feed, spin As Integer
    ' Who waits for each "ok" or "error" still to come, in order: True for a line of the file.
    Private ReadOnly pending As New Queue(Of Boolean)
    ' How many of those were written before the last reset, which the board will never answer.
    Private staleLines As Integer = 0
    Private fileIndex, fileDone, fileCount As Integer
    Private readingSettings As Boolean = False
    ' How many answers come before the one to the "$$" that GetSettings wrote.
    Private settingsAhead As Integer = 0

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return port IsNot Nothing AndAlso port.IsOpen
        End Get
    End Property

    Public Sub Open()
        port = New SerialPort(PortName, 115200) With {.NewLine = vbLf, .ReadTimeout = 200, .Encoding = Text.Encoding.GetEncoding(28591)}
        ' Boards with native USB (32-bit MCUs) send only while DTR is set; the Arduino needs none.
        port.DtrEnable = Not isArduino
        port.Open()
        mGrblState = "Idle"
        reader = New Thread(AddressOf ReadLoop) With {.IsBackground = True}
        reader.Start()
        statusTimer = New Timer(Sub() If AutoStatusUpdates Then SendImmediate("?"), Nothing, 200, 200)
    End Sub

    Public Sub Close()
        If statusTimer IsNot Nothing Then statusTimer.Dispose()
        If port IsNot Nothing Then port.Close()
        ' The reading thread may be waiting for the window with a last line: it ends first, so
        ' that no report comes after "Disconnected".
        Do While reader IsNot Nothing AndAlso reader.IsAlive
            Wait(0.05)
        Loop
        FileRunning = False
        mGrblState = "Disconnected"
        RaiseEvent StatusUpdate(mGrblState)
    End Sub

    ''' <summary>
    ''' Writes a real-time command at once, without a newline.
    ''' </summary>
    Public Sub SendImmediate(text As String)
        If Not IsOpen Then Return
        SyncLock pending
            If text = Chr(24) Then staleLines = pending.Count
            Try
                SyncLock port
                    port.Write(text)
                End SyncLock
            Catch
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Writes one byte, such as &H18 (reset) or &H85 (jog cancel).
    ''' </summary>
    Public Sub SendImmediateHEX(code As Integer)
        SendImmediate(ChrW(code))
    End Sub

    ''' <summary>
    ''' Writes a command line; with notify, LineSent tells the form.
    ''' </summary>
    Public Sub AddLine(line As String, notify As Boolean)
        If Not IsOpen Then Return
        WriteLine(line, False)
        If notify Then RaiseEvent LineSent(line)
    End Sub

    Private Sub WriteLine(line As String, ofFile As Boolean)
        SyncLock pending
            pending.Enqueue(ofFile)
            SendImmediate(line & vbLf)
        End SyncLock
    End Sub

    Public Function GetFeedRate() As Integer
        Return feed
    End Function

    Public Function GetSpinRate() As Integer
        Return spin
    End Function

    Public Function GetCoordinate(system As CoordSystem, axis As AxisLetter) As Double
        If system = CoordSystem.Machine Then Return mPos(axis)
        Return mPos(axis) - wco(axis)
    End Function

    ''' <summary>
    ''' Reads the $ settings and the max travel ($130 to $133) of each axis.
    ''' </summary>
    Public Sub GetSettings()
        Settings.Clear()
        SyncLock pending
            settingsAhead = pending.Count
            readingSettings = True
            AddLine("$$", True)
        End SyncLock
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While readingSettings And sw.Elapsed.TotalSeconds < 3
            Wait(0.05)
        Loop
        readingSettings = False
        Xmax = SettingValue(130, Xmax)
        Ymax = SettingValue(131, Ymax)
        Zmax = SettingValue(132, Zmax)
        Amax = SettingValue(133, Amax)
    End Sub

    Private Function SettingValue(number As Integer, otherwise As Single) As Single
        If Not Settings.ContainsKey(number) Then Return otherwise
        Return Single.Parse(Settings(number), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Sets nbAxis from the axes of the board's status report: 3 with an A axis, else 2.
    ''' </summary>
    Public Sub CheckAxis()
        axesReported = 0
        SendImmediate("?")
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While axesReported = 0 And sw.Elapsed.TotalSeconds < 1
            Wait(0.05)
        Loop
        nbAxis = If(axesReported > 3, 3, 2)
    End Sub

    Public Sub LoadFile(fileName As String)
        gcodeFile = File.ReadAllLines(fileName).ToList()
        gcode.gcodeMotion = gcodeFile.ToArray()
    End Sub

    ''' <summary>
    ''' Streams gcodeFile, one line for each "ok" of the board.
    ''' </summary>
    Public Sub BeginFileSend()
        fileIndex = 0
        fileDone = 0
        fileCount = gcodeFile.Count
        FileRunning = True
        SendNextFileLine()
    End Sub

    Public Sub FileSendCancel()
        FileRunning = False
    End Sub

    Private Sub SendNextFileLine()
        ' Blank lines and comments give the board nothing to do, so they count as done at once.
        Do While fileIndex < fileCount AndAlso StripComment(gcodeFile(fileIndex)) = ""
            fileIndex += 1
            fileDone += 1
        Loop
        If fileIndex < fileCount Then
            WriteLine(StripComment(gcodeFile(fileIndex)), True)
            fileIndex += 1
        ElseIf fileDone >= fileCount Then
            FileRunning = False
            RaiseEvent FileSendComplete()
        End If
    End Sub

    Private Shared Function StripComment(line As String) As String
        Return Text.RegularExpressions.Regex.Replace(line, "\(.*?\)|;.*", "").Trim()
    End Function

    Private Sub ReadLoop()
        Dim p As SerialPort = port
        Do While p.IsOpen
            Dim line As String
            Try
                line = p.ReadLine().Trim()
            Catch ex As TimeoutException
                Continue Do
            Catch
                Exit Do
            End Try
            Try
                If line <> "" Then HandleLine(line)
            Catch
                ' A form closing while a line is handled must not end the reading.
            End Try
        Loop
    End Sub

    Private Sub HandleLine(line As String)
        If line.StartsWith("<") Then
            ReadStatus(line.Trim("<"c, ">"c))
        ElseIf line = "ok" OrElse line.StartsWith("error:") Then
            Dim ofFile As Boolean = False, ofSettings As Boolean
            SyncLock pending
                If pending.Count > 0 Then ofFile = pending.Dequeue()
                If staleLines > 0 Then staleLines -= 1
                ofSettings = settingsAhead = 0
                settingsAhead = Math.Max(settingsAhead - 1, -1)
            End SyncLock
            If line <> "ok" Then RaiseEvent GrblError(line)
            If ofFile Then
                If Not FileRunning Then Return
                fileDone += 1
                RaiseEvent FileLineProcessed(CInt(100 * fileDone / Math.Max(fileCount, 1)))
                If FileRunning Then SendNextFileLine()
            ElseIf readingSettings AndAlso ofSettings Then
                readingSettings = False
            ElseIf waitingForResponse Then
                waitingForResponse = False
                RaiseEvent SpecialResponse(specialResponseBuffer.ToString().TrimEnd())
            ElseIf line = "ok" Then
                RaiseEvent DataReceived(line)
            End If
        ElseIf line.StartsWith("ALARM:") Then
            RaiseEvent Alarm(line)
        ElseIf readingSettings AndAlso line.StartsWith("$") AndAlso line.Contains("=") Then
            Dim kv() As String = line.Substring(1).Split("="c)
            Settings(CInt(kv(0))) = kv(1)
        ElseIf waitingForResponse Then
            specialResponseBuffer.AppendLine(line)
        Else
            ' After a reset the board has forgotten the lines it had not answered when the reset was
            ' sent; lines written since then are answered after this banner.
            If line.StartsWith("Grbl ") Then
                SyncLock pending
                    For i As Integer = 1 To Math.Min(staleLines, pending.Count)
                        pending.Dequeue()
                        settingsAhead = Math.Max(settingsAhead - 1, -1)
                    Next
                    staleLines = 0
                End SyncLock
            End If
            RaiseEvent DataReceived(line)
        End If
    End Sub

    ' A report such as "Idle|MPos:1.000,2.000,0.000|FS:500,0|WCO:0.000,0.000,0.000".
    Private Sub ReadStatus(report As String)
        Dim fields() As String = report.Split("|"c)
        Dim wPos() As Double = Nothing
        For Each f As String In fields.Skip(1)
            Dim kv() As String = f.Split(":"c)
            Dim values() As Double = kv(1).Split(","c).Select(Function(v) Double.Parse(v, CultureInfo.InvariantCulture)).ToArray()
            Select Case kv(0)
                Case "MPos"
                    Array.Copy(values, mPos, Math.Min(values.Length, 4))
                    axesReported = values.Length
                Case "WPos"
                    wPos = values
                    axesReported = values.Length
                Case "WCO"
                    Array.Copy(values, wco, Math.Min(values.Length, 4))
                Case "FS"
                    feed = CInt(values(0))
                    spin = CInt(values(1))
                Case "F"
                    feed = CInt(values(0))
            End Select
        Next
        ' A board set to report work positions gives machine position = work position + offset.
        If wPos IsNot Nothing Then
            For i As Integer = 0 To Math.Min(wPos.Length, 4) - 1
                mPos(i) = wPos(i) + wco(i)
            Next
        End If
        mGrblState = fields(0)
        RaiseEvent StatusUpdate(mGrblState)
    End Sub

End Class
