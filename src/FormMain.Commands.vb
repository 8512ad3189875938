' Turns the main form's buttons and text boxes into commands for a grbl CNC controller, and draws
' an XY preview of the loaded toolpath. Text lines such as jog moves, homing, spindle and feed
' words go through grbl.AddLine, while single real-time bytes for stop, hold, resume, jog cancel
' and overrides go through SendImmediate and SendImmediateHEX. The handlers share form state:
' FeedRate, FeedRateRatio, JogIncrement and CmdFeedBack. The ColorActivated and ColorDefault back
' colors record which jog increment, feed ratio or hold state is current. Loading a file runs
' grbl.LoadFile, then gcode.ExtractToolPath, then DrawToolPathXY, which reads gcode.gcodeDraw.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Threading


Partial Public Class FormMain
    Inherits Form

#Region "Var"



    'Jog variables
    Private btnJog() As Button
    ''' <summary>
    ''' btnJog and btnFeed are walked as groups, to clear the highlight on every button except the
    ''' one clicked and to save the jog increments.
    ''' </summary>
    Private btnFeed() As Button

    'Draw ToolPath
    Private wXY As Integer
    ''' <summary>
    ''' Pixel height of the XY preview; with wXY it sets the size of bmXY. Machine Y = 0 is drawn at
    ''' row decY + hXY - dec, so larger Y values are drawn higher up the picture.
    ''' </summary>
    Private hXY As Integer
    ''' <summary>
    ''' decX and decY are pixel offsets added, together with dec, to every X and Y screen coordinate
    ''' in DrawToolPathXY.
    ''' </summary>
    Private decX As Integer
    Private decY As Integer
    ''' <summary>
    ''' A new bitmap is built on every DrawToolPathXY call and is then passed to ptbXY through
    ''' SetImage.
    ''' </summary>
    Private bmXY As Bitmap

    'Form GUI

#End Region

#Region "Jog"

    ''' <summary>
    ''' Btn.Tag holds the axis word with its sign, and the increment is added after it. Example:
    ''' with tag "X-", JogIncrement 5 and FeedRate 1000 this sends "G91 G1 X-5 F1000". With G93 it
    ''' sends "G91 G1 X-5 G93 F200", and inverse time 1/200 min matches 5/1000 min, so the move
    ''' takes the same time.
    ''' </summary>
    Private Sub btnJog_MouseDown(sender As Object, e As EventArgs) Handles btnJogXPos.MouseDown, btnJogXNeg.MouseDown, btnYPos.MouseDown, btnYNeg.MouseDown, btnZPos.MouseDown, btnZNeg.MouseDown, btnAPos.MouseDown, btnANeg.MouseDown, btnXAPos.MouseDown, btnXAneg.MouseDown, btnYZPos.MouseDown, btnYZneg.MouseDown
        'Jog elements: X+, X-, Y+, Y- etc
        Dim Btn As Button = DirectCast(sender, Button)
        Dim Cmd As String = ""
        Dim SIncr As String
        ' In joystick mode the large increment lets grbl keep moving until MouseUp sends the jog
        ' cancel byte.
        If ckbJoystick.Checked Then
            SIncr = 10000
        Else
            SIncr = JogIncrement.ToString
        End If
        ' A tag longer than two characters holds two axis words split by ';', and both get the
        ' same increment. If the split does not give exactly two parts, Cmd stays empty and only
        ' the prefix is sent.
        If Btn.Tag.Length > 2 Then 'To Allow combined move like "G01X10Y10"
            'get axes char for split
            Dim axis() As String = Btn.Tag.Split({";"c})
            If axis.Length = 2 Then
                Cmd = axis(0) & SIncr & " " & axis(1) & SIncr
            End If
        Else
            Cmd = Btn.Tag + SIncr
        End If
        If ckbJoystick.Checked Then
            ' CmdFeedBack stays False for the whole $J jog and is set back to True in
            ' btnJog_MouseUp.
            CmdFeedBack = False
            Cmd = "$J=G91 " & Cmd & " F" & FeedRate 'jog mode is always G91
        Else
            ' Inverse-time feed is used only when both values are positive, so the division never
            ' has a zero divisor.
            If ckbJogUseG93.Checked And FeedRate > 0 And JogIncrement > 0 Then
                Cmd = "G91 G1 " & Cmd & " G93 F" & Math.Round(FeedRate / JogIncrement, 4)
            Else
                Cmd = "G91 G1 " & Cmd & " F" & FeedRate
            End If
        End If
        grbl.AddLine(Cmd, True)
        ' After a G93 move, G94 is queued so that later F words mean units per minute again.
        ' CmdFeedBack is off only while that line is queued.
        If ckbJoystick.Checked = False And ckbJogUseG93.Checked = True Then
            CmdFeedBack = False
            grbl.AddLine("G94", True)
            CmdFeedBack = True
        End If
    End Sub

    Private Sub btnJog_MouseUp(sender As Object, e As EventArgs) Handles btnJogXPos.MouseUp, btnJogXNeg.MouseUp, btnYPos.MouseUp, btnYNeg.MouseUp, btnZPos.MouseUp, btnZNeg.MouseUp, btnAPos.MouseUp, btnANeg.MouseUp, btnXAPos.MouseUp, btnXAneg.MouseUp, btnYZPos.MouseUp, btnYZneg.MouseUp
        If Not ckbJoystick.Checked Then
            Exit Sub
        End If
        ' 0x85 is grbl's real-time jog cancel; it stops the $J motion started on MouseDown.
        grbl.SendImmediateHEX(&H85)
        CmdFeedBack = True
    End Sub

    ''' <summary>
    ''' A right click edits the clicked button's increment, and a left click makes that button the
    ''' active increment.
    ''' </summary>
    Private Sub btnJogInc_MouseDown(sender As Object, e As MouseEventArgs) Handles btnJog1.MouseDown, btnJog2.MouseDown, btnJog3.MouseDown, btnJog4.MouseDown, btnJog5.MouseDown
        'Jog Increment
        Dim dist As Single
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim s As String = InputBox(txt_NewDisplacement(LangIndex), "", sender.Text)
            ' An empty answer from the InputBox, as when it is cancelled, leaves everything
            ' unchanged.
            If s = "" Then
                Exit Sub
            End If
            If Single.TryParse(s, dist) = False Then
                MsgBox(txt_NumberError(LangIndex), MsgBoxStyle.Exclamation)
            Else
                ' The absolute value is stored, so an entry of -2 becomes 2; jog direction comes
                ' only from the jog button's tag.
                sender.Text = Math.Abs(dist).ToString
                ' Only the highlighted button changes JogIncrement at once; editing any other
                ' button only changes its stored text.
                If CType(sender.BackColor, Color) = ColorActivated Then
                    JogIncrement = Math.Abs(dist)
                End If
                ' Every button's text is copied to init.jog and saved. The CType conversion
                ' assumes each text is numeric.
                For i = 0 To btnJog.Length - 1
                    init.jog(i) = CType(btnJog(i).Text, Single)
                Next
                init.Save()
            End If
        Else
            ' Highlights only the clicked button and takes JogIncrement from its text.
            For i = 0 To btnJog.Length - 1
                If sender.Name <> btnJog(i).Name Then
                    btnJog(i).BackColor = ColorDefault
                Else
                    sender.BackColor = ColorActivated
                End If
            Next
            JogIncrement = sender.Text
        End If
    End Sub

    ''' <summary>
    ''' Btn.Tag holds the full command for each zero or home button. KeepTrace is saved first so it
    ''' can be restored after the 0.5 s wait.
    ''' </summary>
    Private Sub btnControl_Click(sender As Object, e As EventArgs) Handles btnZeroX.Click, btnZeroY.Click, btnZeroZ.Click, btnZeroA.Click, btnZeroWork.Click, btnHomeWork.Click, btnHomeMachine.Click
        Dim Btn As Button = DirectCast(sender, Button)
        Dim Cmd As String = ""
        Dim KeepTrace As Boolean
        KeepTrace = ckbKeepTrace.Checked
        ' Homing to work zero without fast homing changes G0 to G1, so the move runs at FeedRate
        ' instead of rapid speed.
        If Not ckbFastHoming.Checked And sender.name = "btnHomeWork" Then
            If ckbJogUseG93.Checked Then
                'jog mode
                Dim d As Double
                ' With three axes the time is based on the longer of the XY and AZ distances;
                ' otherwise on the XYZ length. Example: Xw = 3, Yw = 4, Z and A at 0 gives d = 5,
                ' and FeedRate 1000 gives G93 F200.
                If grbl.nbAxis = 3 Then
                    d = Math.Max(((Xw ^ 2) + (Yw ^ 2)) ^ 0.5, ((Aw ^ 2) + (Zw ^ 2)) ^ 0.5)
                Else
                    d = ((Xw ^ 2) + (Yw ^ 2) + (Zw ^ 2)) ^ 0.5
                End If
                If FeedRate > 0 And d > 0 Then
                    Cmd = Replace(Btn.Tag, "G0", "G1") & " G93 F" & Math.Round(FeedRate / d, 4)
                Else
                    Cmd = Replace(Btn.Tag, "G0", "G1") & " F" & FeedRate
                End If
            Else
                Cmd = Replace(Btn.Tag, "G0", "G1") & " F" & FeedRate
            End If
        Else
            ' Every other button, and fast homing, sends the tag unchanged, with trace drawing
            ' turned off during the move.
            Cmd = Btn.Tag
            ckbKeepTrace.Checked = False
        End If
        grbl.AddLine(Cmd, True)
        ' G94 is queued whenever the checkbox is ticked, even if this command did not use G93.
        If ckbJogUseG93.Checked Then
            CmdFeedBack = False
            grbl.AddLine("G94", True)
            CmdFeedBack = True
        End If
        Wait(0.5)
        ckbKeepTrace.Checked = KeepTrace
    End Sub

    Private Sub ckbJogUseG93_CheckedChanged(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Queues G93 or G94 to match the checkbox, so the controller's feed mode follows the UI.
    ''' </summary>
    Private Sub setFeedRateMode()
        If ckbJogUseG93.Checked Then 'jog mode
            'UI
            grbl.AddLine("G93", True)
        Else 'prog mode
            'UI
            grbl.AddLine("G94", True)
        End If
    End Sub

    ''' <summary>
    ''' Only clears the checkbox; no G94 is sent from here.
    ''' </summary>
    Private Sub resetFeedRateMode()
        ckbJogUseG93.Checked = False 'set prog mode
    End Sub
#End Region

#Region "GCode"

    ''' <summary>
    ''' Loading is refused while a file is being sent, or when no machine is selected in cbbMachine.
    ''' The order load, extract, draw matters because drawing reads the path that ExtractToolPath
    ''' builds.
    ''' </summary>
    Private Sub btnLoadFile_Click(sender As Object, e As EventArgs) Handles btnFileOpen.Click
        'Open gcode file
        If grbl.FileRunning Then
            SetAlertMsg(txt_InWork(LangIndex))
        Else
            If cbbMachine.Text = "" Then
                MsgBox(txt_NoCNCconfiguration(LangIndex), MsgBoxStyle.Exclamation)
            Else
                Dim fd As OpenFileDialog = New OpenFileDialog()
                fd.Filter = "GCode Files|*.gcode;*.gc;*.nc;*.ncc;*.txt;"
                ' The first time, the dialog opens the Toolpath folder under the startup path;
                ' after that it opens the folder of the last loaded file.
                If init.GCodeFolder = "" Then init.GCodeFolder = Application.StartupPath & "\Toolpath"
                fd.InitialDirectory = init.GCodeFolder
                fd.RestoreDirectory = True
                If fd.ShowDialog() = DialogResult.OK Then
                    FileName = fd.FileName
                    grbl.LoadFile(FileName)
                    gcode.ExtractToolPath()
                    DrawToolPathXY()
                    DrawToolPathAZ()
                    init.GCodeFolder = System.IO.Path.GetDirectoryName(FileName)
                    lblFileName.Text = System.IO.Path.GetFileName(fd.FileName)
                End If
            End If
        End If
    End Sub

    Private Sub btnFileEdit_Click(sender As Object, e As EventArgs) Handles btnFileEdit.Click
        If Not grbl.FileRunning Then
            OpenForm("FormFileEdit")
        Else
            SetAlertMsg(txt_InWork(LangIndex))
        End If
    End Sub

    ''' <summary>
    ''' A soft reset (Ctrl-X, Chr(24)) clears the controller first, and the 0.3 s wait gives it time
    ''' to restart before streaming begins.
    ''' </summary>
    Private Sub btnFileSend_Click(sender As Object, e As EventArgs) Handles btnFileSend.Click
        If grbl.IsOpen Then
            If Not grbl.FileRunning Then
                grbl.SendImmediate(Chr(24))
                Wait(0.3)
                AddText(txbInfo, "Start sending to grbl, " & DateTime.Now.ToString("HH:mm:ss") & vbCrLf)
                grbl.BeginFileSend()
            Else
                SetAlertMsg(txt_InWork(LangIndex))
            End If
        Else
            SetAlertMsg(txt_PortNotOpen(LangIndex))
        End If
    End Sub

#End Region

#Region "Manual Data Input"

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        grbl.AddLine(txbSend.Text, True)
        txbSend.Text = ""
    End Sub

    ''' <summary>
    ''' SuppressKeyPress stops the Enter key from reaching the text box, so the line is queued
    ''' without a newline or beep.
    ''' </summary>
    Private Sub txbSend_KeyDown(sender As Object, e As KeyEventArgs) Handles txbSend.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            grbl.AddLine(txbSend.Text, True)
            txbSend.Text = ""
        End If
    End Sub

#End Region

#Region "Misc"

    Private Sub ckbVerbose_CheckedChanged(sender As Object, e As EventArgs) Handles ckbVerbose.CheckedChanged
        grbl.Verbose = ckbVerbose.Checked
    End Sub

    Private Sub ButtonFeedStop_Click(sender As Object, e As EventArgs) Handles btnFeedStop.Click
        'Reset grbl.
        'Immediately halts the machine and any other actives tasks by disabling g-code parser and feed hold (and M7 coolant). Then goes into an ALARM state,
        'which locks out all g-code and $ commands. Position is retained and accurate, but can be cleared with $H or if power was lost.
        If ckb_MotorsStop.Checked Then
            grbl.SendImmediate("!") ' Enter hold mode
            Wait(0.3)
            grbl.SendImmediateHEX(24) 'Exit soft limit error
            SetButtonFeedHold(False)
        Else
            grbl.SendImmediate(Chr(24))
        End If
        ' Cancelling the file stream also stops any queued lines from being sent after the reset.
        If grbl.FileRunning Then grbl.FileSendCancel() 'stop sending gcode file
    End Sub

    Private Sub ButtonReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' $X unlocks grbl's alarm state, and the stop button's color is set back to the default.
        grbl.AddLine("$X", True)
        SetButtonFeedStop(False)
    End Sub

    Private Sub ButtonFeedHold_Click(sender As Object, e As EventArgs) Handles btnFeedHold.Click
        ' The button's color holds the hold state: the default color means running, so "!" pauses;
        ' any other color sends "~" to resume and resets the color.
        If btnFeedHold.BackColor = ColorDefault Then
            ' Hold, pause movement
            grbl.SendImmediate("!")
            Wait(0.3)
        Else
            ' Resume from Hold
            grbl.SendImmediate("~")
            SetButtonFeedHold(False)
            Wait(0.3)
        End If
    End Sub

    Private Sub SetButtonFeedStop(IsLocked As Boolean)
        If IsLocked Then
            btnFeedStop.BackColor = ColorActivated
        Else
            btnFeedStop.BackColor = ColorDefault
        End If
    End Sub

    Private Sub SetButtonFeedHold(IsPaused As Boolean)
        If IsPaused Then
            btnFeedHold.BackColor = ColorActivated
        Else
            btnFeedHold.BackColor = ColorDefault
        End If
    End Sub

#End Region

#Region "Feed Rate"

    Private Sub Spindle_Click(sender As Object, e As EventArgs) Handles btnSpindle.Click
        'Spindle activate/desactivate
        If Not grbl.IsOpen Then
            SetAlertMsg(txt_PortNotOpen(LangIndex))
        Else
            ' The button text holds the on/off state: while it reads the ON text, pressing it
            ' starts the spindle. spinCMD gives M3 or M4, and Val gives 0 for non-numeric speed
            ' text.
            If sender.text = txt_SetON(LangIndex) Then
                grbl.AddLine(spinCMD & " S" & Val(txbSpindle.Text), True)
                sender.text = txt_SetOFF(LangIndex)
                sender.BackColor = ColorActivated
            Else
                grbl.AddLine("M5", True)
                sender.text = txt_SetON(LangIndex)
                sender.BackColor = ColorDefault
            End If
        End If
    End Sub

    Private Sub btnFeedRateRatio_Click(sender As Object, e As EventArgs) Handles btnFeedRatio1.Click, btnFeedRatio2.Click, btnFeedRatio3.Click, btnFeedRatio4.Click
        'Feed rate ratio 100%, 50%, 25%, 10%
        For i = 0 To btnFeed.Length - 1
            btnFeed(i).BackColor = ColorDefault
        Next
        sender.BackColor = ColorActivated
        ' Tag holds the ratio, for example 0.5, so feed-box text 1000 gives FeedRate 500. The new
        ' value is stored even when the port is closed, and later jogs use it.
        FeedRateRatio = Val(sender.Tag)
        FeedRate = Val(txbFeedRate.Text) * FeedRateRatio
        If Not grbl.IsOpen Then
            Exit Sub
        End If
        grbl.AddLine("F" & FeedRate, True)
    End Sub

    Private Sub txbFeedRate_TextChanged(sender As Object, e As EventArgs) Handles txbFeedRate.TextChanged
        'Feed Rate
        FeedRate = Val(txbFeedRate.Text) * FeedRateRatio
        If Not grbl.IsOpen Then Exit Sub
        grbl.AddLine("F" & FeedRate, True)
    End Sub

    Private Sub txbSpindle_TextChanged(sender As Object, e As EventArgs) Handles txbSpindle.TextChanged
        'Spindle speed
        If grbl.IsOpen And btnSpindle.Text = txt_SetOFF(LangIndex) Then
            grbl.AddLine("S" & Val(txbSpindle.Text), True)
        End If
    End Sub

    ''' <summary>
    ''' The choice takes effect the next time the spindle is switched on.
    ''' </summary>
    Private Sub ckbM4_CheckedChanged(sender As Object, e As EventArgs) Handles ckbM4.CheckedChanged
        If sender.checked Then
            spinCMD = "M4"
        Else
            spinCMD = "M3"
        End If
    End Sub

#End Region

#Region "Override"

    Private Sub btnOVRFeedPlus_Click(sender As Object, e As EventArgs) Handles btnOVRFeedPlus.Click
        'Feed Override +
        If grbl.IsOpen Then
            ' 0x91 raises grbl's feed override by 10%. OVRFeedRate is a local count of the change,
            ' limited to +100 and -50 and never read back from the controller. The format shows
            ' "+10", "-20" or "0".
            grbl.SendImmediateHEX(&H91)
            OVRFeedRate = OVRFeedRate + 10
            If OVRFeedRate > 100 Then OVRFeedRate = 100
            lblOVRFeedRate.Text = String.Format("{0:+0;-0;0}", OVRFeedRate) & "%"
        End If
    End Sub

    Private Sub btnOVRFeedMinus_Click(sender As Object, e As EventArgs) Handles btnOVRFeedMinus.Click
        'Feed override -
        If grbl.IsOpen Then
            grbl.SendImmediateHEX(&H92)
            OVRFeedRate = OVRFeedRate - 10
            If OVRFeedRate < -50 Then OVRFeedRate = -50
            lblOVRFeedRate.Text = String.Format("{0:+0;-0;0}", OVRFeedRate) & "%"
        End If
    End Sub

    Private Sub btnOVRFeedReset_Click(sender As Object, e As EventArgs) Handles btnOVRFeedReset.Click
        If grbl.IsOpen Then
            ' 0x90 sets the feed override back to 100%, so the local offset returns to 0.
            grbl.SendImmediateHEX(&H90)
            OVRFeedRate = 0
            lblOVRFeedRate.Text = OVRFeedRate & "%"
        End If
    End Sub

    Private Sub btnOVRSpindlePlus_Click(sender As Object, e As EventArgs) Handles btnOVRSpindlePlus.Click
        'spindle override +
        If grbl.IsOpen Then
            ' 0x9A, 0x9B and 0x99 are the spindle override increase, decrease and reset bytes,
            ' kept in step with OVRSpindleRate in the same way as the feed override.
            grbl.SendImmediateHEX(&H9A)
            OVRSpindleRate = OVRSpindleRate + 10
            If OVRSpindleRate > 100 Then OVRSpindleRate = 100
            lblOVRSpinRate.Text = String.Format("{0:+0;-0;0}", OVRSpindleRate) & "%"
        End If
    End Sub

    Private Sub btnOVRSpindleMinus_Click(sender As Object, e As EventArgs) Handles btnOVRSpindleMinus.Click
        'spindle override -
        If grbl.IsOpen Then
            grbl.SendImmediateHEX(&H9B)
            OVRSpindleRate = OVRSpindleRate - 10
            If OVRSpindleRate < -50 Then OVRSpindleRate = -50
            lblOVRSpinRate.Text = String.Format("{0:+0;-0;0}", OVRSpindleRate) & "%"
        End If
    End Sub

    Private Sub btnOVRSpindleReset_Click(sender As Object, e As EventArgs) Handles btnOVRSpindleReset.Click
        If grbl.IsOpen Then
            grbl.SendImmediateHEX(&H99)
            OVRSpindleRate = 0
            lblOVRSpinRate.Text = OVRSpindleRate & "%"
        End If
    End Sub

#End Region

#Region "Draw ToolPath"

    ''' <summary>
    ''' A machine point (x, y) is drawn at screen X = decX + dec + (x + Xm - Xw)·sF and Y = decY +
    ''' hXY - dec - (y + Ym - Yw)·sF. Example: with dec, decX, decY and the offsets at 0, hXY 400,
    ''' sF 2 and point (10, 20), it lands at pixel (20, 360).
    ''' </summary>
    Public Sub DrawToolPathXY()
        Try
            bmXY = New Bitmap(wXY, hXY, PixelFormat.Format32bppPArgb)
            Using g As Graphics = Graphics.FromImage(bmXY)
                ' The working area is grbl.Xmax by grbl.Ymax scaled by sF, with its bottom-left
                ' corner on the drawing origin.
                Dim rect As Rectangle = New Rectangle(decX + dec, CInt((decY + hXY - dec) - (grbl.Ymax * sF)), CInt(grbl.Xmax * sF), CInt(grbl.Ymax * sF))
                g.FillRectangle(bru1, rect)
                'grid
                For i = 1 To 3
                    Select Case i
                        Case 1 'small grid
                            grid = grid1
                            pen = New Pen(pen1.Color, pen1.Width)
                        Case 2
                            grid = grid2
                            pen = New Pen(pen2.Color, pen2.Width)
                        Case 3 'large grid
                            grid = grid3
                            pen = New Pen(pen3.Color, pen3.Width)
                    End Select
                    'horizontal lines
                    For c = 0 To CInt(Round((decY + hXY) / (grid * sF)))
                        g.DrawLine(pen, New Point(decX + dec, CInt((decY + hXY - dec) - c * grid * sF)), New Point(wXY + dec, CInt((decY + hXY - dec) - (c * grid) * sF)))
                    Next
                    'vertical lines
                    For c = 0 To CInt(Round((-decX + wXY) / (grid * sF)))
                        g.DrawLine(pen, New Point(CInt(decX + dec + c * grid * sF), decY + hXY - dec), New Point(CInt(decX + dec + c * grid * sF), -dec))
                    Next
                    pen.Dispose()
                Next
                'Working area
                g.DrawRectangle(pen4, New Rectangle(decX + dec, CInt((decY + hXY - dec) - (grbl.Ymax * sF)), CInt(grbl.Xmax * sF), CInt(grbl.Ymax * sF)))
                'Machine origin
                g.DrawLine(New Pen(Color.Red, 2), New Point(CInt(decX + dec + (Xm - Xw) * sF), CInt(decY + hXY - dec - (Ym - Yw) * sF)), New Point(CInt(decX + dec + (Xm - Xw + 20) * sF), CInt(decY + hXY - dec - (Ym - Yw) * sF)))
                ' Together with the line above, draws a red L whose arms run 20 units along +X and
                ' +Y from the machine origin offset (Xm - Xw, Ym - Yw).
                g.DrawLine(New Pen(Color.Red, 2), New Point(CInt(decX + dec + (Xm - Xw) * sF), CInt(decY + hXY - dec - (Ym - Yw) * sF)), New Point(CInt(decX + dec + (Xm - Xw) * sF), CInt(decY + hXY - dec - (Ym - Yw + 20) * sF)))
                If Not IsNothing(gcode.gcodeDraw) Then
                    Dim pt0, pt1, pt2 As PointF
                    ' Each segment runs from the previous entry to the current one, so the loop
                    ' starts at index 1. G0 uses pen6; G1 and G91 use pen5 and add a blue dot at
                    ' the end point. Arcs are drawn only when there are fewer than three axes.
                    For i = 1 To gcode.gcodeDraw.Length - 1
                        pt0 = New PointF(CSng(decX + dec + (gcode.gcodeDraw(i - 1).X + Xm - Xw) * sF), CSng(decY + hXY - dec - (gcode.gcodeDraw(i - 1).Y + (Ym - Yw)) * sF))
                        pt1 = New PointF(CSng(decX + dec + (gcode.gcodeDraw(i).X + Xm - Xw) * sF), CSng(decY + hXY - dec - (gcode.gcodeDraw(i).Y + (Ym - Yw)) * sF))
                        If gcode.gcodeDraw(i).G = 0 Then
                            g.DrawLine(pen6, pt0, pt1)
                        ElseIf gcode.gcodeDraw(i).G = 1 Or gcode.gcodeDraw(i).G = 91 Then
                            g.DrawLine(pen5, pt0, pt1)
                            DrawPoint(g, Brushes.Blue, pt1, 2)
                        ElseIf (gcode.gcodeDraw(i).G = 2 Or gcode.gcodeDraw(i).G = 3) And grbl.nbAxis < 3 Then
                            pt2 = New PointF(CSng(pt0.X + gcode.gcodeDraw(i).I * sF), CSng(pt0.Y + gcode.gcodeDraw(i).J * sF))
                            Dim r As Single
                            r = CSng((((pt2.X - pt0.X) ^ 2 + (pt2.Y - pt0.Y) ^ 2)) ^ 0.5)
                            ' When start and end coincide, the arc is a full circle. It is drawn
                            ' as two halves through the point opposite the start, 2*(I,J) away
                            ' with Y flipped as for every point.
                            If pt0 <> pt1 Then
                                ' The last argument is True only for G3.
                                DrawArcBetweenTwoPoints(g, pen5, pt0, pt1, r, gcode.gcodeDraw(i).G = 3)
                            Else 'center small arc
                                Dim pt3 As PointF
                                pt3 = New PointF(CSng(pt0.X + 2 * gcode.gcodeDraw(i).I * sF), CSng(pt0.Y - 2 * gcode.gcodeDraw(i).J * sF))
                                DrawArcBetweenTwoPoints(g, pen5, pt0, pt3, r, False)
                                DrawArcBetweenTwoPoints(g, pen5, pt3, pt0, r, False)
                            End If
                        End If
                    Next
                End If

            End Using
            ' SetImage runs only when drawing completes; any exception skips it, and ptbXY keeps
            ' its previous image.
            SetImage(ptbXY, bmXY)
        Catch
        End Try
    End Sub

#End Region

End Class
