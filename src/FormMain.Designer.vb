Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Requis par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.txbInfo = New System.Windows.Forms.TextBox()
        Me.lblXWork = New System.Windows.Forms.Label()
        Me.lblYWork = New System.Windows.Forms.Label()
        Me.lblZWork = New System.Windows.Forms.Label()
        Me.lblXMachine = New System.Windows.Forms.Label()
        Me.lblYMachine = New System.Windows.Forms.Label()
        Me.lblZMachine = New System.Windows.Forms.Label()
        Me.btnJogXPos = New System.Windows.Forms.Button()
        Me.btnFileOpen = New System.Windows.Forms.Button()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.btnFileSend = New System.Windows.Forms.Button()
        Me.ProgressBarFile = New System.Windows.Forms.ProgressBar()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.txbSend = New System.Windows.Forms.TextBox()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.ckbVerbose = New System.Windows.Forms.CheckBox()
        Me.btnHomeWork = New System.Windows.Forms.Button()
        Me.btnYZneg = New System.Windows.Forms.Button()
        Me.btnYZPos = New System.Windows.Forms.Button()
        Me.btnJog5 = New System.Windows.Forms.Button()
        Me.btnJog4 = New System.Windows.Forms.Button()
        Me.btnJog3 = New System.Windows.Forms.Button()
        Me.btnJog2 = New System.Windows.Forms.Button()
        Me.btnJog1 = New System.Windows.Forms.Button()
        Me.btnHomeMachine = New System.Windows.Forms.Button()
        Me.btnZNeg = New System.Windows.Forms.Button()
        Me.btnZPos = New System.Windows.Forms.Button()
        Me.btnYNeg = New System.Windows.Forms.Button()
        Me.btnYPos = New System.Windows.Forms.Button()
        Me.btnXAneg = New System.Windows.Forms.Button()
        Me.btnXAPos = New System.Windows.Forms.Button()
        Me.btnANeg = New System.Windows.Forms.Button()
        Me.btnAPos = New System.Windows.Forms.Button()
        Me.btnJogXNeg = New System.Windows.Forms.Button()
        Me.lblAZ = New System.Windows.Forms.Label()
        Me.lblXY = New System.Windows.Forms.Label()
        Me.lblDual = New System.Windows.Forms.Label()
        Me.btnFeedStop = New System.Windows.Forms.Button()
        Me.btnSetting = New System.Windows.Forms.Button()
        Me.btnZeroA = New System.Windows.Forms.Button()
        Me.lblAWork = New System.Windows.Forms.Label()
        Me.lblAMachine = New System.Windows.Forms.Label()
        Me.lblAlert = New System.Windows.Forms.Label()
        Me.btnZeroWork = New System.Windows.Forms.Button()
        Me.btnZeroZ = New System.Windows.Forms.Button()
        Me.btnZeroY = New System.Windows.Forms.Button()
        Me.btnZeroX = New System.Windows.Forms.Button()
        Me.btnFeedHold = New System.Windows.Forms.Button()
        Me.TimerClearAlert = New System.Windows.Forms.Timer(Me.components)
        Me.grb_Console = New System.Windows.Forms.GroupBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnBoardInfo = New System.Windows.Forms.Button()
        Me.ptbXY = New System.Windows.Forms.PictureBox()
        Me.ptbAZ = New System.Windows.Forms.PictureBox()
        Me.grb_Gcode = New System.Windows.Forms.GroupBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.btnFileEdit = New System.Windows.Forms.Button()
        Me.grb_Jog = New System.Windows.Forms.GroupBox()
        Me.ckbM4 = New System.Windows.Forms.CheckBox()
        Me.btnRecord = New System.Windows.Forms.Button()
        Me.ckbKeepTrace = New System.Windows.Forms.CheckBox()
        Me.btnFeedRatio4 = New System.Windows.Forms.Button()
        Me.btnFeedRatio3 = New System.Windows.Forms.Button()
        Me.btnFeedRatio2 = New System.Windows.Forms.Button()
        Me.btnFeedRatio1 = New System.Windows.Forms.Button()
        Me.lblJog = New System.Windows.Forms.Label()
        Me.txbSpindle = New System.Windows.Forms.TextBox()
        Me.btnSpindle = New System.Windows.Forms.Button()
        Me.txbFeedRate = New System.Windows.Forms.TextBox()
        Me.lblFeedRate = New System.Windows.Forms.Label()
        Me.lblSpindle = New System.Windows.Forms.Label()
        Me.ckbJoystick = New System.Windows.Forms.CheckBox()
        Me.ckbJogUseG93 = New System.Windows.Forms.CheckBox()
        Me.grb_CNCcontrol = New System.Windows.Forms.GroupBox()
        Me.grb_GRBL = New System.Windows.Forms.GroupBox()
        Me.ckbUseSoftLimits = New System.Windows.Forms.CheckBox()
        Me.btnFeedModeInfo = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.ckb_MotorsStop = New System.Windows.Forms.CheckBox()
        Me.grb_WorkCoords = New System.Windows.Forms.GroupBox()
        Me.lblMCO = New System.Windows.Forms.Label()
        Me.lblWCO = New System.Windows.Forms.Label()
        Me.ckbFastHoming = New System.Windows.Forms.CheckBox()
        Me.grb_OVR = New System.Windows.Forms.GroupBox()
        Me.lblOVRSpinRate = New System.Windows.Forms.Label()
        Me.lblOVRFeedRate = New System.Windows.Forms.Label()
        Me.lblOVRSpindle = New System.Windows.Forms.Label()
        Me.btnOVRSpindleMinus = New System.Windows.Forms.Button()
        Me.btnOVRSpindleReset = New System.Windows.Forms.Button()
        Me.btnOVRSpindlePlus = New System.Windows.Forms.Button()
        Me.lblOVRFeed = New System.Windows.Forms.Label()
        Me.btnOVRFeedMinus = New System.Windows.Forms.Button()
        Me.btnOVRFeedReset = New System.Windows.Forms.Button()
        Me.btnOVRFeedPlus = New System.Windows.Forms.Button()
        Me.lbl_AxisX = New System.Windows.Forms.Label()
        Me.lblAxisA = New System.Windows.Forms.Label()
        Me.lblAxisZ = New System.Windows.Forms.Label()
        Me.lblAxisY = New System.Windows.Forms.Label()
        Me.btnZoom = New System.Windows.Forms.Button()
        Me.lblMenu1 = New System.Windows.Forms.Label()
        Me.lblMenu2 = New System.Windows.Forms.Label()
        Me.cbbPorts = New System.Windows.Forms.ComboBox()
        Me.btn_PortState = New System.Windows.Forms.Button()
        Me.btnOpenPort = New System.Windows.Forms.Button()
        Me.cbbMachine = New System.Windows.Forms.ComboBox()
        Me.btnFlashArduino = New System.Windows.Forms.Button()
        Me.btnUserManual = New System.Windows.Forms.Button()
        Me.btnCredits = New System.Windows.Forms.Button()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.cbbLanguage = New System.Windows.Forms.ComboBox()
        Me.TimerJog = New System.Windows.Forms.Timer(Me.components)
        Me.cbbMCU = New System.Windows.Forms.ComboBox()
        Me.lbl_Line1 = New System.Windows.Forms.Label()
        Me.lbl_Line2 = New System.Windows.Forms.Label()
        Me.lbl_Line3 = New System.Windows.Forms.Label()
        Me.lbl_Line4 = New System.Windows.Forms.Label()
        Me.lbl_LineY = New System.Windows.Forms.Label()
        Me.lbl_LineX = New System.Windows.Forms.Label()
        Me.lbl_LineZ = New System.Windows.Forms.Label()
        Me.lbl_LineA = New System.Windows.Forms.Label()
        Me.grb_Console.SuspendLayout()
        CType(Me.ptbXY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ptbAZ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grb_Gcode.SuspendLayout()
        Me.grb_Jog.SuspendLayout()
        Me.grb_CNCcontrol.SuspendLayout()
        Me.grb_GRBL.SuspendLayout()
        Me.grb_WorkCoords.SuspendLayout()
        Me.grb_OVR.SuspendLayout()
        Me.SuspendLayout()
        '
        'txbInfo
        '
        Me.txbInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txbInfo.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbInfo.Location = New System.Drawing.Point(9, 43)
        Me.txbInfo.Margin = New System.Windows.Forms.Padding(2)
        Me.txbInfo.Multiline = True
        Me.txbInfo.Name = "txbInfo"
        Me.txbInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txbInfo.Size = New System.Drawing.Size(245, 540)
        Me.txbInfo.TabIndex = 2
        '
        'lblXWork
        '
        Me.lblXWork.AutoSize = True
        Me.lblXWork.Location = New System.Drawing.Point(45, 44)
        Me.lblXWork.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblXWork.Name = "lblXWork"
        Me.lblXWork.Size = New System.Drawing.Size(28, 13)
        Me.lblXWork.TabIndex = 3
        Me.lblXWork.Text = "---.---"
        '
        'lblYWork
        '
        Me.lblYWork.AutoSize = True
        Me.lblYWork.Location = New System.Drawing.Point(45, 70)
        Me.lblYWork.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblYWork.Name = "lblYWork"
        Me.lblYWork.Size = New System.Drawing.Size(28, 13)
        Me.lblYWork.TabIndex = 4
        Me.lblYWork.Text = "---.---"
        '
        'lblZWork
        '
        Me.lblZWork.AutoSize = True
        Me.lblZWork.Location = New System.Drawing.Point(45, 122)
        Me.lblZWork.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblZWork.Name = "lblZWork"
        Me.lblZWork.Size = New System.Drawing.Size(28, 13)
        Me.lblZWork.TabIndex = 5
        Me.lblZWork.Text = "---.---"
        '
        'lblXMachine
        '
        Me.lblXMachine.AutoSize = True
        Me.lblXMachine.Location = New System.Drawing.Point(107, 44)
        Me.lblXMachine.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblXMachine.Name = "lblXMachine"
        Me.lblXMachine.Size = New System.Drawing.Size(28, 13)
        Me.lblXMachine.TabIndex = 6
        Me.lblXMachine.Text = "---.---"
        '
        'lblYMachine
        '
        Me.lblYMachine.AutoSize = True
        Me.lblYMachine.Location = New System.Drawing.Point(107, 70)
        Me.lblYMachine.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblYMachine.Name = "lblYMachine"
        Me.lblYMachine.Size = New System.Drawing.Size(28, 13)
        Me.lblYMachine.TabIndex = 7
        Me.lblYMachine.Text = "---.---"
        '
        'lblZMachine
        '
        Me.lblZMachine.AutoSize = True
        Me.lblZMachine.Location = New System.Drawing.Point(107, 122)
        Me.lblZMachine.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblZMachine.Name = "lblZMachine"
        Me.lblZMachine.Size = New System.Drawing.Size(28, 13)
        Me.lblZMachine.TabIndex = 8
        Me.lblZMachine.Text = "---.---"
        '
        'btnJogXPos
        '
        Me.btnJogXPos.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnJogXPos.BackgroundImage = CType(resources.GetObject("btnJogXPos.BackgroundImage"), System.Drawing.Image)
        Me.btnJogXPos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnJogXPos.Location = New System.Drawing.Point(83, 83)
        Me.btnJogXPos.Margin = New System.Windows.Forms.Padding(2)
        Me.btnJogXPos.Name = "btnJogXPos"
        Me.btnJogXPos.Size = New System.Drawing.Size(30, 30)
        Me.btnJogXPos.TabIndex = 11
        Me.btnJogXPos.Tag = "X+"
        Me.btnJogXPos.UseVisualStyleBackColor = False
        '
        'btnFileOpen
        '
        Me.btnFileOpen.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFileOpen.BackgroundImage = CType(resources.GetObject("btnFileOpen.BackgroundImage"), System.Drawing.Image)
        Me.btnFileOpen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnFileOpen.Location = New System.Drawing.Point(9, 40)
        Me.btnFileOpen.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFileOpen.Name = "btnFileOpen"
        Me.btnFileOpen.Size = New System.Drawing.Size(30, 26)
        Me.btnFileOpen.TabIndex = 12
        Me.btnFileOpen.UseVisualStyleBackColor = False
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New System.Drawing.Point(12, 20)
        Me.lblFile.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(32, 13)
        Me.lblFile.TabIndex = 13
        Me.lblFile.Text = "File  :"
        '
        'btnFileSend
        '
        Me.btnFileSend.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFileSend.BackgroundImage = CType(resources.GetObject("btnFileSend.BackgroundImage"), System.Drawing.Image)
        Me.btnFileSend.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnFileSend.Location = New System.Drawing.Point(76, 40)
        Me.btnFileSend.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFileSend.Name = "btnFileSend"
        Me.btnFileSend.Size = New System.Drawing.Size(30, 26)
        Me.btnFileSend.TabIndex = 14
        Me.btnFileSend.UseVisualStyleBackColor = False
        '
        'ProgressBarFile
        '
        Me.ProgressBarFile.Location = New System.Drawing.Point(112, 45)
        Me.ProgressBarFile.Margin = New System.Windows.Forms.Padding(2)
        Me.ProgressBarFile.Name = "ProgressBarFile"
        Me.ProgressBarFile.Size = New System.Drawing.Size(215, 18)
        Me.ProgressBarFile.TabIndex = 15
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.DarkGray
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblStatus.ForeColor = System.Drawing.Color.White
        Me.lblStatus.Location = New System.Drawing.Point(7, 18)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(157, 22)
        Me.lblStatus.TabIndex = 16
        Me.lblStatus.Text = "Status : Disconnected"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txbSend
        '
        Me.txbSend.Location = New System.Drawing.Point(9, 18)
        Me.txbSend.Margin = New System.Windows.Forms.Padding(2)
        Me.txbSend.Name = "txbSend"
        Me.txbSend.Size = New System.Drawing.Size(174, 20)
        Me.txbSend.TabIndex = 17
        '
        'btnSend
        '
        Me.btnSend.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSend.Location = New System.Drawing.Point(187, 18)
        Me.btnSend.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(71, 20)
        Me.btnSend.TabIndex = 18
        Me.btnSend.Text = "Send"
        Me.btnSend.UseVisualStyleBackColor = False
        '
        'ckbVerbose
        '
        Me.ckbVerbose.AutoSize = True
        Me.ckbVerbose.Location = New System.Drawing.Point(9, 591)
        Me.ckbVerbose.Margin = New System.Windows.Forms.Padding(2)
        Me.ckbVerbose.Name = "ckbVerbose"
        Me.ckbVerbose.Size = New System.Drawing.Size(116, 17)
        Me.ckbVerbose.TabIndex = 21
        Me.ckbVerbose.Text = "Show all messages"
        Me.ckbVerbose.UseVisualStyleBackColor = True
        '
        'btnHomeWork
        '
        Me.btnHomeWork.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnHomeWork.Location = New System.Drawing.Point(43, 150)
        Me.btnHomeWork.Margin = New System.Windows.Forms.Padding(2)
        Me.btnHomeWork.Name = "btnHomeWork"
        Me.btnHomeWork.Size = New System.Drawing.Size(51, 22)
        Me.btnHomeWork.TabIndex = 22
        Me.btnHomeWork.Tag = "G90 G0 X0 Y0 Z0 A0"
        Me.btnHomeWork.Text = ">> 0"
        Me.btnHomeWork.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHomeWork.UseVisualStyleBackColor = False
        '
        'btnYZneg
        '
        Me.btnYZneg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnYZneg.BackgroundImage = CType(resources.GetObject("btnYZneg.BackgroundImage"), System.Drawing.Image)
        Me.btnYZneg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnYZneg.Location = New System.Drawing.Point(138, 73)
        Me.btnYZneg.Margin = New System.Windows.Forms.Padding(2)
        Me.btnYZneg.Name = "btnYZneg"
        Me.btnYZneg.Size = New System.Drawing.Size(30, 30)
        Me.btnYZneg.TabIndex = 38
        Me.btnYZneg.Tag = "Y-;Z-"
        Me.btnYZneg.UseVisualStyleBackColor = False
        '
        'btnYZPos
        '
        Me.btnYZPos.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnYZPos.BackgroundImage = CType(resources.GetObject("btnYZPos.BackgroundImage"), System.Drawing.Image)
        Me.btnYZPos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnYZPos.Location = New System.Drawing.Point(138, 16)
        Me.btnYZPos.Margin = New System.Windows.Forms.Padding(2)
        Me.btnYZPos.Name = "btnYZPos"
        Me.btnYZPos.Size = New System.Drawing.Size(30, 30)
        Me.btnYZPos.TabIndex = 37
        Me.btnYZPos.Tag = "Y+;Z+"
        Me.btnYZPos.UseVisualStyleBackColor = False
        '
        'btnJog5
        '
        Me.btnJog5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnJog5.Location = New System.Drawing.Point(289, 28)
        Me.btnJog5.Margin = New System.Windows.Forms.Padding(2)
        Me.btnJog5.Name = "btnJog5"
        Me.btnJog5.Size = New System.Drawing.Size(44, 22)
        Me.btnJog5.TabIndex = 35
        Me.btnJog5.Tag = ""
        Me.btnJog5.Text = "100"
        Me.btnJog5.UseVisualStyleBackColor = False
        '
        'btnJog4
        '
        Me.btnJog4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnJog4.Location = New System.Drawing.Point(289, 50)
        Me.btnJog4.Margin = New System.Windows.Forms.Padding(2)
        Me.btnJog4.Name = "btnJog4"
        Me.btnJog4.Size = New System.Drawing.Size(44, 22)
        Me.btnJog4.TabIndex = 43
        Me.btnJog4.Tag = ""
        Me.btnJog4.Text = "50"
        Me.btnJog4.UseVisualStyleBackColor = False
        '
        'btnJog3
        '
        Me.btnJog3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnJog3.Location = New System.Drawing.Point(289, 72)
        Me.btnJog3.Margin = New System.Windows.Forms.Padding(2)
        Me.btnJog3.Name = "btnJog3"
        Me.btnJog3.Size = New System.Drawing.Size(44, 22)
        Me.btnJog3.TabIndex = 34
        Me.btnJog3.Tag = ""
        Me.btnJog3.Text = "10"
        Me.btnJog3.UseVisualStyleBackColor = False
        '
        'btnJog2
        '
        Me.btnJog2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnJog2.Location = New System.Drawing.Point(289, 95)
        Me.btnJog2.Margin = New System.Windows.Forms.Padding(2)
        Me.btnJog2.Name = "btnJog2"
        Me.btnJog2.Size = New System.Drawing.Size(44, 22)
        Me.btnJog2.TabIndex = 33
        Me.btnJog2.Tag = ""
        Me.btnJog2.Text = "1"
        Me.btnJog2.UseVisualStyleBackColor = False
        '
        'btnJog1
        '
        Me.btnJog1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnJog1.Location = New System.Drawing.Point(289, 117)
        Me.btnJog1.Margin = New System.Windows.Forms.Padding(2)
        Me.btnJog1.Name = "btnJog1"
        Me.btnJog1.Size = New System.Drawing.Size(44, 22)
        Me.btnJog1.TabIndex = 32
        Me.btnJog1.Tag = ""
        Me.btnJog1.Text = "0.1"
        Me.btnJog1.UseVisualStyleBackColor = False
        '
        'btnHomeMachine
        '
        Me.btnHomeMachine.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnHomeMachine.Location = New System.Drawing.Point(105, 150)
        Me.btnHomeMachine.Margin = New System.Windows.Forms.Padding(2)
        Me.btnHomeMachine.Name = "btnHomeMachine"
        Me.btnHomeMachine.Size = New System.Drawing.Size(51, 22)
        Me.btnHomeMachine.TabIndex = 28
        Me.btnHomeMachine.Tag = "G28"
        Me.btnHomeMachine.Text = ">> 0"
        Me.btnHomeMachine.UseVisualStyleBackColor = False
        '
        'btnZNeg
        '
        Me.btnZNeg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnZNeg.BackgroundImage = CType(resources.GetObject("btnZNeg.BackgroundImage"), System.Drawing.Image)
        Me.btnZNeg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnZNeg.Location = New System.Drawing.Point(221, 112)
        Me.btnZNeg.Margin = New System.Windows.Forms.Padding(2)
        Me.btnZNeg.Name = "btnZNeg"
        Me.btnZNeg.Size = New System.Drawing.Size(30, 30)
        Me.btnZNeg.TabIndex = 27
        Me.btnZNeg.Tag = "Z-"
        Me.btnZNeg.UseVisualStyleBackColor = False
        '
        'btnZPos
        '
        Me.btnZPos.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnZPos.BackgroundImage = CType(resources.GetObject("btnZPos.BackgroundImage"), System.Drawing.Image)
        Me.btnZPos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnZPos.Location = New System.Drawing.Point(221, 54)
        Me.btnZPos.Margin = New System.Windows.Forms.Padding(2)
        Me.btnZPos.Name = "btnZPos"
        Me.btnZPos.Size = New System.Drawing.Size(30, 30)
        Me.btnZPos.TabIndex = 26
        Me.btnZPos.Tag = "Z+"
        Me.btnZPos.UseVisualStyleBackColor = False
        '
        'btnYNeg
        '
        Me.btnYNeg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnYNeg.BackgroundImage = CType(resources.GetObject("btnYNeg.BackgroundImage"), System.Drawing.Image)
        Me.btnYNeg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnYNeg.Location = New System.Drawing.Point(54, 112)
        Me.btnYNeg.Margin = New System.Windows.Forms.Padding(2)
        Me.btnYNeg.Name = "btnYNeg"
        Me.btnYNeg.Size = New System.Drawing.Size(30, 30)
        Me.btnYNeg.TabIndex = 25
        Me.btnYNeg.Tag = "Y-"
        Me.btnYNeg.UseVisualStyleBackColor = False
        '
        'btnYPos
        '
        Me.btnYPos.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnYPos.BackgroundImage = CType(resources.GetObject("btnYPos.BackgroundImage"), System.Drawing.Image)
        Me.btnYPos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnYPos.Location = New System.Drawing.Point(54, 55)
        Me.btnYPos.Margin = New System.Windows.Forms.Padding(2)
        Me.btnYPos.Name = "btnYPos"
        Me.btnYPos.Size = New System.Drawing.Size(30, 30)
        Me.btnYPos.TabIndex = 24
        Me.btnYPos.Tag = "Y+"
        Me.btnYPos.UseVisualStyleBackColor = False
        '
        'btnXAneg
        '
        Me.btnXAneg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnXAneg.BackgroundImage = CType(resources.GetObject("btnXAneg.BackgroundImage"), System.Drawing.Image)
        Me.btnXAneg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnXAneg.Location = New System.Drawing.Point(109, 44)
        Me.btnXAneg.Margin = New System.Windows.Forms.Padding(2)
        Me.btnXAneg.Name = "btnXAneg"
        Me.btnXAneg.Size = New System.Drawing.Size(30, 30)
        Me.btnXAneg.TabIndex = 42
        Me.btnXAneg.Tag = "X-;A-"
        Me.btnXAneg.UseVisualStyleBackColor = False
        '
        'btnXAPos
        '
        Me.btnXAPos.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnXAPos.BackgroundImage = CType(resources.GetObject("btnXAPos.BackgroundImage"), System.Drawing.Image)
        Me.btnXAPos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnXAPos.Location = New System.Drawing.Point(167, 44)
        Me.btnXAPos.Margin = New System.Windows.Forms.Padding(2)
        Me.btnXAPos.Name = "btnXAPos"
        Me.btnXAPos.Size = New System.Drawing.Size(30, 30)
        Me.btnXAPos.TabIndex = 41
        Me.btnXAPos.Tag = "X+;A+"
        Me.btnXAPos.UseVisualStyleBackColor = False
        '
        'btnANeg
        '
        Me.btnANeg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnANeg.BackgroundImage = CType(resources.GetObject("btnANeg.BackgroundImage"), System.Drawing.Image)
        Me.btnANeg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnANeg.Location = New System.Drawing.Point(192, 83)
        Me.btnANeg.Margin = New System.Windows.Forms.Padding(2)
        Me.btnANeg.Name = "btnANeg"
        Me.btnANeg.Size = New System.Drawing.Size(30, 30)
        Me.btnANeg.TabIndex = 40
        Me.btnANeg.Tag = "A-"
        Me.btnANeg.UseVisualStyleBackColor = False
        '
        'btnAPos
        '
        Me.btnAPos.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAPos.BackgroundImage = CType(resources.GetObject("btnAPos.BackgroundImage"), System.Drawing.Image)
        Me.btnAPos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnAPos.Location = New System.Drawing.Point(250, 83)
        Me.btnAPos.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAPos.Name = "btnAPos"
        Me.btnAPos.Size = New System.Drawing.Size(30, 30)
        Me.btnAPos.TabIndex = 39
        Me.btnAPos.Tag = "A+"
        Me.btnAPos.UseVisualStyleBackColor = False
        '
        'btnJogXNeg
        '
        Me.btnJogXNeg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnJogXNeg.BackgroundImage = CType(resources.GetObject("btnJogXNeg.BackgroundImage"), System.Drawing.Image)
        Me.btnJogXNeg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnJogXNeg.Location = New System.Drawing.Point(25, 83)
        Me.btnJogXNeg.Margin = New System.Windows.Forms.Padding(2)
        Me.btnJogXNeg.Name = "btnJogXNeg"
        Me.btnJogXNeg.Size = New System.Drawing.Size(30, 30)
        Me.btnJogXNeg.TabIndex = 23
        Me.btnJogXNeg.Tag = "X-"
        Me.btnJogXNeg.UseVisualStyleBackColor = False
        '
        'lblAZ
        '
        Me.lblAZ.Location = New System.Drawing.Point(221, 90)
        Me.lblAZ.Name = "lblAZ"
        Me.lblAZ.Size = New System.Drawing.Size(32, 16)
        Me.lblAZ.TabIndex = 45
        Me.lblAZ.Text = "A / Z"
        Me.lblAZ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblXY
        '
        Me.lblXY.Location = New System.Drawing.Point(54, 90)
        Me.lblXY.Name = "lblXY"
        Me.lblXY.Size = New System.Drawing.Size(32, 16)
        Me.lblXY.TabIndex = 44
        Me.lblXY.Text = "X / Y"
        Me.lblXY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDual
        '
        Me.lblDual.Location = New System.Drawing.Point(135, 44)
        Me.lblDual.Name = "lblDual"
        Me.lblDual.Size = New System.Drawing.Size(36, 30)
        Me.lblDual.TabIndex = 47
        Me.lblDual.Text = "X↔Y" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Z↔A"
        Me.lblDual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnFeedStop
        '
        Me.btnFeedStop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFeedStop.BackgroundImage = CType(resources.GetObject("btnFeedStop.BackgroundImage"), System.Drawing.Image)
        Me.btnFeedStop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnFeedStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFeedStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFeedStop.Location = New System.Drawing.Point(59, 22)
        Me.btnFeedStop.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFeedStop.Name = "btnFeedStop"
        Me.btnFeedStop.Size = New System.Drawing.Size(40, 40)
        Me.btnFeedStop.TabIndex = 33
        Me.btnFeedStop.Tag = "~"
        Me.btnFeedStop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFeedStop.UseVisualStyleBackColor = False
        '
        'btnSetting
        '
        Me.btnSetting.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSetting.BackgroundImage = CType(resources.GetObject("btnSetting.BackgroundImage"), System.Drawing.Image)
        Me.btnSetting.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnSetting.Location = New System.Drawing.Point(11, 73)
        Me.btnSetting.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Size = New System.Drawing.Size(40, 40)
        Me.btnSetting.TabIndex = 41
        Me.btnSetting.Tag = "~"
        Me.btnSetting.UseVisualStyleBackColor = False
        '
        'btnZeroA
        '
        Me.btnZeroA.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnZeroA.Location = New System.Drawing.Point(5, 91)
        Me.btnZeroA.Margin = New System.Windows.Forms.Padding(2)
        Me.btnZeroA.Name = "btnZeroA"
        Me.btnZeroA.Size = New System.Drawing.Size(35, 22)
        Me.btnZeroA.TabIndex = 40
        Me.btnZeroA.Tag = "G10L20 P0 A0"
        Me.btnZeroA.Text = ">0<"
        Me.btnZeroA.UseVisualStyleBackColor = False
        '
        'lblAWork
        '
        Me.lblAWork.AutoSize = True
        Me.lblAWork.Location = New System.Drawing.Point(45, 96)
        Me.lblAWork.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblAWork.Name = "lblAWork"
        Me.lblAWork.Size = New System.Drawing.Size(28, 13)
        Me.lblAWork.TabIndex = 39
        Me.lblAWork.Text = "---.---"
        '
        'lblAMachine
        '
        Me.lblAMachine.AutoSize = True
        Me.lblAMachine.Location = New System.Drawing.Point(107, 96)
        Me.lblAMachine.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblAMachine.Name = "lblAMachine"
        Me.lblAMachine.Size = New System.Drawing.Size(28, 13)
        Me.lblAMachine.TabIndex = 38
        Me.lblAMachine.Text = "---.---"
        '
        'lblAlert
        '
        Me.lblAlert.BackColor = System.Drawing.Color.DarkGray
        Me.lblAlert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblAlert.ForeColor = System.Drawing.Color.White
        Me.lblAlert.Location = New System.Drawing.Point(170, 18)
        Me.lblAlert.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblAlert.Name = "lblAlert"
        Me.lblAlert.Size = New System.Drawing.Size(163, 22)
        Me.lblAlert.TabIndex = 37
        Me.lblAlert.Text = "- - -"
        Me.lblAlert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnZeroWork
        '
        Me.btnZeroWork.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnZeroWork.Location = New System.Drawing.Point(5, 150)
        Me.btnZeroWork.Margin = New System.Windows.Forms.Padding(2)
        Me.btnZeroWork.Name = "btnZeroWork"
        Me.btnZeroWork.Size = New System.Drawing.Size(35, 22)
        Me.btnZeroWork.TabIndex = 36
        Me.btnZeroWork.Tag = "G10L20 P0 X0 Y0 Z0 A0"
        Me.btnZeroWork.Text = ">0<"
        Me.btnZeroWork.UseVisualStyleBackColor = False
        '
        'btnZeroZ
        '
        Me.btnZeroZ.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnZeroZ.Location = New System.Drawing.Point(5, 117)
        Me.btnZeroZ.Margin = New System.Windows.Forms.Padding(2)
        Me.btnZeroZ.Name = "btnZeroZ"
        Me.btnZeroZ.Size = New System.Drawing.Size(35, 22)
        Me.btnZeroZ.TabIndex = 35
        Me.btnZeroZ.Tag = "G10L20 P0 Z0"
        Me.btnZeroZ.Text = ">0<"
        Me.btnZeroZ.UseVisualStyleBackColor = False
        '
        'btnZeroY
        '
        Me.btnZeroY.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnZeroY.Location = New System.Drawing.Point(5, 65)
        Me.btnZeroY.Margin = New System.Windows.Forms.Padding(2)
        Me.btnZeroY.Name = "btnZeroY"
        Me.btnZeroY.Size = New System.Drawing.Size(35, 22)
        Me.btnZeroY.TabIndex = 34
        Me.btnZeroY.Tag = "G10L20 P0 Y0"
        Me.btnZeroY.Text = ">0<"
        Me.btnZeroY.UseVisualStyleBackColor = False
        '
        'btnZeroX
        '
        Me.btnZeroX.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnZeroX.Location = New System.Drawing.Point(5, 39)
        Me.btnZeroX.Margin = New System.Windows.Forms.Padding(2)
        Me.btnZeroX.Name = "btnZeroX"
        Me.btnZeroX.Size = New System.Drawing.Size(35, 23)
        Me.btnZeroX.TabIndex = 33
        Me.btnZeroX.Tag = "G10L20 P0 X0"
        Me.btnZeroX.Text = ">0<"
        Me.btnZeroX.UseVisualStyleBackColor = False
        '
        'btnFeedHold
        '
        Me.btnFeedHold.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFeedHold.BackgroundImage = CType(resources.GetObject("btnFeedHold.BackgroundImage"), System.Drawing.Image)
        Me.btnFeedHold.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnFeedHold.Location = New System.Drawing.Point(11, 22)
        Me.btnFeedHold.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFeedHold.Name = "btnFeedHold"
        Me.btnFeedHold.Size = New System.Drawing.Size(40, 40)
        Me.btnFeedHold.TabIndex = 31
        Me.btnFeedHold.Tag = "!"
        Me.btnFeedHold.UseVisualStyleBackColor = False
        '
        'TimerClearAlert
        '
        Me.TimerClearAlert.Enabled = True
        Me.TimerClearAlert.Interval = 3000
        '
        'grb_Console
        '
        Me.grb_Console.BackColor = System.Drawing.Color.WhiteSmoke
        Me.grb_Console.Controls.Add(Me.txbInfo)
        Me.grb_Console.Controls.Add(Me.btnClear)
        Me.grb_Console.Controls.Add(Me.txbSend)
        Me.grb_Console.Controls.Add(Me.btnSend)
        Me.grb_Console.Controls.Add(Me.ckbVerbose)
        Me.grb_Console.Location = New System.Drawing.Point(358, 39)
        Me.grb_Console.Name = "grb_Console"
        Me.grb_Console.Size = New System.Drawing.Size(267, 616)
        Me.grb_Console.TabIndex = 26
        Me.grb_Console.TabStop = False
        Me.grb_Console.Text = "Console"
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnClear.Location = New System.Drawing.Point(170, 590)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(2)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(88, 20)
        Me.btnClear.TabIndex = 42
        Me.btnClear.Tag = "G10L20 P0 X0 Y0 Z0 A0"
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnBoardInfo
        '
        Me.btnBoardInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBoardInfo.BackgroundImage = CType(resources.GetObject("btnBoardInfo.BackgroundImage"), System.Drawing.Image)
        Me.btnBoardInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnBoardInfo.Location = New System.Drawing.Point(59, 73)
        Me.btnBoardInfo.Margin = New System.Windows.Forms.Padding(2)
        Me.btnBoardInfo.Name = "btnBoardInfo"
        Me.btnBoardInfo.Size = New System.Drawing.Size(40, 40)
        Me.btnBoardInfo.TabIndex = 43
        Me.btnBoardInfo.Tag = "$I"
        Me.btnBoardInfo.UseVisualStyleBackColor = False
        '
        'ptbXY
        '
        Me.ptbXY.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ptbXY.Location = New System.Drawing.Point(632, 46)
        Me.ptbXY.Name = "ptbXY"
        Me.ptbXY.Size = New System.Drawing.Size(500, 300)
        Me.ptbXY.TabIndex = 27
        Me.ptbXY.TabStop = False
        '
        'ptbAZ
        '
        Me.ptbAZ.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ptbAZ.Location = New System.Drawing.Point(632, 353)
        Me.ptbAZ.Name = "ptbAZ"
        Me.ptbAZ.Size = New System.Drawing.Size(500, 300)
        Me.ptbAZ.TabIndex = 28
        Me.ptbAZ.TabStop = False
        '
        'grb_Gcode
        '
        Me.grb_Gcode.BackColor = System.Drawing.Color.AliceBlue
        Me.grb_Gcode.Controls.Add(Me.lblFileName)
        Me.grb_Gcode.Controls.Add(Me.btnFileEdit)
        Me.grb_Gcode.Controls.Add(Me.lblFile)
        Me.grb_Gcode.Controls.Add(Me.ProgressBarFile)
        Me.grb_Gcode.Controls.Add(Me.btnFileOpen)
        Me.grb_Gcode.Controls.Add(Me.btnFileSend)
        Me.grb_Gcode.Location = New System.Drawing.Point(8, 39)
        Me.grb_Gcode.Name = "grb_Gcode"
        Me.grb_Gcode.Size = New System.Drawing.Size(340, 74)
        Me.grb_Gcode.TabIndex = 29
        Me.grb_Gcode.TabStop = False
        Me.grb_Gcode.Text = "GCode file"
        '
        'lblFileName
        '
        Me.lblFileName.Location = New System.Drawing.Point(51, 20)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(276, 18)
        Me.lblFileName.TabIndex = 17
        Me.lblFileName.Text = "- - - - -"
        '
        'btnFileEdit
        '
        Me.btnFileEdit.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFileEdit.BackgroundImage = CType(resources.GetObject("btnFileEdit.BackgroundImage"), System.Drawing.Image)
        Me.btnFileEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnFileEdit.Location = New System.Drawing.Point(42, 40)
        Me.btnFileEdit.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFileEdit.Name = "btnFileEdit"
        Me.btnFileEdit.Size = New System.Drawing.Size(30, 26)
        Me.btnFileEdit.TabIndex = 16
        Me.btnFileEdit.UseVisualStyleBackColor = False
        '
        'grb_Jog
        '
        Me.grb_Jog.BackColor = System.Drawing.Color.Honeydew
        Me.grb_Jog.Controls.Add(Me.ckbM4)
        Me.grb_Jog.Controls.Add(Me.btnRecord)
        Me.grb_Jog.Controls.Add(Me.ckbKeepTrace)
        Me.grb_Jog.Controls.Add(Me.btnFeedRatio4)
        Me.grb_Jog.Controls.Add(Me.btnFeedRatio3)
        Me.grb_Jog.Controls.Add(Me.btnFeedRatio2)
        Me.grb_Jog.Controls.Add(Me.btnFeedRatio1)
        Me.grb_Jog.Controls.Add(Me.lblJog)
        Me.grb_Jog.Controls.Add(Me.txbSpindle)
        Me.grb_Jog.Controls.Add(Me.btnSpindle)
        Me.grb_Jog.Controls.Add(Me.txbFeedRate)
        Me.grb_Jog.Controls.Add(Me.btnYZPos)
        Me.grb_Jog.Controls.Add(Me.btnJog4)
        Me.grb_Jog.Controls.Add(Me.btnYZneg)
        Me.grb_Jog.Controls.Add(Me.btnJog5)
        Me.grb_Jog.Controls.Add(Me.btnJogXPos)
        Me.grb_Jog.Controls.Add(Me.btnJogXNeg)
        Me.grb_Jog.Controls.Add(Me.btnJog2)
        Me.grb_Jog.Controls.Add(Me.btnJog3)
        Me.grb_Jog.Controls.Add(Me.btnAPos)
        Me.grb_Jog.Controls.Add(Me.btnANeg)
        Me.grb_Jog.Controls.Add(Me.btnXAPos)
        Me.grb_Jog.Controls.Add(Me.btnJog1)
        Me.grb_Jog.Controls.Add(Me.btnXAneg)
        Me.grb_Jog.Controls.Add(Me.btnZNeg)
        Me.grb_Jog.Controls.Add(Me.btnYPos)
        Me.grb_Jog.Controls.Add(Me.btnZPos)
        Me.grb_Jog.Controls.Add(Me.btnYNeg)
        Me.grb_Jog.Controls.Add(Me.lblDual)
        Me.grb_Jog.Controls.Add(Me.lblXY)
        Me.grb_Jog.Controls.Add(Me.lblAZ)
        Me.grb_Jog.Controls.Add(Me.lblFeedRate)
        Me.grb_Jog.Controls.Add(Me.lblSpindle)
        Me.grb_Jog.Controls.Add(Me.ckbJoystick)
        Me.grb_Jog.Controls.Add(Me.ckbJogUseG93)
        Me.grb_Jog.Location = New System.Drawing.Point(8, 443)
        Me.grb_Jog.Name = "grb_Jog"
        Me.grb_Jog.Size = New System.Drawing.Size(340, 212)
        Me.grb_Jog.TabIndex = 30
        Me.grb_Jog.TabStop = False
        Me.grb_Jog.Text = "Manual motion"
        '
        'ckbM4
        '
        Me.ckbM4.Location = New System.Drawing.Point(147, 187)
        Me.ckbM4.Name = "ckbM4"
        Me.ckbM4.Size = New System.Drawing.Size(42, 16)
        Me.ckbM4.TabIndex = 63
        Me.ckbM4.Text = "M4"
        Me.ckbM4.UseVisualStyleBackColor = True
        '
        'btnRecord
        '
        Me.btnRecord.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRecord.BackgroundImage = CType(resources.GetObject("btnRecord.BackgroundImage"), System.Drawing.Image)
        Me.btnRecord.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnRecord.Location = New System.Drawing.Point(130, 121)
        Me.btnRecord.Margin = New System.Windows.Forms.Padding(2)
        Me.btnRecord.Name = "btnRecord"
        Me.btnRecord.Size = New System.Drawing.Size(43, 28)
        Me.btnRecord.TabIndex = 62
        Me.btnRecord.Tag = ""
        Me.btnRecord.UseVisualStyleBackColor = False
        '
        'ckbKeepTrace
        '
        Me.ckbKeepTrace.Location = New System.Drawing.Point(10, 16)
        Me.ckbKeepTrace.Name = "ckbKeepTrace"
        Me.ckbKeepTrace.Size = New System.Drawing.Size(84, 18)
        Me.ckbKeepTrace.TabIndex = 61
        Me.ckbKeepTrace.Text = "Keep trace"
        Me.ckbKeepTrace.UseVisualStyleBackColor = True
        '
        'btnFeedRatio4
        '
        Me.btnFeedRatio4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFeedRatio4.Location = New System.Drawing.Point(252, 157)
        Me.btnFeedRatio4.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFeedRatio4.Name = "btnFeedRatio4"
        Me.btnFeedRatio4.Size = New System.Drawing.Size(55, 22)
        Me.btnFeedRatio4.TabIndex = 60
        Me.btnFeedRatio4.Tag = "1000"
        Me.btnFeedRatio4.Text = "x1000"
        Me.btnFeedRatio4.UseVisualStyleBackColor = False
        '
        'btnFeedRatio3
        '
        Me.btnFeedRatio3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFeedRatio3.Location = New System.Drawing.Point(207, 157)
        Me.btnFeedRatio3.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFeedRatio3.Name = "btnFeedRatio3"
        Me.btnFeedRatio3.Size = New System.Drawing.Size(45, 22)
        Me.btnFeedRatio3.TabIndex = 59
        Me.btnFeedRatio3.Tag = "100"
        Me.btnFeedRatio3.Text = "x100"
        Me.btnFeedRatio3.UseVisualStyleBackColor = False
        '
        'btnFeedRatio2
        '
        Me.btnFeedRatio2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFeedRatio2.Location = New System.Drawing.Point(173, 157)
        Me.btnFeedRatio2.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFeedRatio2.Name = "btnFeedRatio2"
        Me.btnFeedRatio2.Size = New System.Drawing.Size(35, 22)
        Me.btnFeedRatio2.TabIndex = 58
        Me.btnFeedRatio2.Tag = "10"
        Me.btnFeedRatio2.Text = "x10"
        Me.btnFeedRatio2.UseVisualStyleBackColor = False
        '
        'btnFeedRatio1
        '
        Me.btnFeedRatio1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFeedRatio1.Location = New System.Drawing.Point(144, 157)
        Me.btnFeedRatio1.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFeedRatio1.Name = "btnFeedRatio1"
        Me.btnFeedRatio1.Size = New System.Drawing.Size(30, 22)
        Me.btnFeedRatio1.TabIndex = 57
        Me.btnFeedRatio1.Tag = "1"
        Me.btnFeedRatio1.Text = "x1"
        Me.btnFeedRatio1.UseVisualStyleBackColor = False
        '
        'lblJog
        '
        Me.lblJog.Location = New System.Drawing.Point(237, 12)
        Me.lblJog.Name = "lblJog"
        Me.lblJog.Size = New System.Drawing.Size(100, 14)
        Me.lblJog.TabIndex = 56
        Me.lblJog.Text = "Increment (mm)"
        Me.lblJog.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txbSpindle
        '
        Me.txbSpindle.Location = New System.Drawing.Point(105, 184)
        Me.txbSpindle.Name = "txbSpindle"
        Me.txbSpindle.Size = New System.Drawing.Size(36, 20)
        Me.txbSpindle.TabIndex = 55
        Me.txbSpindle.Text = "50"
        '
        'btnSpindle
        '
        Me.btnSpindle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSpindle.Location = New System.Drawing.Point(188, 184)
        Me.btnSpindle.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSpindle.Name = "btnSpindle"
        Me.btnSpindle.Size = New System.Drawing.Size(66, 22)
        Me.btnSpindle.TabIndex = 41
        Me.btnSpindle.Tag = ""
        Me.btnSpindle.Text = "Set ON"
        Me.btnSpindle.UseVisualStyleBackColor = False
        '
        'txbFeedRate
        '
        Me.txbFeedRate.Location = New System.Drawing.Point(105, 157)
        Me.txbFeedRate.Name = "txbFeedRate"
        Me.txbFeedRate.Size = New System.Drawing.Size(36, 20)
        Me.txbFeedRate.TabIndex = 48
        Me.txbFeedRate.Text = "4"
        '
        'lblFeedRate
        '
        Me.lblFeedRate.Location = New System.Drawing.Point(7, 160)
        Me.lblFeedRate.Name = "lblFeedRate"
        Me.lblFeedRate.Size = New System.Drawing.Size(104, 18)
        Me.lblFeedRate.TabIndex = 53
        Me.lblFeedRate.Text = "Feed rate (mm/min)"
        '
        'lblSpindle
        '
        Me.lblSpindle.Location = New System.Drawing.Point(7, 187)
        Me.lblSpindle.Name = "lblSpindle"
        Me.lblSpindle.Size = New System.Drawing.Size(104, 18)
        Me.lblSpindle.TabIndex = 54
        Me.lblSpindle.Text = "Spindle / HotWire"
        '
        'ckbJoystick
        '
        Me.ckbJoystick.Location = New System.Drawing.Point(10, 33)
        Me.ckbJoystick.Name = "ckbJoystick"
        Me.ckbJoystick.Size = New System.Drawing.Size(100, 18)
        Me.ckbJoystick.TabIndex = 64
        Me.ckbJoystick.Text = "Virtual joystick"
        Me.ckbJoystick.UseVisualStyleBackColor = True
        '
        'ckbJogUseG93
        '
        Me.ckbJogUseG93.Checked = True
        Me.ckbJogUseG93.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbJogUseG93.Location = New System.Drawing.Point(10, 51)
        Me.ckbJogUseG93.Name = "ckbJogUseG93"
        Me.ckbJogUseG93.Size = New System.Drawing.Size(47, 18)
        Me.ckbJogUseG93.TabIndex = 68
        Me.ckbJogUseG93.Text = "G93"
        Me.ckbJogUseG93.UseVisualStyleBackColor = True
        '
        'grb_CNCcontrol
        '
        Me.grb_CNCcontrol.BackColor = System.Drawing.Color.Ivory
        Me.grb_CNCcontrol.Controls.Add(Me.grb_GRBL)
        Me.grb_CNCcontrol.Controls.Add(Me.grb_WorkCoords)
        Me.grb_CNCcontrol.Controls.Add(Me.lblAlert)
        Me.grb_CNCcontrol.Controls.Add(Me.lblStatus)
        Me.grb_CNCcontrol.Controls.Add(Me.grb_OVR)
        Me.grb_CNCcontrol.Location = New System.Drawing.Point(8, 123)
        Me.grb_CNCcontrol.Name = "grb_CNCcontrol"
        Me.grb_CNCcontrol.Size = New System.Drawing.Size(340, 311)
        Me.grb_CNCcontrol.TabIndex = 22
        Me.grb_CNCcontrol.TabStop = False
        Me.grb_CNCcontrol.Text = "CNC"
        '
        'grb_GRBL
        '
        Me.grb_GRBL.Controls.Add(Me.ckbUseSoftLimits)
        Me.grb_GRBL.Controls.Add(Me.btnFeedModeInfo)
        Me.grb_GRBL.Controls.Add(Me.btnReset)
        Me.grb_GRBL.Controls.Add(Me.btnBoardInfo)
        Me.grb_GRBL.Controls.Add(Me.ckb_MotorsStop)
        Me.grb_GRBL.Controls.Add(Me.btnSetting)
        Me.grb_GRBL.Controls.Add(Me.btnFeedStop)
        Me.grb_GRBL.Controls.Add(Me.btnFeedHold)
        Me.grb_GRBL.Location = New System.Drawing.Point(7, 53)
        Me.grb_GRBL.Name = "grb_GRBL"
        Me.grb_GRBL.Size = New System.Drawing.Size(157, 178)
        Me.grb_GRBL.TabIndex = 68
        Me.grb_GRBL.TabStop = False
        Me.grb_GRBL.Text = "Control"
        '
        'ckbUseSoftLimits
        '
        Me.ckbUseSoftLimits.Location = New System.Drawing.Point(11, 122)
        Me.ckbUseSoftLimits.Name = "ckbUseSoftLimits"
        Me.ckbUseSoftLimits.Size = New System.Drawing.Size(146, 18)
        Me.ckbUseSoftLimits.TabIndex = 69
        Me.ckbUseSoftLimits.Text = "Enable software limits"
        Me.ckbUseSoftLimits.UseVisualStyleBackColor = True
        '
        'btnFeedModeInfo
        '
        Me.btnFeedModeInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFeedModeInfo.BackgroundImage = CType(resources.GetObject("btnFeedModeInfo.BackgroundImage"), System.Drawing.Image)
        Me.btnFeedModeInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnFeedModeInfo.Location = New System.Drawing.Point(106, 73)
        Me.btnFeedModeInfo.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFeedModeInfo.Name = "btnFeedModeInfo"
        Me.btnFeedModeInfo.Size = New System.Drawing.Size(40, 40)
        Me.btnFeedModeInfo.TabIndex = 68
        Me.btnFeedModeInfo.Tag = "$G"
        Me.btnFeedModeInfo.UseVisualStyleBackColor = False
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReset.BackgroundImage = CType(resources.GetObject("btnReset.BackgroundImage"), System.Drawing.Image)
        Me.btnReset.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnReset.Location = New System.Drawing.Point(106, 22)
        Me.btnReset.Margin = New System.Windows.Forms.Padding(2)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(40, 40)
        Me.btnReset.TabIndex = 67
        Me.btnReset.Tag = "~"
        Me.btnReset.Text = " "
        Me.btnReset.UseVisualStyleBackColor = False
        '
        'ckb_MotorsStop
        '
        Me.ckb_MotorsStop.AutoSize = True
        Me.ckb_MotorsStop.Checked = True
        Me.ckb_MotorsStop.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckb_MotorsStop.Location = New System.Drawing.Point(89, 52)
        Me.ckb_MotorsStop.Margin = New System.Windows.Forms.Padding(2)
        Me.ckb_MotorsStop.Name = "ckb_MotorsStop"
        Me.ckb_MotorsStop.Size = New System.Drawing.Size(15, 14)
        Me.ckb_MotorsStop.TabIndex = 41
        Me.ckb_MotorsStop.UseVisualStyleBackColor = True
        '
        'grb_WorkCoords
        '
        Me.grb_WorkCoords.Controls.Add(Me.lblMCO)
        Me.grb_WorkCoords.Controls.Add(Me.lblWCO)
        Me.grb_WorkCoords.Controls.Add(Me.btnHomeMachine)
        Me.grb_WorkCoords.Controls.Add(Me.ckbFastHoming)
        Me.grb_WorkCoords.Controls.Add(Me.lblAMachine)
        Me.grb_WorkCoords.Controls.Add(Me.btnHomeWork)
        Me.grb_WorkCoords.Controls.Add(Me.lblXMachine)
        Me.grb_WorkCoords.Controls.Add(Me.lblYMachine)
        Me.grb_WorkCoords.Controls.Add(Me.btnZeroA)
        Me.grb_WorkCoords.Controls.Add(Me.lblZMachine)
        Me.grb_WorkCoords.Controls.Add(Me.btnZeroWork)
        Me.grb_WorkCoords.Controls.Add(Me.lblAWork)
        Me.grb_WorkCoords.Controls.Add(Me.lblXWork)
        Me.grb_WorkCoords.Controls.Add(Me.btnZeroZ)
        Me.grb_WorkCoords.Controls.Add(Me.lblYWork)
        Me.grb_WorkCoords.Controls.Add(Me.btnZeroY)
        Me.grb_WorkCoords.Controls.Add(Me.lblZWork)
        Me.grb_WorkCoords.Controls.Add(Me.btnZeroX)
        Me.grb_WorkCoords.Location = New System.Drawing.Point(170, 53)
        Me.grb_WorkCoords.Name = "grb_WorkCoords"
        Me.grb_WorkCoords.Size = New System.Drawing.Size(163, 178)
        Me.grb_WorkCoords.TabIndex = 66
        Me.grb_WorkCoords.TabStop = False
        Me.grb_WorkCoords.Text = "Coordinates"
        '
        'lblMCO
        '
        Me.lblMCO.Location = New System.Drawing.Point(107, 21)
        Me.lblMCO.Name = "lblMCO"
        Me.lblMCO.Size = New System.Drawing.Size(49, 16)
        Me.lblMCO.TabIndex = 66
        Me.lblMCO.Text = "Machine"
        '
        'lblWCO
        '
        Me.lblWCO.Location = New System.Drawing.Point(45, 21)
        Me.lblWCO.Name = "lblWCO"
        Me.lblWCO.Size = New System.Drawing.Size(42, 16)
        Me.lblWCO.TabIndex = 64
        Me.lblWCO.Text = "Work"
        '
        'ckbFastHoming
        '
        Me.ckbFastHoming.Location = New System.Drawing.Point(76, 155)
        Me.ckbFastHoming.Name = "ckbFastHoming"
        Me.ckbFastHoming.Size = New System.Drawing.Size(14, 14)
        Me.ckbFastHoming.TabIndex = 65
        Me.ckbFastHoming.UseVisualStyleBackColor = True
        '
        'grb_OVR
        '
        Me.grb_OVR.Controls.Add(Me.lblOVRSpinRate)
        Me.grb_OVR.Controls.Add(Me.lblOVRFeedRate)
        Me.grb_OVR.Controls.Add(Me.lblOVRSpindle)
        Me.grb_OVR.Controls.Add(Me.btnOVRSpindleMinus)
        Me.grb_OVR.Controls.Add(Me.btnOVRSpindleReset)
        Me.grb_OVR.Controls.Add(Me.btnOVRSpindlePlus)
        Me.grb_OVR.Controls.Add(Me.lblOVRFeed)
        Me.grb_OVR.Controls.Add(Me.btnOVRFeedMinus)
        Me.grb_OVR.Controls.Add(Me.btnOVRFeedReset)
        Me.grb_OVR.Controls.Add(Me.btnOVRFeedPlus)
        Me.grb_OVR.Location = New System.Drawing.Point(8, 237)
        Me.grb_OVR.Name = "grb_OVR"
        Me.grb_OVR.Size = New System.Drawing.Size(325, 67)
        Me.grb_OVR.TabIndex = 62
        Me.grb_OVR.TabStop = False
        Me.grb_OVR.Text = "Speeds"
        '
        'lblOVRSpinRate
        '
        Me.lblOVRSpinRate.Location = New System.Drawing.Point(110, 43)
        Me.lblOVRSpinRate.Name = "lblOVRSpinRate"
        Me.lblOVRSpinRate.Size = New System.Drawing.Size(69, 16)
        Me.lblOVRSpinRate.TabIndex = 63
        Me.lblOVRSpinRate.Text = "---"
        '
        'lblOVRFeedRate
        '
        Me.lblOVRFeedRate.Location = New System.Drawing.Point(110, 19)
        Me.lblOVRFeedRate.Name = "lblOVRFeedRate"
        Me.lblOVRFeedRate.Size = New System.Drawing.Size(69, 16)
        Me.lblOVRFeedRate.TabIndex = 62
        Me.lblOVRFeedRate.Text = "---"
        '
        'lblOVRSpindle
        '
        Me.lblOVRSpindle.Location = New System.Drawing.Point(9, 43)
        Me.lblOVRSpindle.Name = "lblOVRSpindle"
        Me.lblOVRSpindle.Size = New System.Drawing.Size(100, 16)
        Me.lblOVRSpindle.TabIndex = 61
        Me.lblOVRSpindle.Text = "Spindle / HotWire"
        '
        'btnOVRSpindleMinus
        '
        Me.btnOVRSpindleMinus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOVRSpindleMinus.Location = New System.Drawing.Point(180, 38)
        Me.btnOVRSpindleMinus.Name = "btnOVRSpindleMinus"
        Me.btnOVRSpindleMinus.Size = New System.Drawing.Size(45, 23)
        Me.btnOVRSpindleMinus.TabIndex = 60
        Me.btnOVRSpindleMinus.Text = "-10%"
        Me.btnOVRSpindleMinus.UseVisualStyleBackColor = False
        '
        'btnOVRSpindleReset
        '
        Me.btnOVRSpindleReset.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOVRSpindleReset.Location = New System.Drawing.Point(231, 38)
        Me.btnOVRSpindleReset.Name = "btnOVRSpindleReset"
        Me.btnOVRSpindleReset.Size = New System.Drawing.Size(35, 23)
        Me.btnOVRSpindleReset.TabIndex = 59
        Me.btnOVRSpindleReset.Text = ">0<"
        Me.btnOVRSpindleReset.UseVisualStyleBackColor = False
        '
        'btnOVRSpindlePlus
        '
        Me.btnOVRSpindlePlus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOVRSpindlePlus.Location = New System.Drawing.Point(272, 38)
        Me.btnOVRSpindlePlus.Name = "btnOVRSpindlePlus"
        Me.btnOVRSpindlePlus.Size = New System.Drawing.Size(45, 23)
        Me.btnOVRSpindlePlus.TabIndex = 58
        Me.btnOVRSpindlePlus.Text = "+10%"
        Me.btnOVRSpindlePlus.UseVisualStyleBackColor = False
        '
        'lblOVRFeed
        '
        Me.lblOVRFeed.Location = New System.Drawing.Point(9, 19)
        Me.lblOVRFeed.Name = "lblOVRFeed"
        Me.lblOVRFeed.Size = New System.Drawing.Size(100, 16)
        Me.lblOVRFeed.TabIndex = 57
        Me.lblOVRFeed.Text = "Feed rate (mm/min)"
        '
        'btnOVRFeedMinus
        '
        Me.btnOVRFeedMinus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOVRFeedMinus.Location = New System.Drawing.Point(180, 14)
        Me.btnOVRFeedMinus.Name = "btnOVRFeedMinus"
        Me.btnOVRFeedMinus.Size = New System.Drawing.Size(45, 23)
        Me.btnOVRFeedMinus.TabIndex = 44
        Me.btnOVRFeedMinus.Text = "-10%"
        Me.btnOVRFeedMinus.UseVisualStyleBackColor = False
        '
        'btnOVRFeedReset
        '
        Me.btnOVRFeedReset.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOVRFeedReset.Location = New System.Drawing.Point(231, 14)
        Me.btnOVRFeedReset.Name = "btnOVRFeedReset"
        Me.btnOVRFeedReset.Size = New System.Drawing.Size(35, 23)
        Me.btnOVRFeedReset.TabIndex = 43
        Me.btnOVRFeedReset.Text = ">0<"
        Me.btnOVRFeedReset.UseVisualStyleBackColor = False
        '
        'btnOVRFeedPlus
        '
        Me.btnOVRFeedPlus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOVRFeedPlus.Location = New System.Drawing.Point(272, 14)
        Me.btnOVRFeedPlus.Name = "btnOVRFeedPlus"
        Me.btnOVRFeedPlus.Size = New System.Drawing.Size(45, 23)
        Me.btnOVRFeedPlus.TabIndex = 42
        Me.btnOVRFeedPlus.Text = "+10%"
        Me.btnOVRFeedPlus.UseVisualStyleBackColor = False
        '
        'lbl_AxisX
        '
        Me.lbl_AxisX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_AxisX.Location = New System.Drawing.Point(1123, 335)
        Me.lbl_AxisX.Name = "lbl_AxisX"
        Me.lbl_AxisX.Size = New System.Drawing.Size(15, 15)
        Me.lbl_AxisX.TabIndex = 31
        Me.lbl_AxisX.Text = "X"
        '
        'lblAxisA
        '
        Me.lblAxisA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAxisA.Location = New System.Drawing.Point(1123, 643)
        Me.lblAxisA.Name = "lblAxisA"
        Me.lblAxisA.Size = New System.Drawing.Size(15, 15)
        Me.lblAxisA.TabIndex = 32
        Me.lblAxisA.Text = "A"
        '
        'lblAxisZ
        '
        Me.lblAxisZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAxisZ.Location = New System.Drawing.Point(626, 353)
        Me.lblAxisZ.Name = "lblAxisZ"
        Me.lblAxisZ.Size = New System.Drawing.Size(15, 15)
        Me.lblAxisZ.TabIndex = 33
        Me.lblAxisZ.Text = "Z"
        '
        'lblAxisY
        '
        Me.lblAxisY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAxisY.Location = New System.Drawing.Point(626, 41)
        Me.lblAxisY.Name = "lblAxisY"
        Me.lblAxisY.Size = New System.Drawing.Size(15, 15)
        Me.lblAxisY.TabIndex = 34
        Me.lblAxisY.Text = "Y"
        '
        'btnZoom
        '
        Me.btnZoom.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnZoom.BackgroundImage = _Resources.Button_ZoomPlus
        Me.btnZoom.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnZoom.Location = New System.Drawing.Point(1107, 36)
        Me.btnZoom.Margin = New System.Windows.Forms.Padding(2)
        Me.btnZoom.Name = "btnZoom"
        Me.btnZoom.Size = New System.Drawing.Size(30, 30)
        Me.btnZoom.TabIndex = 61
        Me.btnZoom.Tag = "Zoom"
        Me.btnZoom.UseVisualStyleBackColor = False
        '
        'lblMenu1
        '
        Me.lblMenu1.Location = New System.Drawing.Point(8, 8)
        Me.lblMenu1.Name = "lblMenu1"
        Me.lblMenu1.Size = New System.Drawing.Size(39, 17)
        Me.lblMenu1.TabIndex = 63
        Me.lblMenu1.Text = "GRBL"
        '
        'lblMenu2
        '
        Me.lblMenu2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblMenu2.Location = New System.Drawing.Point(270, 8)
        Me.lblMenu2.Name = "lblMenu2"
        Me.lblMenu2.Size = New System.Drawing.Size(40, 17)
        Me.lblMenu2.TabIndex = 64
        Me.lblMenu2.Text = "Config."
        '
        'cbbPorts
        '
        Me.cbbPorts.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbbPorts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbPorts.FormattingEnabled = True
        Me.cbbPorts.Location = New System.Drawing.Point(46, 4)
        Me.cbbPorts.Name = "cbbPorts"
        Me.cbbPorts.Size = New System.Drawing.Size(64, 21)
        Me.cbbPorts.TabIndex = 65
        '
        'btn_PortState
        '
        Me.btn_PortState.BackColor = System.Drawing.Color.Red
        Me.btn_PortState.Enabled = False
        Me.btn_PortState.ForeColor = System.Drawing.SystemColors.MenuText
        Me.btn_PortState.Location = New System.Drawing.Point(205, 3)
        Me.btn_PortState.Name = "btn_PortState"
        Me.btn_PortState.Size = New System.Drawing.Size(20, 24)
        Me.btn_PortState.TabIndex = 66
        Me.btn_PortState.UseVisualStyleBackColor = False
        '
        'btnOpenPort
        '
        Me.btnOpenPort.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOpenPort.BackgroundImage = _Resources.Button_Connect
        Me.btnOpenPort.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnOpenPort.Location = New System.Drawing.Point(226, 3)
        Me.btnOpenPort.Name = "btnOpenPort"
        Me.btnOpenPort.Size = New System.Drawing.Size(25, 24)
        Me.btnOpenPort.TabIndex = 67
        Me.btnOpenPort.Tag = "Connect"
        Me.btnOpenPort.UseVisualStyleBackColor = False
        '
        'cbbMachine
        '
        Me.cbbMachine.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbbMachine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbMachine.FormattingEnabled = True
        Me.cbbMachine.Location = New System.Drawing.Point(312, 4)
        Me.cbbMachine.Name = "cbbMachine"
        Me.cbbMachine.Size = New System.Drawing.Size(109, 21)
        Me.cbbMachine.TabIndex = 68
        '
        'btnFlashArduino
        '
        Me.btnFlashArduino.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFlashArduino.BackgroundImage = CType(resources.GetObject("btnFlashArduino.BackgroundImage"), System.Drawing.Image)
        Me.btnFlashArduino.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnFlashArduino.Location = New System.Drawing.Point(440, 2)
        Me.btnFlashArduino.Name = "btnFlashArduino"
        Me.btnFlashArduino.Size = New System.Drawing.Size(25, 24)
        Me.btnFlashArduino.TabIndex = 69
        Me.btnFlashArduino.UseVisualStyleBackColor = False
        '
        'btnUserManual
        '
        Me.btnUserManual.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnUserManual.BackgroundImage = CType(resources.GetObject("btnUserManual.BackgroundImage"), System.Drawing.Image)
        Me.btnUserManual.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnUserManual.Location = New System.Drawing.Point(471, 2)
        Me.btnUserManual.Name = "btnUserManual"
        Me.btnUserManual.Size = New System.Drawing.Size(29, 24)
        Me.btnUserManual.TabIndex = 70
        Me.btnUserManual.UseVisualStyleBackColor = False
        '
        'btnCredits
        '
        Me.btnCredits.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCredits.BackgroundImage = CType(resources.GetObject("btnCredits.BackgroundImage"), System.Drawing.Image)
        Me.btnCredits.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnCredits.Location = New System.Drawing.Point(506, 2)
        Me.btnCredits.Name = "btnCredits"
        Me.btnCredits.Size = New System.Drawing.Size(27, 24)
        Me.btnCredits.TabIndex = 71
        Me.btnCredits.UseVisualStyleBackColor = False
        '
        'btnRegister
        '
        Me.btnRegister.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRegister.BackgroundImage = CType(resources.GetObject("btnRegister.BackgroundImage"), System.Drawing.Image)
        Me.btnRegister.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnRegister.Location = New System.Drawing.Point(539, 3)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(30, 24)
        Me.btnRegister.TabIndex = 72
        Me.btnRegister.UseVisualStyleBackColor = False
        '
        'cbbLanguage
        '
        Me.cbbLanguage.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbLanguage.FormattingEnabled = True
        Me.cbbLanguage.Location = New System.Drawing.Point(1031, 4)
        Me.cbbLanguage.Name = "cbbLanguage"
        Me.cbbLanguage.Size = New System.Drawing.Size(109, 21)
        Me.cbbLanguage.TabIndex = 73
        '
        'cbbMCU
        '
        Me.cbbMCU.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbbMCU.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbMCU.FormattingEnabled = True
        Me.cbbMCU.Location = New System.Drawing.Point(115, 4)
        Me.cbbMCU.Name = "cbbMCU"
        Me.cbbMCU.Size = New System.Drawing.Size(87, 21)
        Me.cbbMCU.TabIndex = 74
        '
        'lbl_Line1
        '
        Me.lbl_Line1.BackColor = System.Drawing.Color.DarkGray
        Me.lbl_Line1.Location = New System.Drawing.Point(2, 30)
        Me.lbl_Line1.Name = "lbl_Line1"
        Me.lbl_Line1.Size = New System.Drawing.Size(1140, 1)
        Me.lbl_Line1.TabIndex = 75
        '
        'lbl_Line2
        '
        Me.lbl_Line2.BackColor = System.Drawing.Color.DarkGray
        Me.lbl_Line2.Location = New System.Drawing.Point(261, 4)
        Me.lbl_Line2.Name = "lbl_Line2"
        Me.lbl_Line2.Size = New System.Drawing.Size(1, 20)
        Me.lbl_Line2.TabIndex = 76
        '
        'lbl_Line3
        '
        Me.lbl_Line3.BackColor = System.Drawing.Color.DarkGray
        Me.lbl_Line3.Location = New System.Drawing.Point(431, 4)
        Me.lbl_Line3.Name = "lbl_Line3"
        Me.lbl_Line3.Size = New System.Drawing.Size(1, 20)
        Me.lbl_Line3.TabIndex = 77
        '
        'lbl_Line4
        '
        Me.lbl_Line4.BackColor = System.Drawing.Color.DarkGray
        Me.lbl_Line4.Location = New System.Drawing.Point(578, 4)
        Me.lbl_Line4.Name = "lbl_Line4"
        Me.lbl_Line4.Size = New System.Drawing.Size(1, 20)
        Me.lbl_Line4.TabIndex = 78
        '
        'lbl_LineY
        '
        Me.lbl_LineY.BackColor = System.Drawing.Color.DarkGray
        Me.lbl_LineY.Location = New System.Drawing.Point(631, 65)
        Me.lbl_LineY.Name = "lbl_LineY"
        Me.lbl_LineY.Size = New System.Drawing.Size(1, 282)
        Me.lbl_LineY.TabIndex = 79
        '
        'lbl_LineX
        '
        Me.lbl_LineX.BackColor = System.Drawing.Color.DarkGray
        Me.lbl_LineX.Location = New System.Drawing.Point(632, 346)
        Me.lbl_LineX.Name = "lbl_LineX"
        Me.lbl_LineX.Size = New System.Drawing.Size(485, 1)
        Me.lbl_LineX.TabIndex = 80
        '
        'lbl_LineZ
        '
        Me.lbl_LineZ.BackColor = System.Drawing.Color.DarkGray
        Me.lbl_LineZ.Location = New System.Drawing.Point(631, 372)
        Me.lbl_LineZ.Name = "lbl_LineZ"
        Me.lbl_LineZ.Size = New System.Drawing.Size(1, 282)
        Me.lbl_LineZ.TabIndex = 81
        '
        'lbl_LineA
        '
        Me.lbl_LineA.BackColor = System.Drawing.Color.DarkGray
        Me.lbl_LineA.Location = New System.Drawing.Point(632, 653)
        Me.lbl_LineA.Name = "lbl_LineA"
        Me.lbl_LineA.Size = New System.Drawing.Size(485, 1)
        Me.lbl_LineA.TabIndex = 82
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(1144, 661)
        Me.Controls.Add(Me.lbl_LineA)
        Me.Controls.Add(Me.lbl_LineZ)
        Me.Controls.Add(Me.lbl_LineX)
        Me.Controls.Add(Me.cbbMCU)
        Me.Controls.Add(Me.lbl_LineY)
        Me.Controls.Add(Me.lbl_Line4)
        Me.Controls.Add(Me.lbl_Line3)
        Me.Controls.Add(Me.lbl_Line2)
        Me.Controls.Add(Me.lbl_Line1)
        Me.Controls.Add(Me.lblAxisA)
        Me.Controls.Add(Me.lblAxisZ)
        Me.Controls.Add(Me.lbl_AxisX)
        Me.Controls.Add(Me.lblAxisY)
        Me.Controls.Add(Me.cbbLanguage)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.btnCredits)
        Me.Controls.Add(Me.btnUserManual)
        Me.Controls.Add(Me.btnFlashArduino)
        Me.Controls.Add(Me.cbbMachine)
        Me.Controls.Add(Me.btnOpenPort)
        Me.Controls.Add(Me.btn_PortState)
        Me.Controls.Add(Me.cbbPorts)
        Me.Controls.Add(Me.lblMenu2)
        Me.Controls.Add(Me.lblMenu1)
        Me.Controls.Add(Me.btnZoom)
        Me.Controls.Add(Me.grb_CNCcontrol)
        Me.Controls.Add(Me.grb_Jog)
        Me.Controls.Add(Me.grb_Gcode)
        Me.Controls.Add(Me.ptbAZ)
        Me.Controls.Add(Me.ptbXY)
        Me.Controls.Add(Me.grb_Console)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FormMain"
        Me.Text = "CallaVan"
        Me.grb_Console.ResumeLayout(false)
        Me.grb_Console.PerformLayout
        CType(Me.ptbXY,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ptbAZ,System.ComponentModel.ISupportInitialize).EndInit
        Me.grb_Gcode.ResumeLayout(false)
        Me.grb_Gcode.PerformLayout
        Me.grb_Jog.ResumeLayout(false)
        Me.grb_Jog.PerformLayout
        Me.grb_CNCcontrol.ResumeLayout(false)
        Me.grb_GRBL.ResumeLayout(false)
        Me.grb_GRBL.PerformLayout
        Me.grb_WorkCoords.ResumeLayout(false)
        Me.grb_WorkCoords.PerformLayout
        Me.grb_OVR.ResumeLayout(false)
        Me.ResumeLayout(false)

    End Sub

    Friend WithEvents txbInfo As System.Windows.Forms.TextBox
    Friend WithEvents lblXWork As System.Windows.Forms.Label
    Friend WithEvents lblYWork As System.Windows.Forms.Label
    Friend WithEvents lblZWork As System.Windows.Forms.Label
    Friend WithEvents lblXMachine As System.Windows.Forms.Label
    Friend WithEvents lblYMachine As System.Windows.Forms.Label
    Friend WithEvents lblZMachine As System.Windows.Forms.Label
    Friend WithEvents btnJogXPos As System.Windows.Forms.Button
    Friend WithEvents btnFileOpen As System.Windows.Forms.Button
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents btnFileSend As System.Windows.Forms.Button
    Friend WithEvents ProgressBarFile As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents txbSend As System.Windows.Forms.TextBox
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents ckbVerbose As System.Windows.Forms.CheckBox
    Friend WithEvents btnHomeWork As System.Windows.Forms.Button
    Friend WithEvents btnYZneg As System.Windows.Forms.Button
    Friend WithEvents btnYZPos As System.Windows.Forms.Button
    Friend WithEvents btnJog5 As System.Windows.Forms.Button
    Friend WithEvents btnJog4 As System.Windows.Forms.Button
    Friend WithEvents btnJog3 As System.Windows.Forms.Button
    Friend WithEvents btnJog2 As System.Windows.Forms.Button
    Friend WithEvents btnJog1 As System.Windows.Forms.Button
    Friend WithEvents btnHomeMachine As System.Windows.Forms.Button
    Friend WithEvents btnZNeg As System.Windows.Forms.Button
    Friend WithEvents btnZPos As System.Windows.Forms.Button
    Friend WithEvents btnYNeg As System.Windows.Forms.Button
    Friend WithEvents btnYPos As System.Windows.Forms.Button
    Friend WithEvents btnXAneg As System.Windows.Forms.Button
    Friend WithEvents btnXAPos As System.Windows.Forms.Button
    Friend WithEvents btnANeg As System.Windows.Forms.Button
    Friend WithEvents btnAPos As System.Windows.Forms.Button
    Friend WithEvents btnJogXNeg As System.Windows.Forms.Button
    Friend WithEvents lblAZ As System.Windows.Forms.Label
    Friend WithEvents lblXY As System.Windows.Forms.Label
    Friend WithEvents lblDual As System.Windows.Forms.Label
    Friend WithEvents btnFeedStop As System.Windows.Forms.Button
    Friend WithEvents btnSetting As System.Windows.Forms.Button
    Friend WithEvents btnZeroA As System.Windows.Forms.Button
    Friend WithEvents lblAWork As System.Windows.Forms.Label
    Friend WithEvents lblAMachine As System.Windows.Forms.Label
    Friend WithEvents lblAlert As System.Windows.Forms.Label
    Friend WithEvents btnZeroWork As System.Windows.Forms.Button
    Friend WithEvents btnZeroZ As System.Windows.Forms.Button
    Friend WithEvents btnZeroY As System.Windows.Forms.Button
    Friend WithEvents btnZeroX As System.Windows.Forms.Button
    Friend WithEvents btnFeedHold As System.Windows.Forms.Button
    Friend WithEvents TimerClearAlert As System.Windows.Forms.Timer
    Friend WithEvents grb_Console As System.Windows.Forms.GroupBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnBoardInfo As System.Windows.Forms.Button
    Friend WithEvents grb_Gcode As System.Windows.Forms.GroupBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents btnFileEdit As System.Windows.Forms.Button
    Friend WithEvents grb_Jog As System.Windows.Forms.GroupBox
    Friend WithEvents ckbM4 As System.Windows.Forms.CheckBox
    Friend WithEvents btnRecord As System.Windows.Forms.Button
    Friend WithEvents ckbKeepTrace As System.Windows.Forms.CheckBox
    Friend WithEvents btnFeedRatio4 As System.Windows.Forms.Button
    Friend WithEvents btnFeedRatio3 As System.Windows.Forms.Button
    Friend WithEvents btnFeedRatio2 As System.Windows.Forms.Button
    Friend WithEvents btnFeedRatio1 As System.Windows.Forms.Button
    Friend WithEvents lblJog As System.Windows.Forms.Label
    Friend WithEvents txbSpindle As System.Windows.Forms.TextBox
    Friend WithEvents btnSpindle As System.Windows.Forms.Button
    Friend WithEvents txbFeedRate As System.Windows.Forms.TextBox
    Friend WithEvents lblFeedRate As System.Windows.Forms.Label
    Friend WithEvents lblSpindle As System.Windows.Forms.Label
    Friend WithEvents ckbJoystick As System.Windows.Forms.CheckBox
    Friend WithEvents ckbJogUseG93 As System.Windows.Forms.CheckBox
    Friend WithEvents grb_CNCcontrol As System.Windows.Forms.GroupBox
    Friend WithEvents grb_GRBL As System.Windows.Forms.GroupBox
    Friend WithEvents ckbUseSoftLimits As System.Windows.Forms.CheckBox
    Friend WithEvents btnFeedModeInfo As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents ckb_MotorsStop As System.Windows.Forms.CheckBox
    Friend WithEvents grb_WorkCoords As System.Windows.Forms.GroupBox
    Friend WithEvents lblMCO As System.Windows.Forms.Label
    Friend WithEvents lblWCO As System.Windows.Forms.Label
    Friend WithEvents ckbFastHoming As System.Windows.Forms.CheckBox
    Friend WithEvents grb_OVR As System.Windows.Forms.GroupBox
    Friend WithEvents lblOVRSpinRate As System.Windows.Forms.Label
    Friend WithEvents lblOVRFeedRate As System.Windows.Forms.Label
    Friend WithEvents lblOVRSpindle As System.Windows.Forms.Label
    Friend WithEvents btnOVRSpindleMinus As System.Windows.Forms.Button
    Friend WithEvents btnOVRSpindleReset As System.Windows.Forms.Button
    Friend WithEvents btnOVRSpindlePlus As System.Windows.Forms.Button
    Friend WithEvents lblOVRFeed As System.Windows.Forms.Label
    Friend WithEvents btnOVRFeedMinus As System.Windows.Forms.Button
    Friend WithEvents btnOVRFeedReset As System.Windows.Forms.Button
    Friend WithEvents btnOVRFeedPlus As System.Windows.Forms.Button
    Friend WithEvents lbl_AxisX As System.Windows.Forms.Label
    Friend WithEvents lblAxisA As System.Windows.Forms.Label
    Friend WithEvents lblAxisZ As System.Windows.Forms.Label
    Friend WithEvents lblAxisY As System.Windows.Forms.Label
    Friend WithEvents btnZoom As System.Windows.Forms.Button
    Friend WithEvents lblMenu1 As System.Windows.Forms.Label
    Friend WithEvents lblMenu2 As System.Windows.Forms.Label
    Friend WithEvents cbbPorts As System.Windows.Forms.ComboBox
    Friend WithEvents btn_PortState As System.Windows.Forms.Button
    Friend WithEvents btnOpenPort As System.Windows.Forms.Button
    Friend WithEvents cbbMachine As System.Windows.Forms.ComboBox
    Friend WithEvents btnFlashArduino As System.Windows.Forms.Button
    Friend WithEvents btnUserManual As System.Windows.Forms.Button
    Friend WithEvents btnCredits As System.Windows.Forms.Button
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents cbbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents TimerJog As System.Windows.Forms.Timer
    Friend WithEvents cbbMCU As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Line1 As System.Windows.Forms.Label
    Friend WithEvents lbl_Line2 As System.Windows.Forms.Label
    Friend WithEvents lbl_Line3 As System.Windows.Forms.Label
    Friend WithEvents lbl_Line4 As System.Windows.Forms.Label
    Friend WithEvents lbl_LineY As System.Windows.Forms.Label
    Friend WithEvents lbl_LineX As System.Windows.Forms.Label
    Friend WithEvents lbl_LineZ As System.Windows.Forms.Label
    Friend WithEvents lbl_LineA As System.Windows.Forms.Label
End Class
