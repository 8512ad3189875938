Imports CallaVan

''' <summary>
''' The jobs that talk to the board, against the board stand-in.
''' </summary>
Public Class BoardTests
    Inherits Harness

    ''' <summary>
    ''' The text of the console box, where the program writes what it sends and what it receives.
    ''' </summary>
    Private Function Console() As String
        Return Main.txbInfo.Text
    End Function

    Private Function MachineX() As Double
        ' Machine position, not work position, so zeroing an axis does not change it.
        Return Main.grbl.GetCoordinate(GrblInterface.CoordSystem.Machine, GrblInterface.AxisLetter.X)
    End Function

    Private Function Idle() As Boolean
        Return Main.grbl.mGrblState = "Idle"
    End Function

    ' Every text that the alert label takes from now on, which its timer may clear 0 to 6 s later.
    Private Function AlertsShown() As List(Of String)
        Dim shown As New List(Of String)
        ' The handler is never removed, so the list keeps growing until the form goes away; the "-
        ' - -" entries that callers filter out are the label being cleared.
        AddHandler Main.lblAlert.TextChanged, Sub() shown.Add(Main.lblAlert.Text)
        Return shown
    End Function

    Private Sub Send(line As String)
        Main.txbSend.Text = line
        Main.btnSend.PerformClick()
    End Sub

    <Fact>
    Public Sub ConnectAndDisconnect()
        Open(machine:=1)
        Main.cbbPorts.SelectedIndex = -1
        Main.btnOpenPort.PerformClick()
        ' With no port chosen, the open button only shows the alert and does not connect.
        Assert.Equal(txt_PortNotSelected(0), Main.lblAlert.Text)
        Connect()
        Assert.Contains("Grbl 1.1h", Console())
        Assert.Contains("Available axis = XYZ" & vbNewLine, Console())
        Assert.Contains("Max travel = X200 Y200 Z100", Console())
        Assert.Contains("Grbl ready to use...", Console())
        Assert.Equal("Disconnect", Main.btnOpenPort.Tag)
        Assert.Equal(Color.Green, Main.btn_PortState.BackColor)
        Assert.False(Main.cbbPorts.Enabled)
        Main.btnOpenPort.PerformClick()
        Assert.Contains("Disconnected...", Console())
        Assert.Equal("---.---", Main.lblXWork.Text)
        Assert.Equal("Status : Disconnected", Main.lblStatus.Text)
        Assert.Equal("Connect", Main.btnOpenPort.Tag)
        Assert.Equal(Color.Red, Main.btn_PortState.BackColor)
    End Sub

    <Fact>
    Public Sub JogButtonsMoveByTheIncrementAndFollowTheStatus()
        Open(machine:=1)
        Connect()
        Main.ckbJoystick.Checked = False
        Main.btnFeedRatio1.PerformClick()
        Main.txbFeedRate.Text = "60"
        Raise(Main.btnJog2, "MouseDown", Press())
        Raise(Main.btnJogXPos, "MouseDown", Press())
        Assert.True(Until(Function() Main.lblStatus.Text.Contains("Run")))
        ' The status label passes through Run before Idle, which shows that the program follows
        ' the board's reports rather than its own guess.
        Assert.True(Until(Function() Idle() AndAlso Main.lblXMachine.Text = "X: 1.000"))
        Assert.Equal("X: 1.000", Main.lblXWork.Text)
        Assert.True(CountPixels(ViewXY, Color.Red) > 0)
        ' In inverse time the move takes 1 / F minutes, then G94 comes back.
        Main.ckbJogUseG93.Checked = True
        Raise(Main.btnYPos, "MouseDown", Press())
        Assert.Contains("G91 G1 Y+1 G93 F60", Console())
        Assert.True(Until(Function() Idle() AndAlso Main.lblYMachine.Text = "Y: 1.000"))
        ' A right click changes an increment, and a negative one jogs by its size as shown.
        Answering(Sub() Raise(Main.btnJog2, "MouseDown", Press(MouseButtons.Right)), "-2")
        ' The "-2" typed in is stored and shown as 2, and the next X+ jog goes from 1 to 3.
        Assert.Equal("2", Main.btnJog2.Text)
        Raise(Main.btnJogXPos, "MouseDown", Press())
        Assert.True(Until(Function() Idle() AndAlso Main.lblXMachine.Text = "X: 3.000"))
        ' One that is no number is refused.
        Answering(Sub() Raise(Main.btnJog5, "MouseDown", Press(MouseButtons.Right)), "abc")
        Assert.Contains(txt_NumberError(0), Messages)
        ' A refused entry leaves the button at its earlier value.
        Assert.Equal("100", Main.btnJog5.Text)
    End Sub

    <Fact>
    Public Sub VirtualJoystickJogsUntilRelease()
        Open(machine:=1)
        Connect()
        Main.ckbJoystick.Checked = True
        ' In joystick mode the increment buttons are disabled, because a jog lasts as long as the
        ' button is held.
        Assert.False(Main.btnJog1.Enabled)
        Raise(Main.btnZPos, "MouseDown", Press())
        Assert.True(Until(Function() Main.grbl.mGrblState = "Jog"))
        Pump(0.5)
        Raise(Main.btnZPos, "MouseUp", Press())
        Assert.True(Until(AddressOf Idle))
        Dim z As Double = Main.grbl.GetCoordinate(GrblInterface.CoordSystem.Machine, GrblInterface.AxisLetter.Z)
        Assert.InRange(z, 0.5, 100)
    End Sub

    <Fact>
    Public Sub HotWireJogsTwoAxesAndTheKeyboardJogs()
        Open(machine:=2)
        Connect(axes:=4)
        Assert.Contains("Available axis = XYZA", Console())
        Raise(Main.btnJog2, "MouseDown", Press())
        Raise(Main.btnXAPos, "MouseDown", Press())
        ' The XA button jogs X and A together by the same increment.
        Assert.True(Until(Function() Idle() AndAlso Main.lblAMachine.Text = "A: 1.000"))
        Assert.Equal("X: 1.000", Main.lblXMachine.Text)
        ' Ctrl with an arrow jogs X and A together until the key is released, also after Ctrl
        ' with another key.
        Dim over As Point = Main.txbInfo.PointToScreen(New Point(20, 20))
        ' Needs an X display with xdotool. The click gives the window focus, ctrl+s is the other
        ' Ctrl key, and Ctrl+Right is then held for one second.
        Dim xdo As Process = Process.Start("xdotool", "mousemove " & over.X & " " & over.Y & " click 1 sleep 0.3 key ctrl+s sleep 0.3 keydown ctrl keydown Right sleep 1 keyup Right keyup ctrl")
        Assert.True(Until(Function() xdo.HasExited))
        Assert.True(Until(Function() Idle() AndAlso MachineX() > 1.5))
        ' X and A must agree to three decimal places, showing that both axes took the same jog.
        Assert.Equal(MachineX(), Main.grbl.GetCoordinate(GrblInterface.CoordSystem.Machine, GrblInterface.AxisLetter.A), 3)
    End Sub

    <Fact>
    Public Sub ZeroHomeWorkAndHomeMachine()
        Open(machine:=1)
        Connect()
        Send("G0 X20 Y10")
        ' Worked timing: the diagonal is √500 ≈ 22.36 mm, X limits the rapid rate to 1000·22.36/20
        ' ≈ 1118 mm/min, so the move lasts about 0.02 min, or 1.2 s.
        Assert.True(Until(Function() Idle() AndAlso MachineX() = 20))
        Main.btnZeroX.PerformClick()
        Assert.True(Until(Function() Main.lblXWork.Text = "X: 0.000"))
        Assert.Equal("X: 20.000", Main.lblXMachine.Text)
        Main.btnZeroWork.PerformClick()
        Send("G0 X5 Y5")
        ' After the zero-work button, the work X origin is still at machine X 20, so the absolute
        ' G0 X5 lands at machine X 25.
        Assert.True(Until(Function() Idle() AndAlso MachineX() = 25))
        ' Back to the work origin at the feed rate, in inverse time.
        Main.ckbJogUseG93.Checked = True
        Main.btnHomeWork.PerformClick()
        ' With inverse time checked, the go-to-work-origin button sends a G1 in G93 with an F,
        ' instead of a rapid move.
        Assert.Contains("G90 G1 X0 Y0 Z0 G93 F", Console())
        Assert.True(Until(Function() Idle() AndAlso Main.lblXWork.Text = "X: 0.000" AndAlso Main.lblYWork.Text = "Y: 0.000"))
        Main.btnHomeMachine.PerformClick()
        ' Homing the machine brings the machine position, not the work position, back to 0.
        Assert.True(Until(Function() Idle() AndAlso MachineX() = 0))
    End Sub

    <Fact>
    Public Sub SendsTheLoadedFileThenStopCancelsIt()
        Open(machine:=0)
        Main.btnFileSend.PerformClick()
        ' Sending with no port open only shows the alert.
        Assert.Equal(txt_PortNotOpen(0), Main.lblAlert.Text)
        ' The comment line and the blank line become empty blocks on the board, which still answer
        ' ok, so the line count stays in step.
        Dim file As String = TempFile("send.nc", "G90", "(square)", "G1 X5 F600", "G1 Y5", "", "G1 X0", "G1 Y0")
        Answering(AddressOf Main.btnFileOpen.PerformClick, file)
        Connect()
        Main.btnFileSend.PerformClick()
        Assert.True(Until(Function() Main.ProgressBarFile.Value > 0))
        Assert.True(Until(Function() Console().Contains("Sending completed")))
        Assert.False(Main.grbl.FileRunning)
        ' The file traces a 5 mm square, so Y passes 5 before everything comes back to 0.
        Assert.True(Until(Function() Main.lblYMachine.Text = "Y: 5.000"))
        Assert.True(Until(Function() Idle() AndAlso MachineX() = 0 AndAlso Main.lblYMachine.Text = "Y: 0.000"))
        Main.btnFileSend.PerformClick()
        ' A second send of the same file, so that Stop finds the board moving.
        Assert.True(Until(Function() Main.btnFeedStop.Enabled AndAlso Main.grbl.mGrblState = "Run"))
        ' Without "motors stop" the reset comes at once and the board raises an alarm.
        Main.ckb_MotorsStop.Checked = False
        Dim alerts As List(Of String) = AlertsShown()
        Main.btnFeedStop.PerformClick()
        Assert.False(Main.grbl.FileRunning)
        Assert.True(Until(Function() Main.grbl.mGrblState = "Alarm"))
        Assert.Equal({"ALARM:3"}, alerts.Where(Function(a) a <> "- - -"))
        ' Reset ($X) unlocks the board.
        Main.btnReset.PerformClick()
        Assert.True(Until(AddressOf Idle))
    End Sub

    <Fact>
    Public Sub StreamRunsToTheEndWhenTheResetBannerIsReadLate()
        Open(machine:=1)
        Dim file As String = TempFile("late.nc", "G1 X2 F600", "G1 Y2", "G1 X0", "G1 Y0")
        Answering(AddressOf Main.btnFileOpen.PerformClick, file)
        Connect()
        ' A slow status report holds the reading thread, so the banner that answers the send
        ' button's reset is read after the first line of the file went out.
        Dim hold As Boolean = True, held As Boolean = False
        ' The handler blocks the reading thread for one second, on the first status report only.
        AddHandler Main.grbl.StatusUpdate, Sub()
                                               If Not hold Then Return
                                               hold = False
                                               held = True
                                               Threading.Thread.Sleep(1000)
                                           End Sub
        Assert.True(Until(Function() held))
        ' The send is clicked while the reading thread is blocked, so the reset banner arrives
        ' after the first file line has gone out.
        Main.btnFileSend.PerformClick()
        Assert.True(Until(Function() Console().Contains("Sending completed")))
        Assert.True(Until(Function() Idle() AndAlso MachineX() = 0 AndAlso Main.lblYMachine.Text = "Y: 0.000"))
    End Sub

    <Fact>
    Public Sub StopWhileAnAnswerIsHandledSendsNoMoreLines()
        Open(machine:=1)
        ' 300 short moves at F3000: X steps 1, 2, … 49, then back to 0, so the file is still
        ' running when Stop is clicked.
        Dim file As String = TempFile("stop.nc", Enumerable.Range(1, 300).Select(Function(i) "G1 X" & (i Mod 50) & " F3000").ToArray())
        Answering(AddressOf Main.btnFileOpen.PerformClick, file)
        Connect()
        Main.ckb_MotorsStop.Checked = False
        ' Stop is clicked while the reading thread is still handling the "ok" of a file line.
        Dim hold As Boolean = False, held As Boolean = False
        AddHandler Main.grbl.FileLineProcessed, Sub()
                                                    If Not hold Then Return
                                                    hold = False
                                                    held = True
                                                    Threading.Thread.Sleep(500)
                                                End Sub
        Main.btnFileSend.PerformClick()
        Assert.True(Until(Function() Main.ProgressBarFile.Value > 10))
        ' The next FileLineProcessed blocks the reading thread for 0.5 s, which is the window in
        ' which Stop is clicked.
        hold = True
        Assert.True(Until(Function() held))
        Dim alerts As List(Of String) = AlertsShown()
        Main.btnFeedStop.PerformClick()
        Assert.True(Until(Function() alerts.Contains("ALARM:3")))
        ' Leaves one second for any late line to reach the board and draw an error alert.
        Pump(1)
        ' A line sent after the reset would be refused with error:9.
        Assert.Equal({"ALARM:3"}, alerts.Where(Function(a) a <> "- - -"))
    End Sub

    <Fact>
    Public Sub ManualCommandsAndErrors()
        Open(machine:=1)
        Connect()
        Send("G0 X3")
        Main.txbSend.Text = "G0 Y4"
        Raise(Main.txbSend, "KeyDown", New KeyEventArgs(Keys.Enter))
        ' Enter in the send box sends the line and empties the box, just as the send button does.
        Assert.Equal("", Main.txbSend.Text)
        Assert.True(Until(Function() Idle() AndAlso Main.lblYMachine.Text = "Y: 4.000" AndAlso MachineX() = 3))
        Send("G4 P1")
        Assert.True(Until(Function() Main.lblAlert.Text = "error:20"))
    End Sub

    <Fact>
    Public Sub FeedHoldResumeAndStopWithMotorsHeld()
        Open(machine:=1)
        Connect()
        ' 10 mm at 150 mm/min takes four seconds, which leaves time to hold, wait and resume.
        Send("G1 X10 F150")
        Assert.True(Until(Function() Main.grbl.mGrblState = "Run"))
        Main.btnFeedHold.PerformClick()
        Assert.True(Until(Function() Main.grbl.mGrblState = "Hold:0"))
        Assert.Equal(Main.ColorActivated, Main.btnFeedHold.BackColor)
        Dim held As Double = MachineX()
        Pump(0.5)
        ' While held, the board does not move at all, so the position is the same half a second
        ' later.
        Assert.Equal(held, MachineX())
        ' A slow report holds the reading thread, so reports of the hold are read after the
        ' resume click: the button shows paused again only until the board reports Run.
        Dim late As Boolean = True, waited As Boolean = False
        ' Only the first Hold:0 report is delayed by one second, so hold reports are still being
        ' read after the resume click.
        AddHandler Main.grbl.StatusUpdate, Sub(state)
                                               If Not late OrElse state <> "Hold:0" Then Return
                                               late = False
                                               waited = True
                                               Threading.Thread.Sleep(1000)
                                           End Sub
        Assert.True(Until(Function() waited))
        Pump(0.4)
        Main.btnFeedHold.PerformClick()
        ' The button must go back to its default colour once Run is reported, even though late
        ' hold reports came in after the click.
        Assert.True(Until(Function() Main.grbl.mGrblState = "Run" AndAlso Main.btnFeedHold.BackColor = Main.ColorDefault))
        ' So the next click holds the board again.
        Main.btnFeedHold.PerformClick()
        Assert.True(Until(Function() Main.grbl.mGrblState = "Hold:0"))
        ' With "motors stop", as the window starts, the hold comes first and the reset leaves no
        ' alarm.
        Main.btnFeedStop.PerformClick()
        Assert.True(Until(AddressOf Idle))
        ' The move was cut short, so X stays between the hold point and the 10 mm target.
        Assert.InRange(MachineX(), held, 9.9)
    End Sub

    <Fact>
    Public Sub SpindleFeedAndOverrides()
        Open(machine:=1)
        Connect()
        Main.txbSpindle.Text = "500"
        Main.btnSpindle.PerformClick()
        Assert.Equal(txt_SetOFF(0), Main.btnSpindle.Text)
        Assert.True(Until(Function() Main.lblOVRSpinRate.Text = "500"))
        Main.txbSpindle.Text = "800"
        ' Changing the box while the spindle is on sends the new speed at once.
        Assert.True(Until(Function() Main.lblOVRSpinRate.Text = "800"))
        Main.btnOVRSpindlePlus.PerformClick()
        ' One +10% spindle override step: 800 · 110 / 100 = 880.
        Assert.True(Until(Function() Main.lblOVRSpinRate.Text = "880"))
        Main.btnOVRSpindleReset.PerformClick()
        Main.btnSpindle.PerformClick()
        Assert.Contains("M5", Console())
        ' After M5 the board reports a spindle speed of 0.
        Assert.True(Until(Function() Main.lblOVRSpinRate.Text = "0"))
        ' The feed box and the ratio buttons send F; the feed override speeds up G1.
        Main.txbFeedRate.Text = "6"
        Assert.Contains("F600", Console())
        Main.btnFeedRatio2.PerformClick()
        ' The box value 6 gave F600 under the earlier ratio and F60 under btnFeedRatio2.
        Assert.Contains("F60" & vbNewLine, Console())
        Main.btnOVRFeedPlus.PerformClick()
        Assert.Equal("+10%", Main.lblOVRFeedRate.Text)
        Send("G1 X5 F600")
        Assert.True(Until(Function() Main.grbl.GetFeedRate = 660))
    End Sub

    <Fact>
    Public Sub BoardInfoAndFeedModeComeAsOneBlock()
        Open(machine:=1)
        Connect()
        Main.btnBoardInfo.PerformClick()
        Assert.True(Until(Function() Console().Replace(vbCr, "").Contains("$I" & vbLf & "[VER:1.1h.20190825:]" & vbLf & "[OPT:")))
        Main.btnFeedModeInfo.PerformClick()
        ' G0 is expected because no motion word has been sent since the reset at connection.
        Assert.True(Until(Function() Console().Contains("[GC:G0 G54")))
    End Sub

    <Fact>
    Public Sub ConsoleShowsAllMessagesAndRecords()
        Open(machine:=1)
        Connect()
        Main.btnRecord.PerformClick()
        Main.ckbVerbose.Checked = True
        Send("G0 X1")
        ' In verbose mode the board's ok answers are shown in the console too.
        Assert.True(Until(Function() Console().Contains("ok" & vbNewLine)))
        Main.ckbVerbose.Checked = False
        Main.btnClear.Enabled = True
        Dim record As String = Path.Combine(Path.GetTempPath(), "callavan-record.txt")
        File.Delete(record)
        ' The second Record click stops recording and asks for the file it saves to.
        Answering(AddressOf Main.btnRecord.PerformClick, record)
        Dim saved As String = File.ReadAllText(record)
        Assert.Contains("(Recording started at", saved)
        Assert.Contains("G0 X1" & vbNewLine & "ok", saved)
        Assert.Contains("(Recording end)", saved)
    End Sub

    <Fact>
    Public Sub DemoModeHoldsTheBoardAndShowsTheNotice()
        Open(machine:=1)
        ' The program has no licence, so the notice shows as the window opens and the clear button
        ' starts disabled.
        Assert.Contains(txt_NoLicence(0), Messages)
        Assert.False(Main.btnClear.Enabled)
        Connect()
        Send("G1 X10 F300")
        Assert.True(Until(Function() Main.grbl.mGrblState = "Run"))
        Messages.Clear()
        Dim demo As Timer = Field(Of Timer)(Main, "_DemoTimer")
        Assert.Equal(120000, demo.Interval)
        Answering(Sub()
                      ' Calls the timer's protected OnTick directly, so the 120000 ms interval
                      ' does not have to elapse.
                      GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(demo, {EventArgs.Empty})
                      Until(Function() Messages.Count > 0)
                  End Sub)
        ' The demo tick holds the running board and shows the notice again.
        Assert.True(Until(Function() Main.grbl.mGrblState = "Hold:0"))
        Assert.Contains(txt_NoLicence(0), Messages)
    End Sub

    <Fact>
    Public Sub SoftLimitsStopTheBoard()
        Open(machine:=1)
        Connect()
        Main.ckbUseSoftLimits.Checked = True
        Send("G1 X-5 F600")
        Assert.True(Until(Function() Main.lblAlert.Text = txt_MachineLimitsReach(0)))
        Assert.True(Until(Function() Main.grbl.mGrblState <> "Run"))
        Assert.InRange(MachineX(), -4.9, 0)
    End Sub

    <Fact>
    Public Sub ClosingResetsTheBoardAndSavesTheSettings()
        Open(machine:=1)
        Dim port As String = StartBoard()
        Raise(Main.cbbPorts, "Click")
        Main.cbbPorts.SelectedItem = port
        Answering(AddressOf Main.btnOpenPort.PerformClick)
        Send("G0 X7")
        Assert.True(Until(Function() Idle() AndAlso MachineX() = 7))
        Main.btnZeroX.PerformClick()
        Send("G0 X2")
        ' After zeroing X at machine 7, G0 X2 in work coordinates lands at machine X 9.
        Assert.True(Until(Function() Idle() AndAlso MachineX() = 9))
        Main.txbFeedRate.Text = "9"
        Main.Close()
        ' Closing the window saves the settings, so the feed box value is found in init.
        Assert.Equal("9", init.feedRate)
        ' The board, asked directly, has its work origin where the tool stands.
        Using p As New IO.Ports.SerialPort(port, 115200) With {.NewLine = vbLf, .ReadTimeout = 2000}
            p.Open()
            ' "?" is a real-time byte, so the board answers at once; the reply ends with CR LF and
            ' ReadLine stops at the LF.
            p.Write("?")
            Assert.Contains("WCO:9.000,0.000,0.000", p.ReadLine())
        End Using
    End Sub

End Class
