Imports System.IO.Ports

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " Form Variables"

    ''' <summary>
    ''' Windows message ids for key down and key up.
    ''' </summary>
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101

    Private Xw, Yw, Aw, Zw As Double ' Work cordinates (subs to work offset)
    Private Xm, Ym, Am, Zm As Double ' Machine cordinates (direct from GRBL)
    Private Xp, Yp, Ap, Zp As Double ' Position prior to last update (prior Xw,Yw,Zw)

    Private Fr, FrXY, FrAZ, Sr As Integer

    Private FrXYavg, FrAZavg As Integer ' Average Feed rates

    ' uses time between updates for feed rate
    Private currTime, prevTime As Double

    Private KeyHold, KeyJogA, KeyJogL, KeyJogR As Boolean
    ' The keys whose key up sends the jog cancel.
    Private ReadOnly JogKeys() As Keys = {Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown}

#End Region

    Private Sub btnOpenPort_Click(sender As Object, e As EventArgs) Handles btnOpenPort.Click

        SkipChange = False
        SetAlertBuzy = False
        SetStatusBuzy = False
        FeedBackBuzy = False

        ' Connecting or disconnecting is refused while a file is running or GRBL is in any state
        ' other than Idle or Disconnected.
        If grbl.FileRunning Or Not (lblStatus.Text.Contains("Idle") Or lblStatus.Text.Contains("Disconnected")) Then
            SetAlertMsg(Language.txt_InWork(Language.LangIndex))
            Exit Sub
        End If

        ' The button Tag decides whether the click connects or disconnects.
        If btnOpenPort.Tag = "Connect" Then

            If Not cbbPorts.Text = "" Then

                If Not grbl.IsOpen Then

                    txbInfo.Clear()

                    ' Get gcode file
                    Dim f As List(Of String) = grbl.gcodeFile.ToList()

                    ' Open port
                    grbl = New GrblInterface
                    ' The old GrblInterface is replaced by a new one, so the loaded gcode lines
                    ' are carried across from the copy taken above.
                    grbl.gcodeFile = f.ToList()
                    grbl.PortName = cbbPorts.Text
                    ' MCU list index 0 means an Arduino board.
                    If cbbMCU.SelectedIndex = 0 Then
                        grbl.isArduino = True
                    Else
                        grbl.isArduino = False
                    End If
                    ' Order matters: the port must be open before WaitGrblInit resets GRBL.
                    ' Settings and axes are read only after the banner, and the offset is reset
                    ' after the axis count is known.
                    grbl.Open()
                    SetPortStatusLED(True)

                    ' Set Options
                    grbl.AutoStatusUpdates = True
                    grbl.Verbose = ckbVerbose.Checked
                    WaitGrblInit()

                    ' Get additional info
                    CheckGrbl()

                    ' Make sure we are in Absolute mode
                    ResetOffset()

                    ConfigureUI()

                Else
                    SetAlertMsg(Language.txt_PortAlreadyOpen(Language.LangIndex))
                End If

            Else
                SetAlertMsg(Language.txt_PortNotSelected(Language.LangIndex))
            End If

        Else
            If grbl.IsOpen Then
                ' 0x18 is GRBL's soft reset. The offset is reset before Close because ResetOffset
                ' still needs the open port.
                grbl.SendImmediateHEX(&H18)
                Wait(0.3)
                ResetOffset()
                grbl.Close()
                SetPortStatusLED(False)
                AddText(txbInfo, "Disconnected..." & vbNewLine)
                lblXWork.Text = "---.---"
                lblYWork.Text = "---.---"
                lblZWork.Text = "---.---"
                lblAWork.Text = "---.---"
                lblXMachine.Text = "---.---"
                lblYMachine.Text = "---.---"
                lblZMachine.Text = "---.---"
                lblAMachine.Text = "---.---"
            End If

        End If

    End Sub


    Private Sub cbbMachine_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbbMachine.SelectedIndexChanged

        ' SkipChange suppresses these handlers while the combo boxes are being filled by code.
        If cbbMachine.SelectedItem Is Nothing Or SkipChange Then Exit Sub

        ConfigureUI()

        ' Update gcode Writer with the new machine parameters
        init.CNCconfig = CNCconfig(cbbMachine.SelectedIndex)
        init.Save()


    End Sub


    Private Sub cbbMCU_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbbMCU.SelectedIndexChanged

        If cbbMCU.SelectedItem Is Nothing Or SkipChange Then Exit Sub

        ConfigureUI()

        init.MCUconfig = MCUconfig(cbbMCU.SelectedIndex)
        init.Save()

    End Sub


    Private Sub btnFlashArduino_Click(sender As Object, e As EventArgs) Handles btnFlashArduino.Click

        If Not grbl.IsOpen Then

            OpenForm("FormFirmware")

        Else
            MsgBox(Language.txt_DisconnectFirst(Language.LangIndex))
        End If

    End Sub


    Private Sub btnUserManual_Click(sender As Object, e As EventArgs) Handles btnUserManual.Click

        Try
            Process.Start("explorer.exe", Application.StartupPath & "\Documentation")
        Catch
            MsgBox(Language.txt_NoFile(Language.LangIndex), MsgBoxStyle.Exclamation)
        End Try

    End Sub


    Private Sub btnCredits_Click(sender As Object, e As EventArgs) Handles btnCredits.Click

        OpenForm("FormCredits")

    End Sub


    Private Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click

        OpenForm("FormRegister")

    End Sub


#Region " GRBL Interface "

    ''' <summary>
    ''' Process responses that were not handled elsewhere.
    ''' </summary>
    Private Sub grbl_DataReceived(DataReceived As String) Handles grbl.DataReceived

        ' Banner lines are logged even when not verbose; WaitGrblInit relies on seeing "Grbl" in
        ' txbInfo.
        If grbl.Verbose Or DataReceived.StartsWith("Grbl") = True Then _
                                 AddText(txbInfo, DataReceived & vbNewLine)

    End Sub


    ''' <summary>
    ''' Special Response.
    ''' </summary>
    ''' <param name="resp"></param>
    Private Sub grbl_SpecialResponse(resp As String) Handles grbl.SpecialResponse

        AddText(txbInfo, resp & vbNewLine)

    End Sub


    ''' <summary>
    ''' Echo line sent (if CmdFeedBack flag true).
    ''' </summary>
    ''' <param name="line"></param>
    Private Sub grbl_LineSent(line As String) Handles grbl.LineSent

        ' Lines starting with "$$" are not echoed, so settings requests stay out of the log.
        If CmdFeedBack And Not line.StartsWith("$$") = True Then _
                                AddText(txbInfo, line & vbNewLine)

    End Sub


    ''' <summary>
    ''' Process GRBL status update.
    ''' </summary>
    Private Sub grbl_StatusUpdate(Status As String) Handles grbl.StatusUpdate

        ' Re-entrancy guard: a status update that arrives while one is still being processed is
        ' dropped, not queued. The flag is cleared after the Try, so exceptions swallowed by the
        ' Catch still release it.
        If FeedBackBuzy Then Exit Sub

        FeedBackBuzy = True

        Try

            ' Get values
            Fr = grbl.GetFeedRate
            Sr = grbl.GetSpinRate

            Xw = grbl.GetCoordinate(GrblInterface.CoordSystem.Work, GrblInterface.AxisLetter.X)
            Xm = grbl.GetCoordinate(GrblInterface.CoordSystem.Machine, GrblInterface.AxisLetter.X)

            Yw = grbl.GetCoordinate(GrblInterface.CoordSystem.Work, GrblInterface.AxisLetter.Y)
            Ym = grbl.GetCoordinate(GrblInterface.CoordSystem.Machine, GrblInterface.AxisLetter.Y)

            Zw = grbl.GetCoordinate(GrblInterface.CoordSystem.Work, GrblInterface.AxisLetter.Z)
            Zm = grbl.GetCoordinate(GrblInterface.CoordSystem.Machine, GrblInterface.AxisLetter.Z)

            ' - - - Update Axis A (if available)

            If grbl.nbAxis = 3 Then

                Aw = grbl.GetCoordinate(GrblInterface.CoordSystem.Work, GrblInterface.AxisLetter.A)
                Am = grbl.GetCoordinate(GrblInterface.CoordSystem.Machine, GrblInterface.AxisLetter.A)

                ' Measure feed-rates

                currTime = (DateTime.Now() - New DateTime(1970, 1, 1)).TotalMilliseconds
                ' Feed rate in units per minute is distance over elapsed milliseconds times 60000.
                ' For example, a move of 3 in X and 4 in Y is 5 units; over 200 ms that gives 5 /
                ' 200 * 60000 = 1500. The result is rounded into an Integer.
                If currTime - prevTime > 0 Then ' Prevent division by zero
                    ' Feedrate = distance travelled divided by time elapsed
                    FrXY = ((((Xw - Xp) ^ 2 + (Yw - Yp) ^ 2) ^ 0.5) / (currTime - prevTime)) * 1000 * 60
                    FrAZ = ((((Aw - Ap) ^ 2 + (Zw - Zp) ^ 2) ^ 0.5) / (currTime - prevTime)) * 1000 * 60
                Else
                    FrXY = 0
                    FrAZ = 0
                End If

                ' Average feed-rates
                FrXYavg = mAvgXY.AddValue(FrXY)
                FrAZavg = mAvgAZ.AddValue(FrAZ)

                ' Get "position-prior" and "time-prior"
                Xp = Xw
                Yp = Yw
                Ap = Aw
                Zp = Zw
                prevTime = currTime

            End If ' Axis A

            ' --

            ' Update text information
            SetStatusMsg("Status : " & Status)
            ' The progress bar is zeroed whenever GRBL is not running a job.
            If Not Status.Contains("Run") Then _
                           SetValue(ProgressBarFile, 0)

            ' If idle/connected :: Reset OVR values
            If Status.Contains("Idle") Then
                ' Overrides read 0 while Idle; the label is rewritten only when the value actually
                ' changes.
                If Not OVRFeedRate = 0 Then
                    OVRFeedRate = 0
                    lblOVRFeedRate.Invoke(New MethodInvoker(Sub() lblOVRFeedRate.Text = OVRFeedRate & " %"))
                End If
                If Not OVRSpindleRate = 0 Then
                    OVRSpindleRate = 0
                    lblOVRSpinRate.Invoke(New MethodInvoker(Sub() lblOVRSpinRate.Text = OVRSpindleRate & " %"))
                End If
            End If


            ' Update working buttons
            If Status.Contains("Hold") Then
                ' Feed hold shows the state that the board reports: paused while holding, so its
                ' next click resumes, and running in Run or Idle, where it is enabled and its next
                ' click holds; other states leave the button as it is.
                btnFeedHold.Invoke(New MethodInvoker(Sub() SetButtonFeedHold(True)))

            ElseIf Status.Contains("Run") = True Or Status.Contains("Idle") = True Then
                btnFeedHold.Invoke(New MethodInvoker(Sub() btnFeedHold.Enabled = True))
                btnFeedHold.Invoke(New MethodInvoker(Sub() SetButtonFeedHold(False)))

            End If

            If Not Status.Contains("Idle") Then
                ' Stop is enabled while the board runs, holds, jogs or is in alarm, and disabled on
                ' Idle.
                btnFeedStop.Invoke(New MethodInvoker(Sub() btnFeedStop.Enabled = True))

            ElseIf Status.Contains("Idle") Then

                btnFeedStop.Invoke(New MethodInvoker(Sub() btnFeedStop.Enabled = False))


            End If

            ' Exit Try skips label updates, drawing and the soft-limit check while disconnected.
            If Status = "Disconnected" Then

                ' Release serial port button
                btn_PortState.Invoke(New MethodInvoker(Sub() btn_PortState.BackColor = Color.FromArgb(19, 19, 19)))
                lblXWork.Text = "---.---"
                lblYWork.Text = "---.---"
                lblZWork.Text = "---.---"
                lblAWork.Text = "---.---"
                lblXMachine.Text = "---.---"
                lblYMachine.Text = "---.---"
                lblZMachine.Text = "---.---"
                lblAMachine.Text = "---.---"
                lblOVRFeedRate.Text = "---"
                lblOVRSpinRate.Text = "---"

                Exit Try

            End If

            ' Update colors: the port LED stays green while the board reports.
            btn_PortState.Invoke(New MethodInvoker(Sub() btn_PortState.BackColor = Color.Green))

            ' Update values (All axes)
            SetText(lblXWork, "X: " & FormatNumber(Xw, 3))
            SetText(lblYWork, "Y: " & FormatNumber(Yw, 3))
            SetText(lblZWork, "Z: " & FormatNumber(Zw, 3))

            SetText(lblXMachine, "X: " & FormatNumber(Xm, 3))
            SetText(lblYMachine, "Y: " & FormatNumber(Ym, 3))
            SetText(lblZMachine, "Z: " & FormatNumber(Zm, 3))

            If grbl.nbAxis = 3 Then
                ' - - - Update Axis A (if available)
                SetText(lblAWork, "A: " & FormatNumber(Aw, 3))
                SetText(lblAMachine, "A: " & FormatNumber(Am, 3))

            Else
                SetText(lblAWork, "---.---")
                SetText(lblAMachine, "---.---")

            End If

            ' Update feed speed

            If grbl.nbAxis = 3 Then ' Feedrated measured from XY and AZ motion

                ' On four-axis machines the feed label shows the averaged measured XY / AZ rates
                ' instead of GRBL's reported rate.
                SetText(lblOVRFeedRate, FrXYavg.ToString & " / " & FrAZavg.ToString)
            Else ' only one feed-rate available
                SetText(lblOVRFeedRate, Fr.ToString)
            End If

            ' Update override
            SetText(lblOVRSpinRate, Sr.ToString)


            ' kpToggle (keep path) is set to true if file is running.
            ' This is to prevent pos or neg. clipping (due to offset) from
            ' affecting loaded part programs
            If grbl.FileRunning Then
                kpToggle = True
            ElseIf grbl.mGrblState = "Idle" Then
                kpToggle = False
            End If

            ' Don't erase path while running if KeepTrace checkbox is unchecked
            Dim KeepPath As Boolean = grbl.FileRunning Or kpToggle Or ckbKeepTrace.Checked

            ' When the path is not kept, both views are redrawn empty before the new tool position
            ' is drawn.
            If Not KeepPath Then

                ' Erase previous toolpaths
                DrawToolPathXY()
                DrawToolPathAZ()

            End If

            ' Draw XY position
            DrawToolPosXY(KeepPath)

            ' Draw AZ position
            DrawToolPosAZ(KeepPath)

            ' Check work limits ENABLED, disable .nc file and reset offset
            If ckbUseSoftLimits.Checked And (Status.Contains("Run") Or Status.Contains("Jog")) Then

                ' Check if tool is going beyond machine limits
                If Not LimitsExceeded And (
                               Xm > grbl.Xmax Or Ym > grbl.Ymax Or Zm > grbl.Zmax Or
                               grbl.nbAxis = 3 And Am > grbl.Amax Or Xm < 0 Or Ym < 0 Or Zm < 0 Or
                               grbl.nbAxis = 3 And Am < 0) Then

                    ' "!" is GRBL's feed hold, so motion slows to a stop first; after 0.3 s the
                    ' 0x18 soft reset clears the job and the queue. LimitsExceeded latches so the
                    ' stop is sent only once per excursion.
                    grbl.SendImmediate("!")
                    Wait(0.3)
                    grbl.SendImmediateHEX(&H18)

                    SetAlertMsg(Language.txt_MachineLimitsReach(Language.LangIndex))
                    LimitsExceeded = True

                End If

                ' Restablish virtual limit trigger if machine in homing position
                If Xm <= grbl.Xmax And Ym <= grbl.Ymax And Zm <= grbl.Zmax And _
                                        (grbl.nbAxis <> 3 OrElse Am <= grbl.Amax) And _
                                        Xm >= 0 And Ym >= 0 And Zm >= 0 And _
                                        (grbl.nbAxis <> 3 OrElse Am >= 0) _
                                        Then LimitsExceeded = False

            End If

        Catch ex As Exception

        End Try

        FeedBackBuzy = False

    End Sub


    ''' <summary>
    ''' Process File line sent percentage message from GRBL interface.
    ''' </summary>
    ''' <param name="Progress"></param>
    Private Sub grbl_FileLineProcessed(Progress As Integer) Handles grbl.FileLineProcessed

        SetValue(ProgressBarFile, Progress)

    End Sub


    ''' <summary>
    ''' Process gcode file complete.
    ''' </summary>
    Private Sub grbl_FileSendComplete() Handles grbl.FileSendComplete

        AddText(txbInfo, "Sending completed, " & DateTime.Now.ToString("HH:mm:ss") & vbNewLine)

    End Sub


    ''' <summary>
    ''' Process an error from the Error event. These are usually from responses
    ''' from grbl during operation.
    ''' </summary>
    Private Sub grbl_error(Message As String) Handles grbl.GrblError

        Beep()
        SetAlertMsg(Message)

    End Sub


    ''' <summary>
    ''' Process an alarm from Alarm event.
    ''' </summary>
    Private Sub grbl_alarm(Message As String) Handles grbl.Alarm

        Beep()
        SetAlertMsg(Message)

    End Sub

#End Region


#Region " Subs Connection "

    Private Sub RefreshPorts()

        cbbPorts.Items.Clear()
        ' The list is rebuilt from the ports present now; the first port is selected when any
        ' exist.
        For Each P As String In SerialPort.GetPortNames()

            cbbPorts.Items.Add(P)

        Next

        If cbbPorts.Items.Count > 0 Then cbbPorts.SelectedIndex = 0


    End Sub

    Private Sub WaitGrblInit()

        grbl.SendImmediateHEX(&H18)
        Dim i As Integer = 0
        ' The banner reaches txbInfo through grbl_DataReceived, which always logs lines starting
        ' with "Grbl". The wait gives up after 40 x 0.05 s = 2 s.
        Do While Not txbInfo.Text.Contains("Grbl") And i < 40
            i += 1
            Wait(0.05)
            Application.DoEvents()
        Loop


    End Sub

    Private Sub CheckGrbl()

        ' Get config
        grbl.GetSettings()

        ' Check active axes
        grbl.CheckAxis()

        ' Max travel
        AddText(txbInfo, "Available axis = XYZ" & If(grbl.nbAxis = 3, "A", "") & vbNewLine)
        AddText(txbInfo, "Max travel = ")
        AddText(txbInfo, "X" & grbl.Xmax.ToString & " Y" & grbl.Ymax.ToString & " Z" & grbl.Zmax.ToString &
                If(grbl.nbAxis = 3, " A" & grbl.Amax.ToString, "") & vbNewLine)


        ' End of initialisation
        AddText(txbInfo, "Grbl ready to use..." & vbNewLine)


    End Sub

#End Region


#Region " Command "

    Private Sub btnSetting_Click(sender As Object, e As EventArgs) Handles btnSetting.Click

        If grbl.IsOpen Then
            OpenForm("FormSettings")
        Else
            SetAlertMsg(Language.txt_PortNotOpen(Language.LangIndex))

        End If

    End Sub


    Private Sub ResetOffset()

        ' Reset the work offsets of all axes

        CmdFeedBack = False
        ' G10 L20 P1 makes the current position zero in the first work coordinate system. The line
        ' is not echoed because CmdFeedBack is false, and the 0.3 s wait gives GRBL time to take
        ' it before echo is restored.
        grbl.AddLine("G10P1L20X0Y0Z0" & If(grbl.nbAxis = 3, "A0", ""), True)
        Wait(0.3)
        CmdFeedBack = True

    End Sub


    Private Sub btnResetSetting_Click(sender As Object, e As EventArgs)

        ' The button Tag holds the command line to send.
        grbl.AddLine(sender.tag, True)

    End Sub


    Private Sub btnBoardInfo_Click(sender As Object, e As EventArgs) Handles btnBoardInfo.Click

        ' The buffer is cleared before sending so only the reply to this command is collected. The
        ' command text comes from the button Tag.
        grbl.waitingForResponse = True       ' Prevent logging of all responses.
        grbl.specialResponseBuffer.Clear()
        grbl.AddLine(sender.tag, True)

    End Sub


    Private Sub btnFeedModeInfo_Click(sender As Object, e As EventArgs) Handles btnFeedModeInfo.Click

        grbl.waitingForResponse = True
        grbl.specialResponseBuffer.Clear()
        grbl.AddLine(sender.tag, True)

    End Sub


    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click

        txbInfo.Clear()

    End Sub

    Private Sub TimerClearAlert_Tick(sender As Object, e As EventArgs) Handles TimerClearAlert.Tick

        Static flash As Boolean = False

        ' Clear alert
        If Not lblAlert.Text = "" And Not flash Then

            flash = True

        Else
            lblAlert.Text = "- - -"
            lblAlert.ForeColor = Color.White
            flash = False

        End If


    End Sub

#End Region ' Command


#Region " Delegates "

    Public Sub SetText(ctrl As Control, Text As String)
        ' Calls from the serial thread are re-sent to the UI thread through Invoke, which waits
        ' for the update to finish.
        If ctrl.InvokeRequired Then    ' Label is not on same thread as the application
            Dim Args() As Object = {ctrl, Text}
            ctrl.Invoke(New SetTextDelegate(AddressOf SetText), Args)
        Else
            ctrl.Text = Text
        End If

        ' The alert label is red for any message and white for the "- - -" placeholder.
        If ctrl.Name = "lblAlert" Then
            If Text <> "- - -" Then
                ctrl.ForeColor = Color.Red
            Else
                ctrl.ForeColor = Color.White
            End If

        End If

    End Sub

    Public Sub AddText(ctrl As TextBox, Text As String)
        If ctrl.InvokeRequired Then    ' TextBox is not on same thread as the application
            Dim Args() As Object = {ctrl, Text}
            ctrl.Invoke(New AddTextDelegate(AddressOf AddText), Args)
            Exit Sub
        End If
        ctrl.AppendText(Text)
    End Sub

    Public Sub SetValue(ctrl As ProgressBar, Value As Double)
        If ctrl.InvokeRequired Then    ' ProgressBar is not on same thread as the application
            Dim Args() As Object = {ctrl, Value}
            ctrl.Invoke(New SetValueDelegate(AddressOf SetValue), Args)
            Exit Sub
        End If
        ctrl.Value = Value
    End Sub

    Public Sub SetVisible(ctrl As Control, Visible As Boolean)
        If ctrl.InvokeRequired Then    ' Label is not on same thread as the application
            Dim Args() As Object = {ctrl, Visible}
            ctrl.Invoke(New SetVisibleDelegate(AddressOf SetVisible), Args)
            Exit Sub
        End If
        ctrl.Visible = Visible
    End Sub


    Public Sub SetImage(ctrl As PictureBox, Image As Bitmap)
        If ctrl.InvokeRequired Then    ' Picturebox is not on same thread as the application
            Dim Args() As Object = {ctrl, Image}
            ctrl.Invoke(New SetImageDelegate(AddressOf SetImage), Args)
            Exit Sub
        End If
        ctrl.Image = Image
        ctrl.Refresh()
    End Sub

    Private Sub SetBackcolor(ctrl As ToolStripTextBox, col As Color)
    End Sub


#End Region ' Delegates



    ' - - -


    ' - - -

#Region " Keyboard "

    Protected Overloads Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean

        ' Trap keydown and keyup events.

        Dim keyCode As Keys = CType(m.WParam, Keys)

        ' Start JOG on Ctrl key down first
        If m.Msg = WM_KEYDOWN AndAlso Not KeyJogA AndAlso My.Computer.Keyboard.CtrlKeyDown Then
            KeyJogA = True
            Return True
        End If

        ' Start JOG on L-key down
        If m.Msg = WM_KEYDOWN AndAlso Not KeyJogL AndAlso (keyCode = Keys.W Or keyCode = Keys.Z) Then
            KeyJogL = True
            Return True
        End If

        ' Start JOG on R-key down
        If m.Msg = WM_KEYDOWN AndAlso Not KeyJogR AndAlso keyCode = Keys.X Then
            KeyJogR = True
            Return True
        End If

        ' Now process the jog command
        If m.Msg = WM_KEYDOWN AndAlso KeyJogA AndAlso Not KeyHold Then

            ' Set focus to avoid arrow keys to be read by other controls (such as txbFeedRate)
            txbFeedRate.Focus()

            ' Key auto-repeat would otherwise queue another jog line on every repeat. KeyHold is
            ' set only by an arrow or Page key, and cleared only on its key up.
            KeyHold = JogKeys.Contains(keyCode) ' Prevent key repeat
            If KeyHold Then CmdFeedBack = False

            Select Case keyCode
                Case Keys.Right
                    ' $J=G91 is a relative jog; the 10000 distance keeps the axis moving until the
                    ' key-up sends jog cancel. In Ctrl mode on a four-axis machine, X moves with A
                    ' and Y moves with Z.
                    grbl.AddLine("$J=G91 X+10000 " & If(grbl.nbAxis = 3, "A+10000 ", "") & "F" & FeedRate, True)
                Case Keys.Left
                    grbl.AddLine("$J=G91 X-10000 " & If(grbl.nbAxis = 3, "A-10000 ", "") & "F" & FeedRate, True)
                Case Keys.Up
                    grbl.AddLine("$J=G91 Y+10000 " & If(grbl.nbAxis = 3, "Z+10000 ", "") & "F" & FeedRate, True)
                Case Keys.Down
                    grbl.AddLine("$J=G91 Y-10000 " & If(grbl.nbAxis = 3, "Z-10000 ", "") & "F" & FeedRate, True)
                Case Keys.PageUp
                    ' With four axes Z is jogged together with Y by Up and Down, so the Page keys
                    ' jog Z only when nbAxis is below 3.
                    If grbl.nbAxis < 3 Then
                        grbl.AddLine("$J=G91 Z+10000 F" & FeedRate, True)
                    End If
                Case Keys.PageDown
                    If grbl.nbAxis < 3 Then
                        grbl.AddLine("$J=G91 Z-10000 F" & FeedRate, True)
                    End If
            End Select

            Return True

        End If

        ' Work - Move X,Y Axis
        If m.Msg = WM_KEYDOWN AndAlso KeyJogL AndAlso Not KeyHold AndAlso grbl.nbAxis = 3 Then ' Axis A activated

            ' Set focus to avoid arrow keys to be read by other controls (such as txbFeedRate)
            txbFeedRate.Focus()

            KeyHold = JogKeys.Contains(keyCode) ' Prevent key repeat
            If KeyHold Then CmdFeedBack = False

            Select Case keyCode
                Case Keys.Right
                    grbl.AddLine("$J=G91 X+10000 F" & FeedRate, True)
                Case Keys.Left
                    grbl.AddLine("$J=G91 X-10000 F" & FeedRate, True)
                Case Keys.Up
                    grbl.AddLine("$J=G91 Y+10000 F" & FeedRate, True)
                Case Keys.Down
                    grbl.AddLine("$J=G91 Y-10000 F" & FeedRate, True)
            End Select

            Return True

        End If

        ' Work - Move A,Z Axis
        If m.Msg = WM_KEYDOWN AndAlso KeyJogR AndAlso Not KeyHold AndAlso grbl.nbAxis = 3 Then ' Axis A activated

            ' Set focus to avoid arrow keys to be read by other controls (such as txbFeedRate)
            txbFeedRate.Focus()

            KeyHold = JogKeys.Contains(keyCode) ' Prevent key repeat
            If KeyHold Then CmdFeedBack = False

            Select Case keyCode
                Case Keys.Right
                    grbl.AddLine("$J=G91 A+10000 F" & FeedRate, True)
                Case Keys.Left
                    grbl.AddLine("$J=G91 A-10000 F" & FeedRate, True)
                Case Keys.Up
                    grbl.AddLine("$J=G91 Z+10000 F" & FeedRate, True)
                Case Keys.Down
                    grbl.AddLine("$J=G91 Z-10000 F" & FeedRate, True)
            End Select

            Return True

        End If

        ' Stop jogging at key up
        If m.Msg = WM_KEYUP Then

            ' Stop key repeat
            If My.Computer.Keyboard.CtrlKeyDown Or keyCode = Keys.W Or keyCode = Keys.X Or keyCode = Keys.Z Then
                KeyJogA = False
                KeyJogL = False
                KeyJogR = False
            End If

            If KeyHold And JogKeys.Contains(keyCode) Then
                ' 0x85 is GRBL's jog cancel real-time command.
                grbl.SendImmediateHEX(&H85)
                CmdFeedBack = True
                KeyHold = False
            End If

            ' Every key-up message is consumed here, not only jog keys.
            Return True

        End If

        Return MyBase.ProcessKeyPreview(m)

    End Function

#End Region


    ' - - -


#Region " Joystick "

    Private Sub ckbJoystick_CheckedChanged(sender As Object, e As EventArgs) Handles ckbJoystick.CheckedChanged

        ' Jog buttons are disabled while the joystick is checked.
        If sender.checked Then

            ' Disable buttons
            btnJog1.Enabled = False
            btnJog2.Enabled = False
            btnJog3.Enabled = False
            btnJog4.Enabled = False
            btnJog5.Enabled = False

        Else

            ' Enable buttons
            btnJog1.Enabled = True
            btnJog2.Enabled = True
            btnJog3.Enabled = True
            btnJog4.Enabled = True
            btnJog5.Enabled = True

        End If

    End Sub

    Private Sub TimerJog_Tick(sender As Object, e As EventArgs) Handles TimerJog.Tick


    End Sub


    Private Sub btnJog_Click(sender As Object, e As EventArgs)


    End Sub

#End Region


End Class
