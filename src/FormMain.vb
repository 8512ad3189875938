' Main window of a Grbl CNC front end: it builds the UI, restores saved settings from init, and
' keeps the XY and AZ plots sized to their picture boxes. Load fills the language, machine and MCU
' lists with SkipChange raised, then sizes the plots, calls ConfigureUI for the chosen machine
' type, and restores the jog and feed selections. The only record of which jog or feed button is
' active is its ColorActivated back colour, and FormClosing reads those colours back into init
' before saving. The machine type sets the axis count, which axis buttons show, and the G-code
' held in the zero and home button tags.
Imports System.Drawing.Drawing2D


Partial Public Class FormMain
    Inherits Form

    Private WithEvents ptbAZ As PictureBox
    Private WithEvents ptbXY As PictureBox
    Public WithEvents grbl As New GrblInterface
    Private WithEvents DemoTimer As Timer

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        SetLanguage()
        rs.FindAllControls(Me)

        ' If returns 64 or 32 depending on IsProcess64, so the title ends in " (64bit)" or "
        ' (32bit)".
        Me.Text = Me.Text & " (" & If(MyExtensions.IsProcess64(Process.GetCurrentProcess), 64, 32).ToString & "bit)"

    End Sub

    ''' <summary>
    ''' SkipChange is raised while Load fills the combo boxes. Setting cbbLanguage.SelectedIndex
    ''' there would otherwise run its handler, which saves the setting and restarts the application.
    ''' </summary>
    Public SkipChange As Boolean = False, SetAlertBuzy As Boolean = False
    Public SetStatusBuzy As Boolean = False, FeedBackBuzy As Boolean = False
    Public FileName As String = ""
    Public JogIncrement As Single = 10
    ''' <summary>
    ''' FeedRate is Val(txbFeedRate.Text) times the active feed button's Tag. For example, text "4"
    ''' and a Tag of "10" give 40. If no feed button matches init.feedButton, these stay at 1 and 4.
    ''' </summary>
    Public FeedRateRatio As Integer = 1
    Public FeedRate As Single = 4
    Public OVRFeedRate As Integer = 0
    Public OVRSpindleRate As Integer = 0
    Public mAvgXY As New MyExtensions.MovingAverage(3)
    Public mAvgAZ As New MyExtensions.MovingAverage(3)
    Public spinCMD As String = "M3"
    Public toolRadius As Integer = 2
    Public dec As Integer = 3
    Public sF As Single = 1
    Public grid As Integer = 1
    Public grid1 As Integer = 1
    Public grid2 As Integer = 10
    Public grid3 As Integer = 50
    Public pen As New Pen(Color.White, 1)
    Public pen1 As New Pen(Color.LightGray, 1)
    Public pen2 As New Pen(Color.LimeGreen, 1)
    Public pen3 As New Pen(Color.Green, 1)
    Public pen4 As New Pen(Color.Blue, 2)
    Public pen5 As New Pen(Color.Blue, 2)
    Public pen6 As New Pen(Color.DimGray, 1)
    Public pen7 As New Pen(Color.Red, 2)
    Public bru1 As New SolidBrush(Color.White)
    Public CmdFeedBack As Boolean = True, kpToggle As Boolean = False
    Public ColorDefault As Color = Color.WhiteSmoke
    Public ColorActivated As Color = Color.Coral
    Private LimitsExceeded As Boolean = False

    Dim rs As New MyExtensions.FormResizer()
    Dim tt As New ToolTip
    '
    ' FormMain
    '
    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Each loop selects the entry equal to the stored init value. If nothing matches,
        ' SelectedIndex stays -1, which FormMain_Shown reports and ConfigureUI's Select Case
        ' ignores.
        SkipChange = True
        For i As Integer = 0 To Language.LangsTxt.Length - 1
            cbbLanguage.Items.Add(Language.LangsTxt(i))
            If init.Language = Language.Langs(i) Then cbbLanguage.SelectedIndex = i
        Next
        For i As Integer = 0 To CNCconfig.Length - 1
            cbbMachine.Items.Add(CNCconfig(i))
            If init.CNCconfig = CNCconfig(i) Then cbbMachine.SelectedIndex = i
        Next
        For i As Integer = 0 To MCUconfig.Length - 1
            cbbMCU.Items.Add(MCUconfig(i))
            If init.MCUconfig = MCUconfig(i) Then cbbMCU.SelectedIndex = i
        Next
        SkipChange = False

        ' Assigning a new instance to a WithEvents field moves the Handles-bound event handlers to
        ' that instance.
        grbl = New GrblInterface

        RefreshPorts()

        ' The plot sizes must be captured before ZoomToMachineArea and before they are copied into
        ' the grbl axis maxima below. SizeChanged refreshes the same four values.
        wXY = ptbXY.ClientSize.Width
        hXY = ptbXY.ClientSize.Height
        wAZ = ptbAZ.ClientSize.Width
        hAZ = ptbAZ.ClientSize.Height
        ZoomToMachineArea()
        ' X and Y maxima come from the XY box. Z comes from the AZ box height and A from its
        ' width.
        grbl.Xmax = wXY
        grbl.Ymax = hXY
        grbl.Zmax = hAZ
        grbl.Amax = wAZ
        pen4.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
        DrawToolPathXY()
        DrawToolPathAZ()
        ConfigureUI()
        ' These arrays must exist before the loops below. FormClosing also walks them to find the
        ' highlighted button.
        btnJog = {btnJog1, btnJog2, btnJog3, btnJog4, btnJog5}
        btnFeed = {btnFeedRatio1, btnFeedRatio2, btnFeedRatio3, btnFeedRatio4}
        ' Empty stored values fall back to defaults. jogButton and feedButton "2" select the third
        ' button, because the index is zero-based.
        If init.jogButton = "" Then init.jogButton = "2"
        If init.feedButton = "" Then init.feedButton = "2"
        If init.feedRate = "" Then init.feedRate = "4"
        If init.spindleRate = "" Then init.spindleRate = "500"
        ' A positive stored jog value replaces that button's caption. The caption of the button
        ' whose index equals jogButton, compared after implicit string-to-number conversion,
        ' becomes JogIncrement. If no index matches, JogIncrement keeps its default of 10 and no
        ' button is highlighted.
        For i As Integer = 0 To btnJog.Length - 1
            If init.jog(i) > 0 Then btnJog(i).Text = init.jog(i).ToString
            If i = init.jogButton Then
                JogIncrement = btnJog(i).Text
                btnJog(i).BackColor = ColorActivated
            Else : btnJog(i).BackColor = ColorDefault
            End If
        Next

        txbFeedRate.Text = init.feedRate
        For i As Integer = 0 To btnFeed.Length - 1
            If i = init.feedButton Then
                FeedRateRatio = Val(btnFeed(i).Tag)
                FeedRate = Val(txbFeedRate.Text) * FeedRateRatio
                btnFeed(i).BackColor = ColorActivated
            Else : btnFeed(i).BackColor = ColorDefault
            End If
        Next
        txbSpindle.Text = init.spindleRate

        ckbKeepTrace.Checked = init.keepTrace
        ckbJoystick.Checked = init.joystick
        ckbJogUseG93.Checked = init.jogUseG93
        ckbUseSoftLimits.Checked = init.softLimits

        ' This timer runs only when ApplicationIU is False, with an interval of 120000 ms, which
        ' is two minutes.
        If Not ApplicationIU Then
            DemoTimer = New Timer
            DemoTimer.Interval = 120000
            DemoTimer.Start()
        End If
    End Sub

    Private Sub FormMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If init.ShowDisclaimer Then OpenForm("FormCredits")
        ' Calling the tick handler directly runs its action once at startup, instead of waiting
        ' for the first two-minute interval.
        If Not ApplicationIU Then DemoTimer_Tick()
        If cbbMachine.SelectedIndex < 0 Or cbbMCU.SelectedIndex < 0 Then
            MsgBox(txt_NoCNCconfiguration(LangIndex))
        End If
    End Sub

    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not ApplicationIU Then DemoTimer.Stop()
        ' The UI state is written back to init before Save. The active feed and jog buttons are
        ' found only by comparing BackColor with ColorActivated, so any code that changes the
        ' selection must keep the colour in step.
        init.keepTrace = ckbKeepTrace.Checked
        init.joystick = ckbJoystick.Checked
        init.jogUseG93 = ckbJogUseG93.Checked
        init.softLimits = ckbUseSoftLimits.Checked
        init.feedRate = txbFeedRate.Text
        init.spindleRate = txbSpindle.Text
        For i As Integer = 0 To btnFeed.Length - 1
            If btnFeed(i).BackColor = ColorActivated Then init.feedButton = i
        Next
        For i As Integer = 0 To btnJog.Length - 1
            If btnJog(i).BackColor = ColorActivated Then init.jogButton = i
        Next
        init.Save()
        If grbl.IsOpen Then
            ' 24 is 0x18, the Grbl real-time soft-reset character. The 0.3 s wait gives the
            ' controller time before ResetOffset runs and the port is closed.
            grbl.SendImmediateHEX(24)
            Wait(0.3)
            ResetOffset()
            grbl.Close()
        End If

    End Sub

    Private Sub FormMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        rs.ResizeAllControls(Me, Me.Width, Me.Height)

    End Sub

    ''' <summary>
    ''' After a resize, the plot dimensions are recaptured and the current zoom mode is reapplied.
    ''' btnZoom.Tag "Zoom" means machine-area view; any other tag means the tool-path view.
    ''' </summary>
    Private Sub FormMain_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        wXY = ptbXY.ClientSize.Width
        hXY = ptbXY.ClientSize.Height
        wAZ = ptbAZ.ClientSize.Width
        hAZ = ptbAZ.ClientSize.Height

        If btnZoom.Tag = "Zoom" Then
            ZoomToMachineArea()
        Else : ZoomToToolPath()
        End If

    End Sub

    Private Sub ConfigureUI()
        btnClear.Enabled = ApplicationIU

        ' Index 0 is laser, 1 is mill and 2 is hot wire. Any other index, including -1, changes no
        ' controls but still rezooms below. This runs after SetLanguage, so its spindle label
        ' texts replace the French ones set there.
        Select Case (cbbMachine.SelectedIndex)
            Case 0 ' Laser cutter
                grbl.nbAxis = 2
                btnANeg.Visible = False
                btnAPos.Visible = False
                btnXAneg.Visible = False
                btnXAPos.Visible = False
                btnYZneg.Visible = False
                btnYZPos.Visible = False
                btnZeroA.Enabled = False
                lblDual.Visible = False
                lblSpindle.Text = txt_LaserPower(LangIndex)
                lblOVRSpindle.Text = txt_LaserPower(LangIndex)
                lblAZ.Text = "Z"
                lblAxisA.Text = "X"
                ' G10 L20 P0 sets the current coordinate system so that the present position reads
                ' as the listed values. The home tag makes an absolute rapid move to zero. Both
                ' tags carry an A word only for hot wire.
                btnZeroWork.Tag = "G10L20 P0 X0 Y0 Z0"
                btnHomeWork.Tag = "G90 G0 X0 Y0 Z0"
                ' Laser mode pre-checks ckbM4. The other two machine types clear it.
                ckbM4.Checked = True
            Case 1 ' Mill
                grbl.nbAxis = 2
                btnANeg.Visible = False
                btnAPos.Visible = False
                btnXAneg.Visible = False
                btnXAPos.Visible = False
                btnYZneg.Visible = False
                btnYZPos.Visible = False
                btnZeroA.Enabled = False
                lblDual.Visible = False
                lblSpindle.Text = txt_SpindleRpm(LangIndex)
                lblOVRSpindle.Text = txt_SpindleRpm(LangIndex)
                lblAZ.Text = "Z"
                lblAxisA.Text = "X"
                btnZeroWork.Tag = "G10L20 P0 X0 Y0 Z0"
                btnHomeWork.Tag = "G90 G0 X0 Y0 Z0"
                ckbM4.Checked = False
            Case 2 ' Hot wire
                ' Hot wire is the only type that sets nbAxis to 3 and shows the A and
                ' combined-axis jog buttons.
                grbl.nbAxis = 3
                btnANeg.Visible = True
                btnAPos.Visible = True
                btnXAneg.Visible = True
                btnXAPos.Visible = True
                btnYZneg.Visible = True
                btnYZPos.Visible = True
                btnZeroA.Enabled = True
                lblDual.Visible = True
                lblSpindle.Text = txt_HotWirePower(LangIndex)
                lblOVRSpindle.Text = txt_HotWirePower(LangIndex)
                lblAZ.Text = "A / Z"
                lblAxisA.Text = "A"
                btnZeroWork.Tag = "G10L20 P0 X0 Y0 Z0 A0"
                btnHomeWork.Tag = "G90 G0 X0 Y0 Z0 A0"
                ckbM4.Checked = False
        End Select

        ' Changing the machine type can change the axes shown, so the plots are rezoomed to the
        ' machine area each time.
        ZoomToMachineArea()
    End Sub

    '
    ' UI Control
    '
    Private Sub SetLanguage()
        ' Tooltips are set in every language. Only LangIndex 1 replaces the designer captions with
        ' French text below.
        btnSpindle.Text = txt_SetON(LangIndex)
        tt.SetToolTip(cbbMCU, "8-bit MCU = Arduino, etc., 32-bit MCU : SKR Pico, etc.")
        tt.SetToolTip(btnFlashArduino, "Flash Arduino")
        tt.SetToolTip(btnUserManual, "Manual")
        tt.SetToolTip(btnCredits, "Credits")
        tt.SetToolTip(btnRegister, "Licence")
        tt.SetToolTip(btnFeedStop, "Stop !")
        tt.SetToolTip(btnRecord, txt_Record(LangIndex))
        tt.SetToolTip(btnOpenPort, txt_Connect(LangIndex))
        tt.SetToolTip(btnFeedHold, txt_Pause(LangIndex))
        tt.SetToolTip(btn_PortState, txt_PortState(LangIndex))
        tt.SetToolTip(ckbM4, txt_UseM4(LangIndex))
        tt.SetToolTip(btnZeroX, txt_WorkOrigin(LangIndex) + " X")
        tt.SetToolTip(btnZeroY, txt_WorkOrigin(LangIndex) + " Y")
        tt.SetToolTip(btnZeroA, txt_WorkOrigin(LangIndex) + " A")
        tt.SetToolTip(btnZeroZ, txt_WorkOrigin(LangIndex) + " Z")
        tt.SetToolTip(btnZeroWork, txt_WorkOriginAll(LangIndex))
        tt.SetToolTip(btnHomeWork, txt_HomeWork(LangIndex))
        tt.SetToolTip(ckbFastHoming, txt_HomeFast(LangIndex))
        tt.SetToolTip(btnHomeMachine, txt_HomeMachine(LangIndex))
        tt.SetToolTip(btnOVRFeedReset, txt_ResetValue(LangIndex))
        tt.SetToolTip(btnOVRSpindleReset, txt_ResetValue(LangIndex))
        tt.SetToolTip(ckb_MotorsStop, txt_MotorStopHold(LangIndex))
        tt.SetToolTip(btnReset, txt_BoardReset(LangIndex))
        tt.SetToolTip(btnSetting, txt_BoardSettings(LangIndex))
        tt.SetToolTip(btnBoardInfo, txt_BoardInfos(LangIndex))
        tt.SetToolTip(btnFeedModeInfo, txt_FeedRateInfos(LangIndex))
        tt.SetToolTip(btnZoom, txt_PlotZoom(LangIndex))
        tt.SetToolTip(ckbJogUseG93, txt_JogUseG93(LangIndex))
        tt.SetToolTip(ckbUseSoftLimits, txt_SoftLimits(LangIndex))


        If LangIndex = 1 Then
            Me.Text = "CallaVan - Grbl fraisage 3D & fil chaud 4D"
            btnClear.Text = "Efface"
            ckbUseSoftLimits.Text = "Active limites logicielles"
            ckbKeepTrace.Text = "Traceur outil"
            ckbVerbose.Text = "Affiche les messages"
            ckbFastHoming.Text = "Rapide"
            ckbJoystick.Text = "Joystick virtuel"
            grb_Console.Text = "Console"
            grb_Gcode.Text = "Fichier GCode"
            grb_Jog.Text = "Déplacement manuel"
            grb_GRBL.Text = "Contrôle"
            lblWCO.Text = "Travail"
            lblMCO.Text = "Machine"
            grb_OVR.Text = "Vitesses"
            grb_WorkCoords.Text = "Coordonnées"
            lblFeedRate.Text = "Avance (mm/min)"
            lblFile.Text = "Fichier :"
            lblJog.Text = "Incrément (mm)"
            lblOVRFeed.Text = "Avance (mm/min)"
            lblOVRSpindle.Text = "Broche / Fil chaud"
            lblSpindle.Text = "Broche / Fil chaud"
        End If

    End Sub

    Private Sub cbbLanguage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbbLanguage.SelectedIndexChanged
        ' This returns during Load's population pass and when nothing is selected. Or evaluates
        ' both operands, which is harmless here.
        If cbbLanguage.SelectedItem Is Nothing Or SkipChange Then Exit Sub

        SetLang(cbbLanguage.SelectedIndex)
        init.Language = Langs(LangIndex)
        init.Save()
        MsgBox(txt_Restart(LangIndex), MsgBoxStyle.Exclamation, Nothing)
        ' A language change is applied by saving the choice and restarting the whole application,
        ' not by relabelling the open form.
        Application.Restart()

    End Sub

    Private Sub cbbPorts_Click(sender As Object, e As EventArgs) Handles cbbPorts.Click
        ' Scan available ports when dropdown is open
        If Not grbl.IsOpen Then RefreshPorts()
    End Sub
    '
    ' Port control
    '
    Private Sub SetPortStatusLED(ByVal IsOpen As Boolean)
        ' Red when disconnected, green when connected
        If Not IsOpen Then
            ' While connected, the port and MCU lists are disabled so they cannot change under an
            ' open connection. btnOpenPort's Tag and image always show the opposite action to the
            ' current state.
            btn_PortState.BackColor = Color.Red
            btnOpenPort.Tag = "Connect"
            btnOpenPort.BackgroundImage = My.Resources.Button_Connect
            cbbPorts.Enabled = True
            cbbMCU.Enabled = True
        Else : btn_PortState.BackColor = Color.Green
            btnOpenPort.Tag = "Disconnect"
            btnOpenPort.BackgroundImage = My.Resources.Button_Disconnect
            cbbPorts.Enabled = False
            cbbMCU.Enabled = False
        End If

    End Sub


End Class
