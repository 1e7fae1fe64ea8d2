Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelHardwareInterface As System.Windows.Forms.Label
    Friend WithEvents ButtonSupportWebsite As System.Windows.Forms.Button
    Public WithEvents LabelHardwareSerial As System.Windows.Forms.Label
    Public WithEvents LabelHardwareVersion As System.Windows.Forms.Label
    Public WithEvents LabelHardwareModel As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents ButtonCopyTroubleShooterReport As System.Windows.Forms.Button
    Friend WithEvents TextBoxHForceCalFactor As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxVForceCalFactor As System.Windows.Forms.TextBox
    Friend WithEvents ListBoxSplitTimeDistance As System.Windows.Forms.ListBox
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents LabelHardwareManufacturer As System.Windows.Forms.Label
    Friend WithEvents TextBoxDistanceCalibration As System.Windows.Forms.TextBox
    Friend WithEvents TChartGraphs As Steema.TeeChart.TChart
    Friend WithEvents TChartLive As Steema.TeeChart.TChart
    Friend WithEvents TabControlTrial As System.Windows.Forms.TabControl
    Friend WithEvents TabPageProgram As System.Windows.Forms.TabPage
    Friend WithEvents TabPagePacer As System.Windows.Forms.TabPage
    Friend WithEvents TabPageEndpoint As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxVisualStageCue As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCountInStage As System.Windows.Forms.CheckBox
    Public WithEvents ButtonStartProgram As System.Windows.Forms.Button
    Friend WithEvents LabelInstruction As System.Windows.Forms.Label
    Friend WithEvents LabelStageTime As System.Windows.Forms.Label
    Friend WithEvents LabelTargetSpeed As System.Windows.Forms.Label
    Friend WithEvents LabelStage As System.Windows.Forms.Label
    Friend WithEvents LabelBrake As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownBrake As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LabelPacerPosition As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LabelPacerDistance As System.Windows.Forms.Label
    Friend WithEvents ButLoadPacer As System.Windows.Forms.Button
    Friend WithEvents TextWorkTarget As System.Windows.Forms.TextBox
    Friend WithEvents TextSpeedTarget As System.Windows.Forms.TextBox
    Friend WithEvents TextDistanceTarget As System.Windows.Forms.TextBox
    Friend WithEvents TextTimeTarget As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxWorkEndpoint As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSpeedEndPoint As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDistanceEndPoint As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTimeEndPoint As System.Windows.Forms.CheckBox
    Friend WithEvents FastLineDistance As Steema.TeeChart.Styles.FastLine
    Friend WithEvents FastLineVelocity As Steema.TeeChart.Styles.FastLine
    Friend WithEvents FastLinePower As Steema.TeeChart.Styles.FastLine
    Friend WithEvents FastLineHForce As Steema.TeeChart.Styles.FastLine
    Friend WithEvents FastLineVForce As Steema.TeeChart.Styles.FastLine
    Friend WithEvents FastLineTarget As Steema.TeeChart.Styles.FastLine
    Friend WithEvents FastLineHeartRate As Steema.TeeChart.Styles.FastLine
    Friend WithEvents FastLinePerson As Steema.TeeChart.Styles.FastLine
    Friend WithEvents FastLinePacer As Steema.TeeChart.Styles.FastLine
    Friend WithEvents GridProgram As SourceGrid2.Grid
    Friend WithEvents DataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents TabPageGait As System.Windows.Forms.TabPage
    Friend WithEvents TChartStride As Steema.TeeChart.TChart
    Friend WithEvents FastLineStrideLength As Steema.TeeChart.Styles.FastLine
    Friend WithEvents FastLineStrideRate As Steema.TeeChart.Styles.FastLine
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSoundCues As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonPoundsUnits As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonNUnits As System.Windows.Forms.RadioButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.PanelBottom = New Panel()
        Me.TabPageDashBoard = New TabPage()
        Me.TabPageProgramDesigner = New TabPage()
        Me.TabPageReport = New TabPage()
        Me.TabPageGraph = New TabPage()
        Me.TabPageGait = New TabPage()
        Me.TabPageSquad = New TabPage()
        Me.TabPageOption = New TabPage()
        Me.TabPageHelp = New TabPage()
        Me.LabelFlashMessage = New Label()
        Me.TChartLive = New Steema.TeeChart.TChart()
        Me.FastLinePerson = New Steema.TeeChart.Styles.FastLine()
        Me.FastLinePacer = New Steema.TeeChart.Styles.FastLine()
        Me.GroupBoxNumberDisplay = New GroupBox()
        Me.LabelTime2 = New Label()
        Me.lblTime = New Label()
        Me.LabelTimeUnits = New Label()
        Me.LabelDistance2 = New Label()
        Me.lblDistance = New Label()
        Me.LabelDistanceUnits = New Label()
        Me.LabelVelocity2 = New Label()
        Me.lblSpeed = New Label()
        Me.LabelSpeedUnits = New Label()
        Me.LabelForce2 = New Label()
        Me.lblHForce = New Label()
        Me.LabelForceUnits = New Label()
        Me.LabelWork2 = New Label()
        Me.lblWork = New Label()
        Me.LabelWorkUnits = New Label()
        Me.LabelPower2 = New Label()
        Me.lblPower = New Label()
        Me.LabelPowerUnits = New Label()
        Me.LabelHeartRate2 = New Label()
        Me.LabelHeartRate = New Label()
        Me.Label32 = New Label()
        Me.TabControlTrial = New System.Windows.Forms.TabControl()
        Me.TabPageProgram = New TabPage()
        Me.TabPagePacer = New TabPage()
        Me.TabPageEndpoint = New TabPage()
        Me.TabPageStartPoint = New TabPage()
        Me.CheckBoxCountIn = New CheckBox()
        Me.CheckBoxRecoveryFile = New CheckBox()
        Me.CheckBoxRealtimeGait = New CheckBox()
        Me.CheckBoxShowGameConsole = New CheckBox()
        Me.CheckBoxExcelOutput = New CheckBox()
        Me.LabelMessage = New Label()
        Me.LabelDataSaved = New Label()
        Me.Label27 = New Label()
        Me.LabelAverageSampleRate = New Label()
        Me.Label28 = New Label()
        Me.LabelSampleCount = New Label()
        Me.ButtonStartProgram = New Button()
        Me.CheckBoxVisualStageCue = New CheckBox()
        Me.CheckBoxSoundCues = New CheckBox()
        Me.CheckBoxCountInStage = New CheckBox()
        Me.LabelBrake = New Label()
        Me.NumericUpDownBrake = New NumericUpDown()
        Me.LabelStage = New Label()
        Me.LabelTargetSpeed = New Label()
        Me.LabelStageTime = New Label()
        Me.LabelInstruction = New Label()
        Me.ButLoadPacer = New Button()
        Me.Label10 = New Label()
        Me.LabelPacerPosition = New Label()
        Me.Label9 = New Label()
        Me.LabelPacerDistance = New Label()
        Me.CheckBoxTimeEndPoint = New CheckBox()
        Me.TextTimeTarget = New TextBox()
        Me.CheckBoxDistanceEndPoint = New CheckBox()
        Me.TextDistanceTarget = New TextBox()
        Me.CheckBoxSpeedEndPoint = New CheckBox()
        Me.TextSpeedTarget = New TextBox()
        Me.CheckBoxWorkEndpoint = New CheckBox()
        Me.TextWorkTarget = New TextBox()
        Me.CheckBoxStartTime = New CheckBox()
        Me.TextBoxStartTime = New TextBox()
        Me.CheckBoxStartDistance = New CheckBox()
        Me.TextBoxStartDistance = New TextBox()
        Me.CheckBoxStartSpeed = New CheckBox()
        Me.TextBoxStartSpeed = New TextBox()
        Me.Label4 = New Label()
        Me.TextBoxProgramDescription = New TextBox()
        Me.GridProgram = New SourceGrid2.Grid()
        Me.PanelProgramButtons = New Panel()
        Me.ButtonNewProgram = New Button()
        Me.ButtonLoadProgram = New Button()
        Me.ButtonSaveProgram = New Button()
        Me.ButtonCreatePacer = New Button()
        Me.RichTextBoxReport = New RichTextBox()
        Me.PanelReportOptions = New Panel()
        Me.ButtonGenerateReport = New Button()
        Me.ButtonSaveReport = New Button()
        Me.ButtonCopyReport = New Button()
        Me.ButtonEmailReport = New Button()
        Me.ButtonSaveToExcel = New Button()
        Me.TChartGraphs = New Steema.TeeChart.TChart()
        Me.FastLineDistance = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineVelocity = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineAcceleration = New Steema.TeeChart.Styles.FastLine()
        Me.FastLinePower = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineHForce = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineVForce = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineTarget = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineHeartRate = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineCOPAP = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineCOPML = New Steema.TeeChart.Styles.FastLine()
        Me.PanelGraphOptions = New Panel()
        Me.CheckBoxPlotDistance = New CheckBox()
        Me.CheckBoxPlotVelocity = New CheckBox()
        Me.CheckBoxPlotAcceleration = New CheckBox()
        Me.CheckBoxPlotPower = New CheckBox()
        Me.CheckBoxPlotHForce = New CheckBox()
        Me.CheckBoxPlotVForce = New CheckBox()
        Me.CheckBoxPlotTarget = New CheckBox()
        Me.CheckBoxPlotHeartRate = New CheckBox()
        Me.CheckBoxPlotCOPAP = New CheckBox()
        Me.CheckBoxPlotCOPML = New CheckBox()
        Me.CheckBoxAutoScaleMainGraphs = New CheckBox()
        Me.CheckBoxDisplayGraphValues = New CheckBox()
        Me.LabelGraphValues = New Label()
        Me.TChartStride = New Steema.TeeChart.TChart()
        Me.FastLineStrideLength = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineStrideRate = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineContactTime = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineFlightTime = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineLeftVForce = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineRightVForce = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineLeftHForce = New Steema.TeeChart.Styles.FastLine()
        Me.FastLineRightHForce = New Steema.TeeChart.Styles.FastLine()
        Me.PanelGaitGraphOptions = New Panel()
        Me.CheckBoxStepLength = New CheckBox()
        Me.CheckBoxStepRate = New CheckBox()
        Me.CheckBoxContactTime = New CheckBox()
        Me.CheckBoxFlightTime = New CheckBox()
        Me.CheckBoxLeftVForce = New CheckBox()
        Me.CheckBoxRightVForce = New CheckBox()
        Me.CheckBoxLeftHForce = New CheckBox()
        Me.CheckBoxRightHForce = New CheckBox()
        Me.RadioButtonMethod1 = New RadioButton()
        Me.RadioButtonMethod2 = New RadioButton()
        Me.Label41 = New Label()
        Me.NumericUpDownVForceThreshold = New NumericUpDown()
        Me.CheckBoxAutoScaleGaitGraphs = New CheckBox()
        Me.CheckBoxShowGaitValues = New CheckBox()
        Me.LabelGaitValues = New Label()
        Me.ButtonOpenSquadFile = New Button()
        Me.ButtonEditSquadFile = New Button()
        Me.LabelSquadFileName = New Label()
        Me.TextBoxSearchString = New TextBox()
        Me.ListBoxSquad = New ListBox()
        Me.GroupBox5 = New GroupBox()
        Me.Label8 = New Label()
        Me.ListBoxSampleRate = New ListBox()
        Me.Label33 = New Label()
        Me.ListBoxDFilterCutoff = New ListBox()
        Me.Label34 = New Label()
        Me.ListBoxVFilterCutoff = New ListBox()
        Me.Label35 = New Label()
        Me.ListBoxAccFilterCutoff = New ListBox()
        Me.Label36 = New Label()
        Me.ListBoxHForceFilterCutoff = New ListBox()
        Me.Label24 = New Label()
        Me.ListBoxVForceFilterCutoff = New ListBox()
        Me.Label2 = New Label()
        Me.ListBoxCOPFilterCutoff = New ListBox()
        Me.GroupBox1 = New GroupBox()
        Me.Label12 = New Label()
        Me.ListBoxDistanceUnits = New ListBox()
        Me.Label19 = New Label()
        Me.ListBoxSpeedUnits = New ListBox()
        Me.Label20 = New Label()
        Me.ListBoxWorkUnits = New ListBox()
        Me.Label21 = New Label()
        Me.ListBoxForceUnits = New ListBox()
        Me.Label22 = New Label()
        Me.ListBoxPowerUnits = New ListBox()
        Me.Label30 = New Label()
        Me.ListBoxSplitTimeDistance = New ListBox()
        Me.Label56 = New Label()
        Me.RadioButtonForceTreadmill = New RadioButton()
        Me.RadioButtoncurve3 = New RadioButton()
        Me.LabelCurve3Friction = New Label()
        Me.TextBoxCurve3Friction = New TextBox()
        Me.Label54 = New Label()
        Me.LabelCurve3Inertia = New Label()
        Me.TextBoxCurve3Inertia = New TextBox()
        Me.Label55 = New Label()
        Me.Label25 = New Label()
        Me.TextBoxDistanceCalibration = New TextBox()
        Me.CheckBoxCenterCOP = New CheckBox()
        Me.Label61 = New Label()
        Me.ListBoxLanguage = New ListBox()
        Me.GroupBoxCalibrate = New GroupBox()
        Me.LabelHForce = New Label()
        Me.Label23 = New Label()
        Me.Label14 = New Label()
        Me.TextBoxHForce1 = New TextBox()
        Me.ButtonHForce1 = New Button()
        Me.LabelADhForce1 = New Label()
        Me.TextBoxVForce1 = New TextBox()
        Me.ButtonVForce1 = New Button()
        Me.LabelADVForce1 = New Label()
        Me.Label15 = New Label()
        Me.TextBoxHForce2 = New TextBox()
        Me.ButtonHForce2 = New Button()
        Me.LabelADHForce2 = New Label()
        Me.TextBoxVForce2 = New TextBox()
        Me.ButtonVForce2 = New Button()
        Me.LabelADVForce2 = New Label()
        Me.Label16 = New Label()
        Me.RadioButtonNUnits = New RadioButton()
        Me.RadioButtonKGUnits = New RadioButton()
        Me.RadioButtonPoundsUnits = New RadioButton()
        Me.Label11 = New Label()
        Me.TextBoxHForceOffset = New TextBox()
        Me.TextBoxVForceOffset = New TextBox()
        Me.Label37 = New Label()
        Me.TextBoxHForceCalFactor = New TextBox()
        Me.TextBoxVForceCalFactor = New TextBox()
        Me.ButtonZeroHForce = New Button()
        Me.ButtonZeroVForce = New Button()
        Me.GroupBoxLoadCellScaling = New GroupBox()
        Me.Label45 = New Label()
        Me.TextBoxLoadCell1 = New TextBox()
        Me.Label48 = New Label()
        Me.TextBoxLoadCell2 = New TextBox()
        Me.Label50 = New Label()
        Me.TextBoxLoadCell3 = New TextBox()
        Me.Label52 = New Label()
        Me.TextBoxLoadCell4 = New TextBox()
        Me.LabelSoftwareVersion = New Label()
        Me.LabelCopyright = New Label()
        Me.LabelCompany = New Label()
        Me.Label26 = New Label()
        Me.LabelHardwareInterface = New Label()
        Me.LabelHardwareModel = New Label()
        Me.LabelHardwareSerial = New Label()
        Me.LabelHardwareVersion = New Label()
        Me.LabelHardwareManufacturer = New Label()
        Me.LinkLabelWebsite = New LinkLabel()
        Me.ButtonSupportWebsite = New Button()
        Me.ButtonCheckLicense = New Button()
        Me.ButtonCopyTroubleShooterReport = New Button()
        Me.TextBoxStatus = New TextBox()
        Me.ButtonStartStop = New Button()
        Me.ButtonOpenData = New Button()
        Me.ButtonSaveData = New Button()
        Me.ButtonExit = New Button()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.TimerUpdater = New Timer(Me.components)
        Me.TimerRecoverySave = New Timer(Me.components)
        Me.TimerGeneral = New Timer(Me.components)
        Me.USB_Read_Period = New Timer(Me.components)
        Me.USB_Read_Delay = New Timer(Me.components)
        Me.USBConnectionTimer = New Timer(Me.components)
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogSquad = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl.SuspendLayout()
        Me.PanelBottom.SuspendLayout()
        Me.TabPageDashBoard.SuspendLayout()
        Me.TabPageProgramDesigner.SuspendLayout()
        Me.TabPageReport.SuspendLayout()
        Me.TabPageGraph.SuspendLayout()
        Me.TabPageGait.SuspendLayout()
        Me.TabPageSquad.SuspendLayout()
        Me.TabPageOption.SuspendLayout()
        Me.TabPageHelp.SuspendLayout()
        Me.GroupBoxNumberDisplay.SuspendLayout()
        Me.TabControlTrial.SuspendLayout()
        Me.TabPageProgram.SuspendLayout()
        Me.TabPagePacer.SuspendLayout()
        Me.TabPageEndpoint.SuspendLayout()
        Me.TabPageStartPoint.SuspendLayout()
        Me.PanelProgramButtons.SuspendLayout()
        Me.PanelReportOptions.SuspendLayout()
        Me.PanelGraphOptions.SuspendLayout()
        Me.PanelGaitGraphOptions.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxCalibrate.SuspendLayout()
        Me.GroupBoxLoadCellScaling.SuspendLayout()
        CType(Me.NumericUpDownBrake, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownVForceThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabPageDashBoard)
        Me.TabControl.Controls.Add(Me.TabPageProgramDesigner)
        Me.TabControl.Controls.Add(Me.TabPageReport)
        Me.TabControl.Controls.Add(Me.TabPageGraph)
        Me.TabControl.Controls.Add(Me.TabPageGait)
        Me.TabControl.Controls.Add(Me.TabPageSquad)
        Me.TabControl.Controls.Add(Me.TabPageOption)
        Me.TabControl.Controls.Add(Me.TabPageHelp)
        Me.TabControl.Dock = DockStyle.Fill
        Me.TabControl.Location = New Point(0, 0)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.Size = New Size(1264, 711)
        '
        'TabPageDashBoard
        '
        Me.TabPageDashBoard.Controls.Add(Me.LabelFlashMessage)
        Me.TabPageDashBoard.Controls.Add(Me.TChartLive)
        Me.TabPageDashBoard.Controls.Add(Me.GroupBoxNumberDisplay)
        Me.TabPageDashBoard.Controls.Add(Me.TabControlTrial)
        Me.TabPageDashBoard.Controls.Add(Me.CheckBoxCountIn)
        Me.TabPageDashBoard.Controls.Add(Me.CheckBoxRecoveryFile)
        Me.TabPageDashBoard.Controls.Add(Me.CheckBoxRealtimeGait)
        Me.TabPageDashBoard.Controls.Add(Me.CheckBoxShowGameConsole)
        Me.TabPageDashBoard.Controls.Add(Me.CheckBoxExcelOutput)
        Me.TabPageDashBoard.Controls.Add(Me.LabelMessage)
        Me.TabPageDashBoard.Controls.Add(Me.LabelDataSaved)
        Me.TabPageDashBoard.Controls.Add(Me.Label27)
        Me.TabPageDashBoard.Controls.Add(Me.LabelAverageSampleRate)
        Me.TabPageDashBoard.Controls.Add(Me.Label28)
        Me.TabPageDashBoard.Controls.Add(Me.LabelSampleCount)
        Me.TabPageDashBoard.Name = "TabPageDashBoard"
        Me.TabPageDashBoard.Size = New Size(1256, 685)
        Me.TabPageDashBoard.Text = "Dashboard"
        '
        'LabelFlashMessage
        '
        Me.LabelFlashMessage.BackColor = Color.Yellow
        Me.LabelFlashMessage.Font = New Font("Microsoft Sans Serif", 36.0!, FontStyle.Bold)
        Me.LabelFlashMessage.Location = New Point(228, 180)
        Me.LabelFlashMessage.Name = "LabelFlashMessage"
        Me.LabelFlashMessage.Size = New Size(800, 120)
        Me.LabelFlashMessage.TextAlign = ContentAlignment.MiddleCenter
        Me.LabelFlashMessage.Visible = False
        '
        'TChartLive
        '
        Me.TChartLive.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right), AnchorStyles)
        Me.TChartLive.Aspect.View3D = False
        Me.TChartLive.Axes.Bottom.Title.Text = "Time (secs)"
        Me.TChartLive.Axes.Left.Title.Text = "Speed (meters/second)"
        Me.TChartLive.Header.Text = "Live"
        Me.TChartLive.Legend.Visible = False
        Me.TChartLive.Location = New Point(6, 6)
        Me.TChartLive.Name = "TChartLive"
        Me.TChartLive.Series.Add(Me.FastLinePerson)
        Me.TChartLive.Series.Add(Me.FastLinePacer)
        Me.TChartLive.Size = New Size(840, 440)
        '
        'FastLinePerson
        '
        Me.FastLinePerson.Color = Color.Blue
        Me.FastLinePerson.Title = "Runner"
        '
        'FastLinePacer
        '
        Me.FastLinePacer.Color = Color.Red
        Me.FastLinePacer.Title = "Pacer"
        '
        'GroupBoxNumberDisplay
        '
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelTime2)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.lblTime)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelTimeUnits)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelDistance2)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.lblDistance)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelDistanceUnits)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelVelocity2)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.lblSpeed)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelSpeedUnits)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelForce2)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.lblHForce)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelForceUnits)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelWork2)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.lblWork)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelWorkUnits)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelPower2)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.lblPower)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelPowerUnits)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelHeartRate2)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.LabelHeartRate)
        Me.GroupBoxNumberDisplay.Controls.Add(Me.Label32)
        Me.GroupBoxNumberDisplay.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        Me.GroupBoxNumberDisplay.Location = New Point(852, 6)
        Me.GroupBoxNumberDisplay.Name = "GroupBoxNumberDisplay"
        Me.GroupBoxNumberDisplay.Size = New Size(398, 440)
        '
        'LabelTime2
        '
        Me.LabelTime2.AutoSize = True
        Me.LabelTime2.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelTime2.Location = New Point(10, 34)
        Me.LabelTime2.Name = "LabelTime2"
        Me.LabelTime2.Text = "time"
        '
        'lblTime
        '
        Me.lblTime.Font = New Font("Microsoft Sans Serif", 24.0!, FontStyle.Bold)
        Me.lblTime.Location = New Point(110, 20)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New Size(150, 44)
        Me.lblTime.Text = "0.0"
        Me.lblTime.TextAlign = ContentAlignment.MiddleRight
        '
        'LabelTimeUnits
        '
        Me.LabelTimeUnits.AutoSize = True
        Me.LabelTimeUnits.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelTimeUnits.Location = New Point(266, 34)
        Me.LabelTimeUnits.Name = "LabelTimeUnits"
        Me.LabelTimeUnits.Text = "secs"
        '
        'LabelDistance2
        '
        Me.LabelDistance2.AutoSize = True
        Me.LabelDistance2.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelDistance2.Location = New Point(10, 94)
        Me.LabelDistance2.Name = "LabelDistance2"
        Me.LabelDistance2.Text = "distance"
        '
        'lblDistance
        '
        Me.lblDistance.Font = New Font("Microsoft Sans Serif", 24.0!, FontStyle.Bold)
        Me.lblDistance.Location = New Point(110, 80)
        Me.lblDistance.Name = "lblDistance"
        Me.lblDistance.Size = New Size(150, 44)
        Me.lblDistance.Text = "0.00"
        Me.lblDistance.TextAlign = ContentAlignment.MiddleRight
        '
        'LabelDistanceUnits
        '
        Me.LabelDistanceUnits.AutoSize = True
        Me.LabelDistanceUnits.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelDistanceUnits.Location = New Point(266, 94)
        Me.LabelDistanceUnits.Name = "LabelDistanceUnits"
        Me.LabelDistanceUnits.Text = "meters"
        '
        'LabelVelocity2
        '
        Me.LabelVelocity2.AutoSize = True
        Me.LabelVelocity2.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelVelocity2.Location = New Point(10, 154)
        Me.LabelVelocity2.Name = "LabelVelocity2"
        Me.LabelVelocity2.Text = "velocity"
        '
        'lblSpeed
        '
        Me.lblSpeed.Font = New Font("Microsoft Sans Serif", 24.0!, FontStyle.Bold)
        Me.lblSpeed.Location = New Point(110, 140)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New Size(150, 44)
        Me.lblSpeed.Text = "0.0"
        Me.lblSpeed.TextAlign = ContentAlignment.MiddleRight
        '
        'LabelSpeedUnits
        '
        Me.LabelSpeedUnits.AutoSize = True
        Me.LabelSpeedUnits.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelSpeedUnits.Location = New Point(266, 154)
        Me.LabelSpeedUnits.Name = "LabelSpeedUnits"
        Me.LabelSpeedUnits.Text = "meters/second"
        '
        'LabelForce2
        '
        Me.LabelForce2.AutoSize = True
        Me.LabelForce2.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelForce2.Location = New Point(10, 214)
        Me.LabelForce2.Name = "LabelForce2"
        Me.LabelForce2.Text = "force"
        '
        'lblHForce
        '
        Me.lblHForce.Font = New Font("Microsoft Sans Serif", 24.0!, FontStyle.Bold)
        Me.lblHForce.Location = New Point(110, 200)
        Me.lblHForce.Name = "lblHForce"
        Me.lblHForce.Size = New Size(150, 44)
        Me.lblHForce.Text = "0"
        Me.lblHForce.TextAlign = ContentAlignment.MiddleRight
        '
        'LabelForceUnits
        '
        Me.LabelForceUnits.AutoSize = True
        Me.LabelForceUnits.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelForceUnits.Location = New Point(266, 214)
        Me.LabelForceUnits.Name = "LabelForceUnits"
        Me.LabelForceUnits.Text = "Newtons"
        '
        'LabelWork2
        '
        Me.LabelWork2.AutoSize = True
        Me.LabelWork2.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelWork2.Location = New Point(10, 274)
        Me.LabelWork2.Name = "LabelWork2"
        Me.LabelWork2.Text = "work"
        '
        'lblWork
        '
        Me.lblWork.Font = New Font("Microsoft Sans Serif", 24.0!, FontStyle.Bold)
        Me.lblWork.Location = New Point(110, 260)
        Me.lblWork.Name = "lblWork"
        Me.lblWork.Size = New Size(150, 44)
        Me.lblWork.Text = "0.0"
        Me.lblWork.TextAlign = ContentAlignment.MiddleRight
        '
        'LabelWorkUnits
        '
        Me.LabelWorkUnits.AutoSize = True
        Me.LabelWorkUnits.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelWorkUnits.Location = New Point(266, 274)
        Me.LabelWorkUnits.Name = "LabelWorkUnits"
        Me.LabelWorkUnits.Text = "kjoules"
        '
        'LabelPower2
        '
        Me.LabelPower2.AutoSize = True
        Me.LabelPower2.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelPower2.Location = New Point(10, 334)
        Me.LabelPower2.Name = "LabelPower2"
        Me.LabelPower2.Text = "power"
        '
        'lblPower
        '
        Me.lblPower.Font = New Font("Microsoft Sans Serif", 24.0!, FontStyle.Bold)
        Me.lblPower.Location = New Point(110, 320)
        Me.lblPower.Name = "lblPower"
        Me.lblPower.Size = New Size(150, 44)
        Me.lblPower.Text = "0"
        Me.lblPower.TextAlign = ContentAlignment.MiddleRight
        '
        'LabelPowerUnits
        '
        Me.LabelPowerUnits.AutoSize = True
        Me.LabelPowerUnits.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelPowerUnits.Location = New Point(266, 334)
        Me.LabelPowerUnits.Name = "LabelPowerUnits"
        Me.LabelPowerUnits.Text = "Watts"
        '
        'LabelHeartRate2
        '
        Me.LabelHeartRate2.AutoSize = True
        Me.LabelHeartRate2.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelHeartRate2.Location = New Point(10, 394)
        Me.LabelHeartRate2.Name = "LabelHeartRate2"
        Me.LabelHeartRate2.Text = "heartrate"
        '
        'LabelHeartRate
        '
        Me.LabelHeartRate.Font = New Font("Microsoft Sans Serif", 24.0!, FontStyle.Bold)
        Me.LabelHeartRate.Location = New Point(110, 380)
        Me.LabelHeartRate.Name = "LabelHeartRate"
        Me.LabelHeartRate.Size = New Size(150, 44)
        Me.LabelHeartRate.Text = "0"
        Me.LabelHeartRate.TextAlign = ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.Label32.Location = New Point(266, 394)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "bpm"
        '
        'TabControlTrial
        '
        Me.TabControlTrial.Controls.Add(Me.TabPageProgram)
        Me.TabControlTrial.Controls.Add(Me.TabPagePacer)
        Me.TabControlTrial.Controls.Add(Me.TabPageEndpoint)
        Me.TabControlTrial.Controls.Add(Me.TabPageStartPoint)
        Me.TabControlTrial.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Left), AnchorStyles)
        Me.TabControlTrial.Location = New Point(6, 452)
        Me.TabControlTrial.Name = "TabControlTrial"
        Me.TabControlTrial.Size = New Size(620, 226)
        '
        'TabPageProgram
        '
        Me.TabPageProgram.Controls.Add(Me.ButtonStartProgram)
        Me.TabPageProgram.Controls.Add(Me.CheckBoxVisualStageCue)
        Me.TabPageProgram.Controls.Add(Me.CheckBoxSoundCues)
        Me.TabPageProgram.Controls.Add(Me.CheckBoxCountInStage)
        Me.TabPageProgram.Controls.Add(Me.LabelBrake)
        Me.TabPageProgram.Controls.Add(Me.NumericUpDownBrake)
        Me.TabPageProgram.Controls.Add(Me.LabelStage)
        Me.TabPageProgram.Controls.Add(Me.LabelTargetSpeed)
        Me.TabPageProgram.Controls.Add(Me.LabelStageTime)
        Me.TabPageProgram.Controls.Add(Me.LabelInstruction)
        Me.TabPageProgram.Name = "TabPageProgram"
        Me.TabPageProgram.Size = New Size(612, 200)
        Me.TabPageProgram.Text = "Program"
        '
        'ButtonStartProgram
        '
        Me.ButtonStartProgram.Location = New Point(8, 8)
        Me.ButtonStartProgram.Name = "ButtonStartProgram"
        Me.ButtonStartProgram.Size = New Size(130, 30)
        Me.ButtonStartProgram.Text = "Run Program"
        '
        'CheckBoxVisualStageCue
        '
        Me.CheckBoxVisualStageCue.AutoSize = True
        Me.CheckBoxVisualStageCue.Checked = True
        Me.CheckBoxVisualStageCue.Location = New Point(8, 46)
        Me.CheckBoxVisualStageCue.Name = "CheckBoxVisualStageCue"
        Me.CheckBoxVisualStageCue.Text = "Visual cues"
        '
        'CheckBoxSoundCues
        '
        Me.CheckBoxSoundCues.AutoSize = True
        Me.CheckBoxSoundCues.Location = New Point(8, 70)
        Me.CheckBoxSoundCues.Name = "CheckBoxSoundCues"
        Me.CheckBoxSoundCues.Text = "Sound cues"
        '
        'CheckBoxCountInStage
        '
        Me.CheckBoxCountInStage.AutoSize = True
        Me.CheckBoxCountInStage.Location = New Point(8, 94)
        Me.CheckBoxCountInStage.Name = "CheckBoxCountInStage"
        Me.CheckBoxCountInStage.Text = "Count in stage"
        '
        'LabelBrake
        '
        Me.LabelBrake.AutoSize = True
        Me.LabelBrake.Location = New Point(8, 130)
        Me.LabelBrake.Name = "LabelBrake"
        Me.LabelBrake.Text = "Brake"
        '
        'NumericUpDownBrake
        '
        Me.NumericUpDownBrake.Location = New Point(64, 127)
        Me.NumericUpDownBrake.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDownBrake.Name = "NumericUpDownBrake"
        Me.NumericUpDownBrake.Size = New Size(74, 20)
        '
        'LabelStage
        '
        Me.LabelStage.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.LabelStage.Location = New Point(150, 8)
        Me.LabelStage.Name = "LabelStage"
        Me.LabelStage.Size = New Size(454, 24)
        Me.LabelStage.Text = "Stage:"
        '
        'LabelTargetSpeed
        '
        Me.LabelTargetSpeed.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelTargetSpeed.Location = New Point(150, 36)
        Me.LabelTargetSpeed.Name = "LabelTargetSpeed"
        Me.LabelTargetSpeed.Size = New Size(454, 24)
        Me.LabelTargetSpeed.Text = "Target speed:"
        '
        'LabelStageTime
        '
        Me.LabelStageTime.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular)
        Me.LabelStageTime.Location = New Point(150, 64)
        Me.LabelStageTime.Name = "LabelStageTime"
        Me.LabelStageTime.Size = New Size(454, 24)
        Me.LabelStageTime.Text = "End of stage:"
        '
        'LabelInstruction
        '
        Me.LabelInstruction.Font = New Font("Microsoft Sans Serif", 14.0!, FontStyle.Bold)
        Me.LabelInstruction.Location = New Point(150, 92)
        Me.LabelInstruction.Name = "LabelInstruction"
        Me.LabelInstruction.Size = New Size(454, 100)
        '
        'TabPagePacer
        '
        Me.TabPagePacer.Controls.Add(Me.ButLoadPacer)
        Me.TabPagePacer.Controls.Add(Me.Label10)
        Me.TabPagePacer.Controls.Add(Me.LabelPacerPosition)
        Me.TabPagePacer.Controls.Add(Me.Label9)
        Me.TabPagePacer.Controls.Add(Me.LabelPacerDistance)
        Me.TabPagePacer.Name = "TabPagePacer"
        Me.TabPagePacer.Size = New Size(612, 200)
        Me.TabPagePacer.Text = "Pacer"
        '
        'ButLoadPacer
        '
        Me.ButLoadPacer.Location = New Point(8, 8)
        Me.ButLoadPacer.Name = "ButLoadPacer"
        Me.ButLoadPacer.Size = New Size(130, 30)
        Me.ButLoadPacer.Text = "Load PacerFile"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New Point(8, 54)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Pacer distance"
        '
        'LabelPacerPosition
        '
        Me.LabelPacerPosition.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.LabelPacerPosition.Location = New Point(130, 50)
        Me.LabelPacerPosition.Name = "LabelPacerPosition"
        Me.LabelPacerPosition.Size = New Size(180, 24)
        Me.LabelPacerPosition.Text = "0.0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New Point(8, 84)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Distance to pacer"
        '
        'LabelPacerDistance
        '
        Me.LabelPacerDistance.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.LabelPacerDistance.Location = New Point(130, 80)
        Me.LabelPacerDistance.Name = "LabelPacerDistance"
        Me.LabelPacerDistance.Size = New Size(120, 24)
        Me.LabelPacerDistance.Text = "0.0"
        '
        'TabPageEndpoint
        '
        Me.TabPageEndpoint.Controls.Add(Me.CheckBoxTimeEndPoint)
        Me.TabPageEndpoint.Controls.Add(Me.TextTimeTarget)
        Me.TabPageEndpoint.Controls.Add(Me.CheckBoxDistanceEndPoint)
        Me.TabPageEndpoint.Controls.Add(Me.TextDistanceTarget)
        Me.TabPageEndpoint.Controls.Add(Me.CheckBoxSpeedEndPoint)
        Me.TabPageEndpoint.Controls.Add(Me.TextSpeedTarget)
        Me.TabPageEndpoint.Controls.Add(Me.CheckBoxWorkEndpoint)
        Me.TabPageEndpoint.Controls.Add(Me.TextWorkTarget)
        Me.TabPageEndpoint.Name = "TabPageEndpoint"
        Me.TabPageEndpoint.Size = New Size(612, 200)
        Me.TabPageEndpoint.Text = "End point"
        '
        'CheckBoxTimeEndPoint
        '
        Me.CheckBoxTimeEndPoint.AutoSize = True
        Me.CheckBoxTimeEndPoint.Location = New Point(8, 10)
        Me.CheckBoxTimeEndPoint.Name = "CheckBoxTimeEndPoint"
        Me.CheckBoxTimeEndPoint.Text = "Time"
        '
        'TextTimeTarget
        '
        Me.TextTimeTarget.Location = New Point(120, 8)
        Me.TextTimeTarget.Name = "TextTimeTarget"
        Me.TextTimeTarget.Size = New Size(80, 20)
        Me.TextTimeTarget.Text = "0.0"
        '
        'CheckBoxDistanceEndPoint
        '
        Me.CheckBoxDistanceEndPoint.AutoSize = True
        Me.CheckBoxDistanceEndPoint.Location = New Point(8, 38)
        Me.CheckBoxDistanceEndPoint.Name = "CheckBoxDistanceEndPoint"
        Me.CheckBoxDistanceEndPoint.Text = "Distance"
        '
        'TextDistanceTarget
        '
        Me.TextDistanceTarget.Location = New Point(120, 36)
        Me.TextDistanceTarget.Name = "TextDistanceTarget"
        Me.TextDistanceTarget.Size = New Size(80, 20)
        Me.TextDistanceTarget.Text = "0.0"
        '
        'CheckBoxSpeedEndPoint
        '
        Me.CheckBoxSpeedEndPoint.AutoSize = True
        Me.CheckBoxSpeedEndPoint.Location = New Point(8, 66)
        Me.CheckBoxSpeedEndPoint.Name = "CheckBoxSpeedEndPoint"
        Me.CheckBoxSpeedEndPoint.Text = "Speed"
        '
        'TextSpeedTarget
        '
        Me.TextSpeedTarget.Location = New Point(120, 64)
        Me.TextSpeedTarget.Name = "TextSpeedTarget"
        Me.TextSpeedTarget.Size = New Size(80, 20)
        Me.TextSpeedTarget.Text = "0.0"
        '
        'CheckBoxWorkEndpoint
        '
        Me.CheckBoxWorkEndpoint.AutoSize = True
        Me.CheckBoxWorkEndpoint.Location = New Point(8, 94)
        Me.CheckBoxWorkEndpoint.Name = "CheckBoxWorkEndpoint"
        Me.CheckBoxWorkEndpoint.Text = "Work"
        '
        'TextWorkTarget
        '
        Me.TextWorkTarget.Location = New Point(120, 92)
        Me.TextWorkTarget.Name = "TextWorkTarget"
        Me.TextWorkTarget.Size = New Size(80, 20)
        Me.TextWorkTarget.Text = "0.0"
        '
        'TabPageStartPoint
        '
        Me.TabPageStartPoint.Controls.Add(Me.CheckBoxStartTime)
        Me.TabPageStartPoint.Controls.Add(Me.TextBoxStartTime)
        Me.TabPageStartPoint.Controls.Add(Me.CheckBoxStartDistance)
        Me.TabPageStartPoint.Controls.Add(Me.TextBoxStartDistance)
        Me.TabPageStartPoint.Controls.Add(Me.CheckBoxStartSpeed)
        Me.TabPageStartPoint.Controls.Add(Me.TextBoxStartSpeed)
        Me.TabPageStartPoint.Name = "TabPageStartPoint"
        Me.TabPageStartPoint.Size = New Size(612, 200)
        Me.TabPageStartPoint.Text = "Start point"
        '
        'CheckBoxStartTime
        '
        Me.CheckBoxStartTime.AutoSize = True
        Me.CheckBoxStartTime.Location = New Point(8, 10)
        Me.CheckBoxStartTime.Name = "CheckBoxStartTime"
        Me.CheckBoxStartTime.Text = "Time"
        '
        'TextBoxStartTime
        '
        Me.TextBoxStartTime.Location = New Point(120, 8)
        Me.TextBoxStartTime.Name = "TextBoxStartTime"
        Me.TextBoxStartTime.Size = New Size(80, 20)
        Me.TextBoxStartTime.Text = "0.0"
        '
        'CheckBoxStartDistance
        '
        Me.CheckBoxStartDistance.AutoSize = True
        Me.CheckBoxStartDistance.Location = New Point(8, 38)
        Me.CheckBoxStartDistance.Name = "CheckBoxStartDistance"
        Me.CheckBoxStartDistance.Text = "Distance"
        '
        'TextBoxStartDistance
        '
        Me.TextBoxStartDistance.Location = New Point(120, 36)
        Me.TextBoxStartDistance.Name = "TextBoxStartDistance"
        Me.TextBoxStartDistance.Size = New Size(80, 20)
        Me.TextBoxStartDistance.Text = "0.0"
        '
        'CheckBoxStartSpeed
        '
        Me.CheckBoxStartSpeed.AutoSize = True
        Me.CheckBoxStartSpeed.Location = New Point(8, 66)
        Me.CheckBoxStartSpeed.Name = "CheckBoxStartSpeed"
        Me.CheckBoxStartSpeed.Text = "Speed"
        '
        'TextBoxStartSpeed
        '
        Me.TextBoxStartSpeed.Location = New Point(120, 64)
        Me.TextBoxStartSpeed.Name = "TextBoxStartSpeed"
        Me.TextBoxStartSpeed.Size = New Size(80, 20)
        Me.TextBoxStartSpeed.Text = "0.0"
        '
        'CheckBoxCountIn
        '
        Me.CheckBoxCountIn.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Left), AnchorStyles)
        Me.CheckBoxCountIn.AutoSize = True
        Me.CheckBoxCountIn.Location = New Point(640, 460)
        Me.CheckBoxCountIn.Name = "CheckBoxCountIn"
        Me.CheckBoxCountIn.Text = "Count in Start"
        '
        'CheckBoxRecoveryFile
        '
        Me.CheckBoxRecoveryFile.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Left), AnchorStyles)
        Me.CheckBoxRecoveryFile.AutoSize = True
        Me.CheckBoxRecoveryFile.Location = New Point(640, 486)
        Me.CheckBoxRecoveryFile.Name = "CheckBoxRecoveryFile"
        Me.CheckBoxRecoveryFile.Text = "Recovery file"
        '
        'CheckBoxRealtimeGait
        '
        Me.CheckBoxRealtimeGait.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Left), AnchorStyles)
        Me.CheckBoxRealtimeGait.AutoSize = True
        Me.CheckBoxRealtimeGait.Location = New Point(640, 512)
        Me.CheckBoxRealtimeGait.Name = "CheckBoxRealtimeGait"
        Me.CheckBoxRealtimeGait.Text = "Real-time gait"
        '
        'CheckBoxShowGameConsole
        '
        Me.CheckBoxShowGameConsole.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Left), AnchorStyles)
        Me.CheckBoxShowGameConsole.AutoSize = True
        Me.CheckBoxShowGameConsole.Location = New Point(640, 538)
        Me.CheckBoxShowGameConsole.Name = "CheckBoxShowGameConsole"
        Me.CheckBoxShowGameConsole.Text = "Game console"
        '
        'CheckBoxExcelOutput
        '
        Me.CheckBoxExcelOutput.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Left), AnchorStyles)
        Me.CheckBoxExcelOutput.AutoSize = True
        Me.CheckBoxExcelOutput.Location = New Point(640, 564)
        Me.CheckBoxExcelOutput.Name = "CheckBoxExcelOutput"
        Me.CheckBoxExcelOutput.Text = "Excel output"
        '
        'LabelMessage
        '
        Me.LabelMessage.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        Me.LabelMessage.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.LabelMessage.Location = New Point(852, 452)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New Size(398, 44)
        '
        'LabelDataSaved
        '
        Me.LabelDataSaved.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        Me.LabelDataSaved.Font = New Font("Microsoft Sans Serif", 10.0!, FontStyle.Regular)
        Me.LabelDataSaved.Location = New Point(852, 500)
        Me.LabelDataSaved.Name = "LabelDataSaved"
        Me.LabelDataSaved.Size = New Size(398, 22)
        '
        'Label27
        '
        Me.Label27.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        Me.Label27.AutoSize = True
        Me.Label27.Location = New Point(852, 532)
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "Sample rate"
        '
        'LabelAverageSampleRate
        '
        Me.LabelAverageSampleRate.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        Me.LabelAverageSampleRate.Font = New Font("Microsoft Sans Serif", 10.0!, FontStyle.Bold)
        Me.LabelAverageSampleRate.Location = New Point(960, 528)
        Me.LabelAverageSampleRate.Name = "LabelAverageSampleRate"
        Me.LabelAverageSampleRate.Size = New Size(100, 22)
        Me.LabelAverageSampleRate.Text = "0"
        '
        'Label28
        '
        Me.Label28.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        Me.Label28.AutoSize = True
        Me.Label28.Location = New Point(852, 558)
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "Samples"
        '
        'LabelSampleCount
        '
        Me.LabelSampleCount.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        Me.LabelSampleCount.Font = New Font("Microsoft Sans Serif", 10.0!, FontStyle.Bold)
        Me.LabelSampleCount.Location = New Point(960, 554)
        Me.LabelSampleCount.Name = "LabelSampleCount"
        Me.LabelSampleCount.Size = New Size(100, 22)
        Me.LabelSampleCount.Text = "0"
        '
        'TabPageProgramDesigner
        '
        Me.TabPageProgramDesigner.Controls.Add(Me.Label4)
        Me.TabPageProgramDesigner.Controls.Add(Me.TextBoxProgramDescription)
        Me.TabPageProgramDesigner.Controls.Add(Me.GridProgram)
        Me.TabPageProgramDesigner.Controls.Add(Me.PanelProgramButtons)
        Me.TabPageProgramDesigner.Name = "TabPageProgramDesigner"
        Me.TabPageProgramDesigner.Size = New Size(1256, 685)
        Me.TabPageProgramDesigner.Text = "Program Designer"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New Point(6, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Description"
        '
        'TextBoxProgramDescription
        '
        Me.TextBoxProgramDescription.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right), AnchorStyles)
        Me.TextBoxProgramDescription.Location = New Point(90, 6)
        Me.TextBoxProgramDescription.Name = "TextBoxProgramDescription"
        Me.TextBoxProgramDescription.Size = New Size(1010, 20)
        '
        'GridProgram
        '
        Me.GridProgram.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right), AnchorStyles)
        Me.GridProgram.Location = New Point(6, 32)
        Me.GridProgram.Name = "GridProgram"
        Me.GridProgram.Size = New Size(1094, 646)
        '
        'PanelProgramButtons
        '
        Me.PanelProgramButtons.Controls.Add(Me.ButtonNewProgram)
        Me.PanelProgramButtons.Controls.Add(Me.ButtonLoadProgram)
        Me.PanelProgramButtons.Controls.Add(Me.ButtonSaveProgram)
        Me.PanelProgramButtons.Controls.Add(Me.ButtonCreatePacer)
        Me.PanelProgramButtons.Dock = DockStyle.Right
        Me.PanelProgramButtons.Location = New Point(1106, 0)
        Me.PanelProgramButtons.Name = "PanelProgramButtons"
        Me.PanelProgramButtons.Size = New Size(150, 685)
        '
        'ButtonNewProgram
        '
        Me.ButtonNewProgram.Location = New Point(8, 6)
        Me.ButtonNewProgram.Name = "ButtonNewProgram"
        Me.ButtonNewProgram.Size = New Size(134, 32)
        Me.ButtonNewProgram.Text = "New Program"
        '
        'ButtonLoadProgram
        '
        Me.ButtonLoadProgram.Location = New Point(8, 44)
        Me.ButtonLoadProgram.Name = "ButtonLoadProgram"
        Me.ButtonLoadProgram.Size = New Size(134, 32)
        Me.ButtonLoadProgram.Text = "Load Program"
        '
        'ButtonSaveProgram
        '
        Me.ButtonSaveProgram.Location = New Point(8, 82)
        Me.ButtonSaveProgram.Name = "ButtonSaveProgram"
        Me.ButtonSaveProgram.Size = New Size(134, 32)
        Me.ButtonSaveProgram.Text = "Save Program"
        '
        'ButtonCreatePacer
        '
        Me.ButtonCreatePacer.Location = New Point(8, 120)
        Me.ButtonCreatePacer.Name = "ButtonCreatePacer"
        Me.ButtonCreatePacer.Size = New Size(134, 32)
        Me.ButtonCreatePacer.Text = "Create Pacer"
        '
        'TabPageReport
        '
        Me.TabPageReport.Controls.Add(Me.RichTextBoxReport)
        Me.TabPageReport.Controls.Add(Me.PanelReportOptions)
        Me.TabPageReport.Name = "TabPageReport"
        Me.TabPageReport.Size = New Size(1256, 685)
        Me.TabPageReport.Text = "Report"
        '
        'RichTextBoxReport
        '
        Me.RichTextBoxReport.Dock = DockStyle.Fill
        Me.RichTextBoxReport.Location = New Point(0, 0)
        Me.RichTextBoxReport.Name = "RichTextBoxReport"
        Me.RichTextBoxReport.Size = New Size(1096, 685)
        '
        'PanelReportOptions
        '
        Me.PanelReportOptions.Controls.Add(Me.ButtonGenerateReport)
        Me.PanelReportOptions.Controls.Add(Me.ButtonSaveReport)
        Me.PanelReportOptions.Controls.Add(Me.ButtonCopyReport)
        Me.PanelReportOptions.Controls.Add(Me.ButtonEmailReport)
        Me.PanelReportOptions.Controls.Add(Me.ButtonSaveToExcel)
        Me.PanelReportOptions.Dock = DockStyle.Right
        Me.PanelReportOptions.Location = New Point(1096, 0)
        Me.PanelReportOptions.Name = "PanelReportOptions"
        Me.PanelReportOptions.Size = New Size(160, 685)
        '
        'ButtonGenerateReport
        '
        Me.ButtonGenerateReport.Location = New Point(8, 6)
        Me.ButtonGenerateReport.Name = "ButtonGenerateReport"
        Me.ButtonGenerateReport.Size = New Size(144, 32)
        Me.ButtonGenerateReport.Text = "Generate Report"
        '
        'ButtonSaveReport
        '
        Me.ButtonSaveReport.Location = New Point(8, 44)
        Me.ButtonSaveReport.Name = "ButtonSaveReport"
        Me.ButtonSaveReport.Size = New Size(144, 32)
        Me.ButtonSaveReport.Text = "Save Report"
        '
        'ButtonCopyReport
        '
        Me.ButtonCopyReport.Location = New Point(8, 82)
        Me.ButtonCopyReport.Name = "ButtonCopyReport"
        Me.ButtonCopyReport.Size = New Size(144, 32)
        Me.ButtonCopyReport.Text = "Copy Report"
        '
        'ButtonEmailReport
        '
        Me.ButtonEmailReport.Location = New Point(8, 120)
        Me.ButtonEmailReport.Name = "ButtonEmailReport"
        Me.ButtonEmailReport.Size = New Size(144, 32)
        Me.ButtonEmailReport.Text = "E-mail Report"
        '
        'ButtonSaveToExcel
        '
        Me.ButtonSaveToExcel.Location = New Point(8, 158)
        Me.ButtonSaveToExcel.Name = "ButtonSaveToExcel"
        Me.ButtonSaveToExcel.Size = New Size(144, 32)
        Me.ButtonSaveToExcel.Text = "Save to Excel"
        '
        'TabPageGraph
        '
        Me.TabPageGraph.Controls.Add(Me.TChartGraphs)
        Me.TabPageGraph.Controls.Add(Me.PanelGraphOptions)
        Me.TabPageGraph.Name = "TabPageGraph"
        Me.TabPageGraph.Size = New Size(1256, 685)
        Me.TabPageGraph.Text = "Graph"
        '
        'TChartGraphs
        '
        Me.TChartGraphs.Aspect.View3D = False
        Me.TChartGraphs.Axes.Bottom.Title.Text = "Time (secs)"
        Me.TChartGraphs.Dock = DockStyle.Fill
        Me.TChartGraphs.Header.Text = "Performance"
        Me.TChartGraphs.Legend.Visible = True
        Me.TChartGraphs.Location = New Point(0, 0)
        Me.TChartGraphs.Name = "TChartGraphs"
        Me.TChartGraphs.Series.Add(Me.FastLineDistance)
        Me.TChartGraphs.Series.Add(Me.FastLineVelocity)
        Me.TChartGraphs.Series.Add(Me.FastLineAcceleration)
        Me.TChartGraphs.Series.Add(Me.FastLinePower)
        Me.TChartGraphs.Series.Add(Me.FastLineHForce)
        Me.TChartGraphs.Series.Add(Me.FastLineVForce)
        Me.TChartGraphs.Series.Add(Me.FastLineTarget)
        Me.TChartGraphs.Series.Add(Me.FastLineHeartRate)
        Me.TChartGraphs.Series.Add(Me.FastLineCOPAP)
        Me.TChartGraphs.Series.Add(Me.FastLineCOPML)
        Me.TChartGraphs.Size = New Size(1056, 685)
        '
        'FastLineDistance
        '
        Me.FastLineDistance.Color = Color.Green
        Me.FastLineDistance.Title = "Distance"
        '
        'FastLineVelocity
        '
        Me.FastLineVelocity.Color = Color.Blue
        Me.FastLineVelocity.Title = "Velocity"
        '
        'FastLineAcceleration
        '
        Me.FastLineAcceleration.Color = Color.Orange
        Me.FastLineAcceleration.Title = "Acceleration"
        '
        'FastLinePower
        '
        Me.FastLinePower.Color = Color.Purple
        Me.FastLinePower.Title = "Power"
        '
        'FastLineHForce
        '
        Me.FastLineHForce.Color = Color.Red
        Me.FastLineHForce.Title = "H-force"
        '
        'FastLineVForce
        '
        Me.FastLineVForce.Color = Color.Maroon
        Me.FastLineVForce.Title = "V-force"
        '
        'FastLineTarget
        '
        Me.FastLineTarget.Color = Color.Gray
        Me.FastLineTarget.Title = "Target"
        '
        'FastLineHeartRate
        '
        Me.FastLineHeartRate.Color = Color.DeepPink
        Me.FastLineHeartRate.Title = "Heart rate"
        '
        'FastLineCOPAP
        '
        Me.FastLineCOPAP.Color = Color.Teal
        Me.FastLineCOPAP.Title = "COP A-P"
        '
        'FastLineCOPML
        '
        Me.FastLineCOPML.Color = Color.Olive
        Me.FastLineCOPML.Title = "COP M-L"
        '
        'PanelGraphOptions
        '
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxPlotDistance)
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxPlotVelocity)
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxPlotAcceleration)
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxPlotPower)
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxPlotHForce)
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxPlotVForce)
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxPlotTarget)
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxPlotHeartRate)
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxPlotCOPAP)
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxPlotCOPML)
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxAutoScaleMainGraphs)
        Me.PanelGraphOptions.Controls.Add(Me.CheckBoxDisplayGraphValues)
        Me.PanelGraphOptions.Controls.Add(Me.LabelGraphValues)
        Me.PanelGraphOptions.Dock = DockStyle.Right
        Me.PanelGraphOptions.Location = New Point(1056, 0)
        Me.PanelGraphOptions.Name = "PanelGraphOptions"
        Me.PanelGraphOptions.Size = New Size(200, 685)
        '
        'CheckBoxPlotDistance
        '
        Me.CheckBoxPlotDistance.AutoSize = True
        Me.CheckBoxPlotDistance.Location = New Point(10, 8)
        Me.CheckBoxPlotDistance.Name = "CheckBoxPlotDistance"
        Me.CheckBoxPlotDistance.Text = "Distance"
        '
        'CheckBoxPlotVelocity
        '
        Me.CheckBoxPlotVelocity.AutoSize = True
        Me.CheckBoxPlotVelocity.Checked = True
        Me.CheckBoxPlotVelocity.Location = New Point(10, 32)
        Me.CheckBoxPlotVelocity.Name = "CheckBoxPlotVelocity"
        Me.CheckBoxPlotVelocity.Text = "Velocity"
        '
        'CheckBoxPlotAcceleration
        '
        Me.CheckBoxPlotAcceleration.AutoSize = True
        Me.CheckBoxPlotAcceleration.Location = New Point(10, 56)
        Me.CheckBoxPlotAcceleration.Name = "CheckBoxPlotAcceleration"
        Me.CheckBoxPlotAcceleration.Text = "Acceleration"
        '
        'CheckBoxPlotPower
        '
        Me.CheckBoxPlotPower.AutoSize = True
        Me.CheckBoxPlotPower.Location = New Point(10, 80)
        Me.CheckBoxPlotPower.Name = "CheckBoxPlotPower"
        Me.CheckBoxPlotPower.Text = "Power"
        '
        'CheckBoxPlotHForce
        '
        Me.CheckBoxPlotHForce.AutoSize = True
        Me.CheckBoxPlotHForce.Location = New Point(10, 104)
        Me.CheckBoxPlotHForce.Name = "CheckBoxPlotHForce"
        Me.CheckBoxPlotHForce.Text = "H-force"
        '
        'CheckBoxPlotVForce
        '
        Me.CheckBoxPlotVForce.AutoSize = True
        Me.CheckBoxPlotVForce.Location = New Point(10, 128)
        Me.CheckBoxPlotVForce.Name = "CheckBoxPlotVForce"
        Me.CheckBoxPlotVForce.Text = "V-force"
        '
        'CheckBoxPlotTarget
        '
        Me.CheckBoxPlotTarget.AutoSize = True
        Me.CheckBoxPlotTarget.Location = New Point(10, 152)
        Me.CheckBoxPlotTarget.Name = "CheckBoxPlotTarget"
        Me.CheckBoxPlotTarget.Text = "Target"
        '
        'CheckBoxPlotHeartRate
        '
        Me.CheckBoxPlotHeartRate.AutoSize = True
        Me.CheckBoxPlotHeartRate.Location = New Point(10, 176)
        Me.CheckBoxPlotHeartRate.Name = "CheckBoxPlotHeartRate"
        Me.CheckBoxPlotHeartRate.Text = "Heart rate"
        '
        'CheckBoxPlotCOPAP
        '
        Me.CheckBoxPlotCOPAP.AutoSize = True
        Me.CheckBoxPlotCOPAP.Location = New Point(10, 200)
        Me.CheckBoxPlotCOPAP.Name = "CheckBoxPlotCOPAP"
        Me.CheckBoxPlotCOPAP.Text = "COP A-P"
        '
        'CheckBoxPlotCOPML
        '
        Me.CheckBoxPlotCOPML.AutoSize = True
        Me.CheckBoxPlotCOPML.Location = New Point(10, 224)
        Me.CheckBoxPlotCOPML.Name = "CheckBoxPlotCOPML"
        Me.CheckBoxPlotCOPML.Text = "COP M-L"
        '
        'CheckBoxAutoScaleMainGraphs
        '
        Me.CheckBoxAutoScaleMainGraphs.AutoSize = True
        Me.CheckBoxAutoScaleMainGraphs.Checked = True
        Me.CheckBoxAutoScaleMainGraphs.Location = New Point(10, 264)
        Me.CheckBoxAutoScaleMainGraphs.Name = "CheckBoxAutoScaleMainGraphs"
        Me.CheckBoxAutoScaleMainGraphs.Text = "Auto-scale"
        '
        'CheckBoxDisplayGraphValues
        '
        Me.CheckBoxDisplayGraphValues.AutoSize = True
        Me.CheckBoxDisplayGraphValues.Checked = True
        Me.CheckBoxDisplayGraphValues.Location = New Point(10, 288)
        Me.CheckBoxDisplayGraphValues.Name = "CheckBoxDisplayGraphValues"
        Me.CheckBoxDisplayGraphValues.Text = "Show values"
        '
        'LabelGraphValues
        '
        Me.LabelGraphValues.Location = New Point(10, 316)
        Me.LabelGraphValues.Name = "LabelGraphValues"
        Me.LabelGraphValues.Size = New Size(184, 300)
        '
        'TabPageGait
        '
        Me.TabPageGait.Controls.Add(Me.TChartStride)
        Me.TabPageGait.Controls.Add(Me.PanelGaitGraphOptions)
        Me.TabPageGait.Name = "TabPageGait"
        Me.TabPageGait.Size = New Size(1256, 685)
        Me.TabPageGait.Text = "Gait"
        '
        'TChartStride
        '
        Me.TChartStride.Aspect.View3D = False
        Me.TChartStride.Axes.Bottom.Title.Text = "Time (secs)"
        Me.TChartStride.Dock = DockStyle.Fill
        Me.TChartStride.Header.Text = "Gait"
        Me.TChartStride.Legend.Visible = True
        Me.TChartStride.Location = New Point(0, 0)
        Me.TChartStride.Name = "TChartStride"
        Me.TChartStride.Series.Add(Me.FastLineStrideLength)
        Me.TChartStride.Series.Add(Me.FastLineStrideRate)
        Me.TChartStride.Series.Add(Me.FastLineContactTime)
        Me.TChartStride.Series.Add(Me.FastLineFlightTime)
        Me.TChartStride.Series.Add(Me.FastLineLeftVForce)
        Me.TChartStride.Series.Add(Me.FastLineRightVForce)
        Me.TChartStride.Series.Add(Me.FastLineLeftHForce)
        Me.TChartStride.Series.Add(Me.FastLineRightHForce)
        Me.TChartStride.Size = New Size(1056, 685)
        '
        'FastLineStrideLength
        '
        Me.FastLineStrideLength.Color = Color.Blue
        Me.FastLineStrideLength.Title = "Step length"
        '
        'FastLineStrideRate
        '
        Me.FastLineStrideRate.Color = Color.Red
        Me.FastLineStrideRate.Title = "Step rate"
        '
        'FastLineContactTime
        '
        Me.FastLineContactTime.Color = Color.Green
        Me.FastLineContactTime.Title = "Contact time"
        '
        'FastLineFlightTime
        '
        Me.FastLineFlightTime.Color = Color.Orange
        Me.FastLineFlightTime.Title = "Flight time"
        '
        'FastLineLeftVForce
        '
        Me.FastLineLeftVForce.Color = Color.Blue
        Me.FastLineLeftVForce.Title = "Left v-force"
        '
        'FastLineRightVForce
        '
        Me.FastLineRightVForce.Color = Color.Red
        Me.FastLineRightVForce.Title = "Right v-force"
        '
        'FastLineLeftHForce
        '
        Me.FastLineLeftHForce.Color = Color.Green
        Me.FastLineLeftHForce.Title = "Left h-force"
        '
        'FastLineRightHForce
        '
        Me.FastLineRightHForce.Color = Color.Orange
        Me.FastLineRightHForce.Title = "Right h-force"
        '
        'PanelGaitGraphOptions
        '
        Me.PanelGaitGraphOptions.Controls.Add(Me.CheckBoxStepLength)
        Me.PanelGaitGraphOptions.Controls.Add(Me.CheckBoxStepRate)
        Me.PanelGaitGraphOptions.Controls.Add(Me.CheckBoxContactTime)
        Me.PanelGaitGraphOptions.Controls.Add(Me.CheckBoxFlightTime)
        Me.PanelGaitGraphOptions.Controls.Add(Me.CheckBoxLeftVForce)
        Me.PanelGaitGraphOptions.Controls.Add(Me.CheckBoxRightVForce)
        Me.PanelGaitGraphOptions.Controls.Add(Me.CheckBoxLeftHForce)
        Me.PanelGaitGraphOptions.Controls.Add(Me.CheckBoxRightHForce)
        Me.PanelGaitGraphOptions.Controls.Add(Me.RadioButtonMethod1)
        Me.PanelGaitGraphOptions.Controls.Add(Me.RadioButtonMethod2)
        Me.PanelGaitGraphOptions.Controls.Add(Me.Label41)
        Me.PanelGaitGraphOptions.Controls.Add(Me.NumericUpDownVForceThreshold)
        Me.PanelGaitGraphOptions.Controls.Add(Me.CheckBoxAutoScaleGaitGraphs)
        Me.PanelGaitGraphOptions.Controls.Add(Me.CheckBoxShowGaitValues)
        Me.PanelGaitGraphOptions.Controls.Add(Me.LabelGaitValues)
        Me.PanelGaitGraphOptions.Dock = DockStyle.Right
        Me.PanelGaitGraphOptions.Location = New Point(1056, 0)
        Me.PanelGaitGraphOptions.Name = "PanelGaitGraphOptions"
        Me.PanelGaitGraphOptions.Size = New Size(200, 685)
        '
        'CheckBoxStepLength
        '
        Me.CheckBoxStepLength.AutoSize = True
        Me.CheckBoxStepLength.Checked = True
        Me.CheckBoxStepLength.Location = New Point(10, 8)
        Me.CheckBoxStepLength.Name = "CheckBoxStepLength"
        Me.CheckBoxStepLength.Text = "Step length"
        '
        'CheckBoxStepRate
        '
        Me.CheckBoxStepRate.AutoSize = True
        Me.CheckBoxStepRate.Checked = True
        Me.CheckBoxStepRate.Location = New Point(10, 32)
        Me.CheckBoxStepRate.Name = "CheckBoxStepRate"
        Me.CheckBoxStepRate.Text = "Step rate"
        '
        'CheckBoxContactTime
        '
        Me.CheckBoxContactTime.AutoSize = True
        Me.CheckBoxContactTime.Location = New Point(10, 56)
        Me.CheckBoxContactTime.Name = "CheckBoxContactTime"
        Me.CheckBoxContactTime.Text = "Contact time"
        '
        'CheckBoxFlightTime
        '
        Me.CheckBoxFlightTime.AutoSize = True
        Me.CheckBoxFlightTime.Location = New Point(10, 80)
        Me.CheckBoxFlightTime.Name = "CheckBoxFlightTime"
        Me.CheckBoxFlightTime.Text = "Flight time"
        '
        'CheckBoxLeftVForce
        '
        Me.CheckBoxLeftVForce.AutoSize = True
        Me.CheckBoxLeftVForce.Location = New Point(10, 104)
        Me.CheckBoxLeftVForce.Name = "CheckBoxLeftVForce"
        Me.CheckBoxLeftVForce.Text = "Left v-force"
        '
        'CheckBoxRightVForce
        '
        Me.CheckBoxRightVForce.AutoSize = True
        Me.CheckBoxRightVForce.Location = New Point(10, 128)
        Me.CheckBoxRightVForce.Name = "CheckBoxRightVForce"
        Me.CheckBoxRightVForce.Text = "Right v-force"
        '
        'CheckBoxLeftHForce
        '
        Me.CheckBoxLeftHForce.AutoSize = True
        Me.CheckBoxLeftHForce.Location = New Point(10, 152)
        Me.CheckBoxLeftHForce.Name = "CheckBoxLeftHForce"
        Me.CheckBoxLeftHForce.Text = "Left h-force"
        '
        'CheckBoxRightHForce
        '
        Me.CheckBoxRightHForce.AutoSize = True
        Me.CheckBoxRightHForce.Location = New Point(10, 176)
        Me.CheckBoxRightHForce.Name = "CheckBoxRightHForce"
        Me.CheckBoxRightHForce.Text = "Right h-force"
        '
        'RadioButtonMethod1
        '
        Me.RadioButtonMethod1.Checked = True
        Me.RadioButtonMethod1.Location = New Point(10, 212)
        Me.RadioButtonMethod1.Name = "RadioButtonMethod1"
        Me.RadioButtonMethod1.Size = New Size(180, 20)
        Me.RadioButtonMethod1.Text = "Method 1 (COP)"
        '
        'RadioButtonMethod2
        '
        Me.RadioButtonMethod2.Location = New Point(10, 236)
        Me.RadioButtonMethod2.Name = "RadioButtonMethod2"
        Me.RadioButtonMethod2.Size = New Size(180, 20)
        Me.RadioButtonMethod2.Text = "Method 2 (v-force)"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New Point(10, 268)
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "V-force threshold"
        '
        'NumericUpDownVForceThreshold
        '
        Me.NumericUpDownVForceThreshold.Location = New Point(10, 286)
        Me.NumericUpDownVForceThreshold.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDownVForceThreshold.Name = "NumericUpDownVForceThreshold"
        Me.NumericUpDownVForceThreshold.Size = New Size(80, 20)
        Me.NumericUpDownVForceThreshold.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'CheckBoxAutoScaleGaitGraphs
        '
        Me.CheckBoxAutoScaleGaitGraphs.AutoSize = True
        Me.CheckBoxAutoScaleGaitGraphs.Checked = True
        Me.CheckBoxAutoScaleGaitGraphs.Location = New Point(10, 318)
        Me.CheckBoxAutoScaleGaitGraphs.Name = "CheckBoxAutoScaleGaitGraphs"
        Me.CheckBoxAutoScaleGaitGraphs.Text = "Auto-scale"
        '
        'CheckBoxShowGaitValues
        '
        Me.CheckBoxShowGaitValues.AutoSize = True
        Me.CheckBoxShowGaitValues.Checked = True
        Me.CheckBoxShowGaitValues.Location = New Point(10, 342)
        Me.CheckBoxShowGaitValues.Name = "CheckBoxShowGaitValues"
        Me.CheckBoxShowGaitValues.Text = "Show values"
        '
        'LabelGaitValues
        '
        Me.LabelGaitValues.Location = New Point(10, 370)
        Me.LabelGaitValues.Name = "LabelGaitValues"
        Me.LabelGaitValues.Size = New Size(184, 250)
        '
        'TabPageSquad
        '
        Me.TabPageSquad.Controls.Add(Me.ButtonOpenSquadFile)
        Me.TabPageSquad.Controls.Add(Me.ButtonEditSquadFile)
        Me.TabPageSquad.Controls.Add(Me.LabelSquadFileName)
        Me.TabPageSquad.Controls.Add(Me.TextBoxSearchString)
        Me.TabPageSquad.Controls.Add(Me.ListBoxSquad)
        Me.TabPageSquad.Name = "TabPageSquad"
        Me.TabPageSquad.Size = New Size(1256, 685)
        Me.TabPageSquad.Text = "Squad"
        '
        'ButtonOpenSquadFile
        '
        Me.ButtonOpenSquadFile.Location = New Point(10, 10)
        Me.ButtonOpenSquadFile.Name = "ButtonOpenSquadFile"
        Me.ButtonOpenSquadFile.Size = New Size(150, 30)
        Me.ButtonOpenSquadFile.Text = "Open Squad File"
        '
        'ButtonEditSquadFile
        '
        Me.ButtonEditSquadFile.Location = New Point(170, 10)
        Me.ButtonEditSquadFile.Name = "ButtonEditSquadFile"
        Me.ButtonEditSquadFile.Size = New Size(150, 30)
        Me.ButtonEditSquadFile.Text = "Edit Squad File"
        '
        'LabelSquadFileName
        '
        Me.LabelSquadFileName.AutoSize = True
        Me.LabelSquadFileName.Location = New Point(330, 19)
        Me.LabelSquadFileName.Name = "LabelSquadFileName"
        '
        'TextBoxSearchString
        '
        Me.TextBoxSearchString.Location = New Point(10, 50)
        Me.TextBoxSearchString.Name = "TextBoxSearchString"
        Me.TextBoxSearchString.Size = New Size(310, 20)
        '
        'ListBoxSquad
        '
        Me.ListBoxSquad.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left), AnchorStyles)
        Me.ListBoxSquad.Location = New Point(10, 78)
        Me.ListBoxSquad.Name = "ListBoxSquad"
        Me.ListBoxSquad.Size = New Size(610, 600)
        '
        'TabPageOption
        '
        Me.TabPageOption.Controls.Add(Me.GroupBox5)
        Me.TabPageOption.Controls.Add(Me.GroupBox1)
        Me.TabPageOption.Controls.Add(Me.Label56)
        Me.TabPageOption.Controls.Add(Me.RadioButtonForceTreadmill)
        Me.TabPageOption.Controls.Add(Me.RadioButtoncurve3)
        Me.TabPageOption.Controls.Add(Me.LabelCurve3Friction)
        Me.TabPageOption.Controls.Add(Me.TextBoxCurve3Friction)
        Me.TabPageOption.Controls.Add(Me.Label54)
        Me.TabPageOption.Controls.Add(Me.LabelCurve3Inertia)
        Me.TabPageOption.Controls.Add(Me.TextBoxCurve3Inertia)
        Me.TabPageOption.Controls.Add(Me.Label55)
        Me.TabPageOption.Controls.Add(Me.Label25)
        Me.TabPageOption.Controls.Add(Me.TextBoxDistanceCalibration)
        Me.TabPageOption.Controls.Add(Me.CheckBoxCenterCOP)
        Me.TabPageOption.Controls.Add(Me.Label61)
        Me.TabPageOption.Controls.Add(Me.ListBoxLanguage)
        Me.TabPageOption.Controls.Add(Me.GroupBoxCalibrate)
        Me.TabPageOption.Controls.Add(Me.GroupBoxLoadCellScaling)
        Me.TabPageOption.AutoScroll = True
        Me.TabPageOption.Name = "TabPageOption"
        Me.TabPageOption.Size = New Size(1256, 685)
        Me.TabPageOption.Text = "Options"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.ListBoxSampleRate)
        Me.GroupBox5.Controls.Add(Me.Label33)
        Me.GroupBox5.Controls.Add(Me.ListBoxDFilterCutoff)
        Me.GroupBox5.Controls.Add(Me.Label34)
        Me.GroupBox5.Controls.Add(Me.ListBoxVFilterCutoff)
        Me.GroupBox5.Controls.Add(Me.Label35)
        Me.GroupBox5.Controls.Add(Me.ListBoxAccFilterCutoff)
        Me.GroupBox5.Controls.Add(Me.Label36)
        Me.GroupBox5.Controls.Add(Me.ListBoxHForceFilterCutoff)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.ListBoxVForceFilterCutoff)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.ListBoxCOPFilterCutoff)
        Me.GroupBox5.Location = New Point(6, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New Size(800, 150)
        Me.GroupBox5.Text = "Sample rate and filter cutoffs (Hz)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New Point(10, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Sample rate"
        '
        'ListBoxSampleRate
        '
        Me.ListBoxSampleRate.Items.AddRange(New Object() {"200", "600", "1000"})
        Me.ListBoxSampleRate.Location = New Point(10, 40)
        Me.ListBoxSampleRate.Name = "ListBoxSampleRate"
        Me.ListBoxSampleRate.Size = New Size(100, 95)
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New Point(122, 22)
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "Distance"
        '
        'ListBoxDFilterCutoff
        '
        Me.ListBoxDFilterCutoff.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50"})
        Me.ListBoxDFilterCutoff.Location = New Point(122, 40)
        Me.ListBoxDFilterCutoff.Name = "ListBoxDFilterCutoff"
        Me.ListBoxDFilterCutoff.Size = New Size(100, 95)
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New Point(234, 22)
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "Velocity"
        '
        'ListBoxVFilterCutoff
        '
        Me.ListBoxVFilterCutoff.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50"})
        Me.ListBoxVFilterCutoff.Location = New Point(234, 40)
        Me.ListBoxVFilterCutoff.Name = "ListBoxVFilterCutoff"
        Me.ListBoxVFilterCutoff.Size = New Size(100, 95)
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New Point(346, 22)
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "Acceleration"
        '
        'ListBoxAccFilterCutoff
        '
        Me.ListBoxAccFilterCutoff.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50"})
        Me.ListBoxAccFilterCutoff.Location = New Point(346, 40)
        Me.ListBoxAccFilterCutoff.Name = "ListBoxAccFilterCutoff"
        Me.ListBoxAccFilterCutoff.Size = New Size(100, 95)
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New Point(458, 22)
        Me.Label36.Name = "Label36"
        Me.Label36.Text = "H-force"
        '
        'ListBoxHForceFilterCutoff
        '
        Me.ListBoxHForceFilterCutoff.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50"})
        Me.ListBoxHForceFilterCutoff.Location = New Point(458, 40)
        Me.ListBoxHForceFilterCutoff.Name = "ListBoxHForceFilterCutoff"
        Me.ListBoxHForceFilterCutoff.Size = New Size(100, 95)
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New Point(570, 22)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "V-force"
        '
        'ListBoxVForceFilterCutoff
        '
        Me.ListBoxVForceFilterCutoff.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50"})
        Me.ListBoxVForceFilterCutoff.Location = New Point(570, 40)
        Me.ListBoxVForceFilterCutoff.Name = "ListBoxVForceFilterCutoff"
        Me.ListBoxVForceFilterCutoff.Size = New Size(100, 95)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New Point(682, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "COP"
        '
        'ListBoxCOPFilterCutoff
        '
        Me.ListBoxCOPFilterCutoff.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50"})
        Me.ListBoxCOPFilterCutoff.Location = New Point(682, 40)
        Me.ListBoxCOPFilterCutoff.Name = "ListBoxCOPFilterCutoff"
        Me.ListBoxCOPFilterCutoff.Size = New Size(100, 95)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.ListBoxDistanceUnits)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.ListBoxSpeedUnits)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.ListBoxWorkUnits)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.ListBoxForceUnits)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.ListBoxPowerUnits)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.ListBoxSplitTimeDistance)
        Me.GroupBox1.Location = New Point(6, 162)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New Size(800, 150)
        Me.GroupBox1.Text = "Units"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New Point(10, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Distance"
        '
        'ListBoxDistanceUnits
        '
        Me.ListBoxDistanceUnits.Items.AddRange(New Object() {"meters", "feet"})
        Me.ListBoxDistanceUnits.Location = New Point(10, 40)
        Me.ListBoxDistanceUnits.Name = "ListBoxDistanceUnits"
        Me.ListBoxDistanceUnits.Size = New Size(120, 95)
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New Point(140, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "Speed"
        '
        'ListBoxSpeedUnits
        '
        Me.ListBoxSpeedUnits.Items.AddRange(New Object() {"meters/second", "miles/hour"})
        Me.ListBoxSpeedUnits.Location = New Point(140, 40)
        Me.ListBoxSpeedUnits.Name = "ListBoxSpeedUnits"
        Me.ListBoxSpeedUnits.Size = New Size(120, 95)
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New Point(270, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "Work"
        '
        'ListBoxWorkUnits
        '
        Me.ListBoxWorkUnits.Items.AddRange(New Object() {"kjoules", "foot-pounds"})
        Me.ListBoxWorkUnits.Location = New Point(270, 40)
        Me.ListBoxWorkUnits.Name = "ListBoxWorkUnits"
        Me.ListBoxWorkUnits.Size = New Size(120, 95)
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New Point(400, 22)
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "Force"
        '
        'ListBoxForceUnits
        '
        Me.ListBoxForceUnits.Items.AddRange(New Object() {"Newtons", "pounds"})
        Me.ListBoxForceUnits.Location = New Point(400, 40)
        Me.ListBoxForceUnits.Name = "ListBoxForceUnits"
        Me.ListBoxForceUnits.Size = New Size(120, 95)
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New Point(530, 22)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "Power"
        '
        'ListBoxPowerUnits
        '
        Me.ListBoxPowerUnits.Items.AddRange(New Object() {"Watts", "horsepower"})
        Me.ListBoxPowerUnits.Location = New Point(530, 40)
        Me.ListBoxPowerUnits.Name = "ListBoxPowerUnits"
        Me.ListBoxPowerUnits.Size = New Size(120, 95)
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New Point(660, 22)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "Split distance"
        '
        'ListBoxSplitTimeDistance
        '
        Me.ListBoxSplitTimeDistance.Items.AddRange(New Object() {"5", "10", "20", "50", "100"})
        Me.ListBoxSplitTimeDistance.Location = New Point(660, 40)
        Me.ListBoxSplitTimeDistance.Name = "ListBoxSplitTimeDistance"
        Me.ListBoxSplitTimeDistance.Size = New Size(120, 95)
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New Point(6, 326)
        Me.Label56.Name = "Label56"
        Me.Label56.Text = "Treadmill type"
        '
        'RadioButtonForceTreadmill
        '
        Me.RadioButtonForceTreadmill.Location = New Point(140, 324)
        Me.RadioButtonForceTreadmill.Name = "RadioButtonForceTreadmill"
        Me.RadioButtonForceTreadmill.Size = New Size(90, 20)
        Me.RadioButtonForceTreadmill.Text = "Force 3"
        '
        'RadioButtoncurve3
        '
        Me.RadioButtoncurve3.Location = New Point(240, 324)
        Me.RadioButtoncurve3.Name = "RadioButtoncurve3"
        Me.RadioButtoncurve3.Size = New Size(90, 20)
        Me.RadioButtoncurve3.Text = "Curve 3"
        '
        'LabelCurve3Friction
        '
        Me.LabelCurve3Friction.AutoSize = True
        Me.LabelCurve3Friction.Location = New Point(6, 356)
        Me.LabelCurve3Friction.Name = "LabelCurve3Friction"
        Me.LabelCurve3Friction.Text = "Curve 3 friction"
        '
        'TextBoxCurve3Friction
        '
        Me.TextBoxCurve3Friction.Location = New Point(140, 353)
        Me.TextBoxCurve3Friction.Name = "TextBoxCurve3Friction"
        Me.TextBoxCurve3Friction.Size = New Size(80, 20)
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New Point(226, 356)
        Me.Label54.Name = "Label54"
        Me.Label54.Text = "N"
        '
        'LabelCurve3Inertia
        '
        Me.LabelCurve3Inertia.AutoSize = True
        Me.LabelCurve3Inertia.Location = New Point(6, 384)
        Me.LabelCurve3Inertia.Name = "LabelCurve3Inertia"
        Me.LabelCurve3Inertia.Text = "Curve 3 inertia"
        '
        'TextBoxCurve3Inertia
        '
        Me.TextBoxCurve3Inertia.Location = New Point(140, 381)
        Me.TextBoxCurve3Inertia.Name = "TextBoxCurve3Inertia"
        Me.TextBoxCurve3Inertia.Size = New Size(80, 20)
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New Point(226, 384)
        Me.Label55.Name = "Label55"
        Me.Label55.Text = "kg"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New Point(6, 412)
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "Distance calibration"
        '
        'TextBoxDistanceCalibration
        '
        Me.TextBoxDistanceCalibration.Location = New Point(140, 409)
        Me.TextBoxDistanceCalibration.Name = "TextBoxDistanceCalibration"
        Me.TextBoxDistanceCalibration.Size = New Size(80, 20)
        '
        'CheckBoxCenterCOP
        '
        Me.CheckBoxCenterCOP.AutoSize = True
        Me.CheckBoxCenterCOP.Checked = True
        Me.CheckBoxCenterCOP.Location = New Point(6, 438)
        Me.CheckBoxCenterCOP.Name = "CheckBoxCenterCOP"
        Me.CheckBoxCenterCOP.Text = "Centre COP"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New Point(6, 470)
        Me.Label61.Name = "Label61"
        Me.Label61.Text = "Language"
        '
        'ListBoxLanguage
        '
        Me.ListBoxLanguage.Items.AddRange(New Object() {"English", "Japanese", "Chinese"})
        Me.ListBoxLanguage.Location = New Point(140, 468)
        Me.ListBoxLanguage.Name = "ListBoxLanguage"
        Me.ListBoxLanguage.Size = New Size(120, 56)
        '
        'GroupBoxCalibrate
        '
        Me.GroupBoxCalibrate.Controls.Add(Me.LabelHForce)
        Me.GroupBoxCalibrate.Controls.Add(Me.Label23)
        Me.GroupBoxCalibrate.Controls.Add(Me.Label14)
        Me.GroupBoxCalibrate.Controls.Add(Me.TextBoxHForce1)
        Me.GroupBoxCalibrate.Controls.Add(Me.ButtonHForce1)
        Me.GroupBoxCalibrate.Controls.Add(Me.LabelADhForce1)
        Me.GroupBoxCalibrate.Controls.Add(Me.TextBoxVForce1)
        Me.GroupBoxCalibrate.Controls.Add(Me.ButtonVForce1)
        Me.GroupBoxCalibrate.Controls.Add(Me.LabelADVForce1)
        Me.GroupBoxCalibrate.Controls.Add(Me.Label15)
        Me.GroupBoxCalibrate.Controls.Add(Me.TextBoxHForce2)
        Me.GroupBoxCalibrate.Controls.Add(Me.ButtonHForce2)
        Me.GroupBoxCalibrate.Controls.Add(Me.LabelADHForce2)
        Me.GroupBoxCalibrate.Controls.Add(Me.TextBoxVForce2)
        Me.GroupBoxCalibrate.Controls.Add(Me.ButtonVForce2)
        Me.GroupBoxCalibrate.Controls.Add(Me.LabelADVForce2)
        Me.GroupBoxCalibrate.Controls.Add(Me.Label16)
        Me.GroupBoxCalibrate.Controls.Add(Me.RadioButtonNUnits)
        Me.GroupBoxCalibrate.Controls.Add(Me.RadioButtonKGUnits)
        Me.GroupBoxCalibrate.Controls.Add(Me.RadioButtonPoundsUnits)
        Me.GroupBoxCalibrate.Controls.Add(Me.Label11)
        Me.GroupBoxCalibrate.Controls.Add(Me.TextBoxHForceOffset)
        Me.GroupBoxCalibrate.Controls.Add(Me.TextBoxVForceOffset)
        Me.GroupBoxCalibrate.Controls.Add(Me.Label37)
        Me.GroupBoxCalibrate.Controls.Add(Me.TextBoxHForceCalFactor)
        Me.GroupBoxCalibrate.Controls.Add(Me.TextBoxVForceCalFactor)
        Me.GroupBoxCalibrate.Controls.Add(Me.ButtonZeroHForce)
        Me.GroupBoxCalibrate.Controls.Add(Me.ButtonZeroVForce)
        Me.GroupBoxCalibrate.Location = New Point(814, 6)
        Me.GroupBoxCalibrate.Name = "GroupBoxCalibrate"
        Me.GroupBoxCalibrate.Size = New Size(436, 230)
        Me.GroupBoxCalibrate.Text = "Calibration"
        '
        'LabelHForce
        '
        Me.LabelHForce.AutoSize = True
        Me.LabelHForce.Location = New Point(105, 22)
        Me.LabelHForce.Name = "LabelHForce"
        Me.LabelHForce.Text = "H-force: load, read, A/D"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New Point(262, 22)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "V-force: load, read, A/D"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New Point(8, 45)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Load 1"
        '
        'TextBoxHForce1
        '
        Me.TextBoxHForce1.Location = New Point(105, 42)
        Me.TextBoxHForce1.Name = "TextBoxHForce1"
        Me.TextBoxHForce1.Size = New Size(55, 20)
        '
        'ButtonHForce1
        '
        Me.ButtonHForce1.Location = New Point(163, 40)
        Me.ButtonHForce1.Name = "ButtonHForce1"
        Me.ButtonHForce1.Size = New Size(50, 24)
        Me.ButtonHForce1.Text = "Read"
        '
        'LabelADhForce1
        '
        Me.LabelADhForce1.AutoSize = True
        Me.LabelADhForce1.Location = New Point(216, 45)
        Me.LabelADhForce1.Name = "LabelADhForce1"
        Me.LabelADhForce1.Text = "0"
        '
        'TextBoxVForce1
        '
        Me.TextBoxVForce1.Location = New Point(262, 42)
        Me.TextBoxVForce1.Name = "TextBoxVForce1"
        Me.TextBoxVForce1.Size = New Size(55, 20)
        '
        'ButtonVForce1
        '
        Me.ButtonVForce1.Location = New Point(320, 40)
        Me.ButtonVForce1.Name = "ButtonVForce1"
        Me.ButtonVForce1.Size = New Size(50, 24)
        Me.ButtonVForce1.Text = "Read"
        '
        'LabelADVForce1
        '
        Me.LabelADVForce1.AutoSize = True
        Me.LabelADVForce1.Location = New Point(373, 45)
        Me.LabelADVForce1.Name = "LabelADVForce1"
        Me.LabelADVForce1.Text = "0"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New Point(8, 75)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Load 2"
        '
        'TextBoxHForce2
        '
        Me.TextBoxHForce2.Location = New Point(105, 72)
        Me.TextBoxHForce2.Name = "TextBoxHForce2"
        Me.TextBoxHForce2.Size = New Size(55, 20)
        '
        'ButtonHForce2
        '
        Me.ButtonHForce2.Location = New Point(163, 70)
        Me.ButtonHForce2.Name = "ButtonHForce2"
        Me.ButtonHForce2.Size = New Size(50, 24)
        Me.ButtonHForce2.Text = "Read"
        '
        'LabelADHForce2
        '
        Me.LabelADHForce2.AutoSize = True
        Me.LabelADHForce2.Location = New Point(216, 75)
        Me.LabelADHForce2.Name = "LabelADHForce2"
        Me.LabelADHForce2.Text = "0"
        '
        'TextBoxVForce2
        '
        Me.TextBoxVForce2.Location = New Point(262, 72)
        Me.TextBoxVForce2.Name = "TextBoxVForce2"
        Me.TextBoxVForce2.Size = New Size(55, 20)
        '
        'ButtonVForce2
        '
        Me.ButtonVForce2.Location = New Point(320, 70)
        Me.ButtonVForce2.Name = "ButtonVForce2"
        Me.ButtonVForce2.Size = New Size(50, 24)
        Me.ButtonVForce2.Text = "Read"
        '
        'LabelADVForce2
        '
        Me.LabelADVForce2.AutoSize = True
        Me.LabelADVForce2.Location = New Point(373, 75)
        Me.LabelADVForce2.Name = "LabelADVForce2"
        Me.LabelADVForce2.Text = "0"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New Point(8, 105)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Load units"
        '
        'RadioButtonNUnits
        '
        Me.RadioButtonNUnits.Location = New Point(105, 103)
        Me.RadioButtonNUnits.Name = "RadioButtonNUnits"
        Me.RadioButtonNUnits.Size = New Size(50, 20)
        Me.RadioButtonNUnits.Text = "N"
        '
        'RadioButtonKGUnits
        '
        Me.RadioButtonKGUnits.Location = New Point(163, 103)
        Me.RadioButtonKGUnits.Name = "RadioButtonKGUnits"
        Me.RadioButtonKGUnits.Size = New Size(50, 20)
        Me.RadioButtonKGUnits.Text = "kg"
        '
        'RadioButtonPoundsUnits
        '
        Me.RadioButtonPoundsUnits.Location = New Point(221, 103)
        Me.RadioButtonPoundsUnits.Name = "RadioButtonPoundsUnits"
        Me.RadioButtonPoundsUnits.Size = New Size(50, 20)
        Me.RadioButtonPoundsUnits.Text = "lb"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New Point(8, 135)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Offset"
        '
        'TextBoxHForceOffset
        '
        Me.TextBoxHForceOffset.Location = New Point(105, 132)
        Me.TextBoxHForceOffset.Name = "TextBoxHForceOffset"
        Me.TextBoxHForceOffset.Size = New Size(145, 20)
        '
        'TextBoxVForceOffset
        '
        Me.TextBoxVForceOffset.Location = New Point(262, 132)
        Me.TextBoxVForceOffset.Name = "TextBoxVForceOffset"
        Me.TextBoxVForceOffset.Size = New Size(145, 20)
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New Point(8, 165)
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "Factor"
        '
        'TextBoxHForceCalFactor
        '
        Me.TextBoxHForceCalFactor.Location = New Point(105, 162)
        Me.TextBoxHForceCalFactor.Name = "TextBoxHForceCalFactor"
        Me.TextBoxHForceCalFactor.Size = New Size(145, 20)
        '
        'TextBoxVForceCalFactor
        '
        Me.TextBoxVForceCalFactor.Location = New Point(262, 162)
        Me.TextBoxVForceCalFactor.Name = "TextBoxVForceCalFactor"
        Me.TextBoxVForceCalFactor.Size = New Size(145, 20)
        '
        'ButtonZeroHForce
        '
        Me.ButtonZeroHForce.Location = New Point(105, 190)
        Me.ButtonZeroHForce.Name = "ButtonZeroHForce"
        Me.ButtonZeroHForce.Size = New Size(145, 28)
        Me.ButtonZeroHForce.Text = "Zero h-force"
        '
        'ButtonZeroVForce
        '
        Me.ButtonZeroVForce.Location = New Point(262, 190)
        Me.ButtonZeroVForce.Name = "ButtonZeroVForce"
        Me.ButtonZeroVForce.Size = New Size(145, 28)
        Me.ButtonZeroVForce.Text = "zero force"
        '
        'GroupBoxLoadCellScaling
        '
        Me.GroupBoxLoadCellScaling.Controls.Add(Me.Label45)
        Me.GroupBoxLoadCellScaling.Controls.Add(Me.TextBoxLoadCell1)
        Me.GroupBoxLoadCellScaling.Controls.Add(Me.Label48)
        Me.GroupBoxLoadCellScaling.Controls.Add(Me.TextBoxLoadCell2)
        Me.GroupBoxLoadCellScaling.Controls.Add(Me.Label50)
        Me.GroupBoxLoadCellScaling.Controls.Add(Me.TextBoxLoadCell3)
        Me.GroupBoxLoadCellScaling.Controls.Add(Me.Label52)
        Me.GroupBoxLoadCellScaling.Controls.Add(Me.TextBoxLoadCell4)
        Me.GroupBoxLoadCellScaling.Location = New Point(814, 244)
        Me.GroupBoxLoadCellScaling.Name = "GroupBoxLoadCellScaling"
        Me.GroupBoxLoadCellScaling.Size = New Size(436, 56)
        Me.GroupBoxLoadCellScaling.Text = "Load cell scaling"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New Point(8, 25)
        Me.Label45.Name = "Label45"
        Me.Label45.Text = "1"
        '
        'TextBoxLoadCell1
        '
        Me.TextBoxLoadCell1.Location = New Point(28, 22)
        Me.TextBoxLoadCell1.Name = "TextBoxLoadCell1"
        Me.TextBoxLoadCell1.Size = New Size(75, 20)
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New Point(115, 25)
        Me.Label48.Name = "Label48"
        Me.Label48.Text = "2"
        '
        'TextBoxLoadCell2
        '
        Me.TextBoxLoadCell2.Location = New Point(135, 22)
        Me.TextBoxLoadCell2.Name = "TextBoxLoadCell2"
        Me.TextBoxLoadCell2.Size = New Size(75, 20)
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New Point(222, 25)
        Me.Label50.Name = "Label50"
        Me.Label50.Text = "3"
        '
        'TextBoxLoadCell3
        '
        Me.TextBoxLoadCell3.Location = New Point(242, 22)
        Me.TextBoxLoadCell3.Name = "TextBoxLoadCell3"
        Me.TextBoxLoadCell3.Size = New Size(75, 20)
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New Point(329, 25)
        Me.Label52.Name = "Label52"
        Me.Label52.Text = "4"
        '
        'TextBoxLoadCell4
        '
        Me.TextBoxLoadCell4.Location = New Point(349, 22)
        Me.TextBoxLoadCell4.Name = "TextBoxLoadCell4"
        Me.TextBoxLoadCell4.Size = New Size(75, 20)
        '
        'TabPageHelp
        '
        Me.TabPageHelp.Controls.Add(Me.LabelSoftwareVersion)
        Me.TabPageHelp.Controls.Add(Me.LabelCopyright)
        Me.TabPageHelp.Controls.Add(Me.LabelCompany)
        Me.TabPageHelp.Controls.Add(Me.Label26)
        Me.TabPageHelp.Controls.Add(Me.LabelHardwareInterface)
        Me.TabPageHelp.Controls.Add(Me.LabelHardwareModel)
        Me.TabPageHelp.Controls.Add(Me.LabelHardwareSerial)
        Me.TabPageHelp.Controls.Add(Me.LabelHardwareVersion)
        Me.TabPageHelp.Controls.Add(Me.LabelHardwareManufacturer)
        Me.TabPageHelp.Controls.Add(Me.LinkLabelWebsite)
        Me.TabPageHelp.Controls.Add(Me.ButtonSupportWebsite)
        Me.TabPageHelp.Controls.Add(Me.ButtonCheckLicense)
        Me.TabPageHelp.Controls.Add(Me.ButtonCopyTroubleShooterReport)
        Me.TabPageHelp.Controls.Add(Me.TextBoxStatus)
        Me.TabPageHelp.AutoScroll = True
        Me.TabPageHelp.Name = "TabPageHelp"
        Me.TabPageHelp.Size = New Size(1256, 685)
        Me.TabPageHelp.Text = "Help"
        '
        'LabelSoftwareVersion
        '
        Me.LabelSoftwareVersion.AutoSize = True
        Me.LabelSoftwareVersion.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.LabelSoftwareVersion.Location = New Point(10, 10)
        Me.LabelSoftwareVersion.Name = "LabelSoftwareVersion"
        Me.LabelSoftwareVersion.Text = "Version:"
        '
        'LabelCopyright
        '
        Me.LabelCopyright.AutoSize = True
        Me.LabelCopyright.Location = New Point(10, 40)
        Me.LabelCopyright.Name = "LabelCopyright"
        '
        'LabelCompany
        '
        Me.LabelCompany.AutoSize = True
        Me.LabelCompany.Location = New Point(10, 62)
        Me.LabelCompany.Name = "LabelCompany"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New Font("Microsoft Sans Serif", 10.0!, FontStyle.Bold)
        Me.Label26.Location = New Point(10, 100)
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "Hardware"
        '
        'LabelHardwareInterface
        '
        Me.LabelHardwareInterface.AutoSize = True
        Me.LabelHardwareInterface.Location = New Point(10, 124)
        Me.LabelHardwareInterface.Name = "LabelHardwareInterface"
        Me.LabelHardwareInterface.Text = "Interface: none found"
        '
        'LabelHardwareModel
        '
        Me.LabelHardwareModel.AutoSize = True
        Me.LabelHardwareModel.Location = New Point(10, 146)
        Me.LabelHardwareModel.Name = "LabelHardwareModel"
        Me.LabelHardwareModel.Text = "Model:"
        '
        'LabelHardwareSerial
        '
        Me.LabelHardwareSerial.AutoSize = True
        Me.LabelHardwareSerial.Location = New Point(10, 168)
        Me.LabelHardwareSerial.Name = "LabelHardwareSerial"
        Me.LabelHardwareSerial.Text = "Serial:"
        '
        'LabelHardwareVersion
        '
        Me.LabelHardwareVersion.AutoSize = True
        Me.LabelHardwareVersion.Location = New Point(10, 190)
        Me.LabelHardwareVersion.Name = "LabelHardwareVersion"
        Me.LabelHardwareVersion.Text = "Version:"
        '
        'LabelHardwareManufacturer
        '
        Me.LabelHardwareManufacturer.AutoSize = True
        Me.LabelHardwareManufacturer.Location = New Point(10, 212)
        Me.LabelHardwareManufacturer.Name = "LabelHardwareManufacturer"
        Me.LabelHardwareManufacturer.Text = "Manufacturer:"
        '
        'LinkLabelWebsite
        '
        Me.LinkLabelWebsite.AutoSize = True
        Me.LinkLabelWebsite.Location = New Point(10, 248)
        Me.LinkLabelWebsite.Name = "LinkLabelWebsite"
        Me.LinkLabelWebsite.Text = "www.vendor-support.example"
        '
        'ButtonSupportWebsite
        '
        Me.ButtonSupportWebsite.Location = New Point(10, 272)
        Me.ButtonSupportWebsite.Name = "ButtonSupportWebsite"
        Me.ButtonSupportWebsite.Size = New Size(220, 30)
        Me.ButtonSupportWebsite.Text = "Support Website"
        '
        'ButtonCheckLicense
        '
        Me.ButtonCheckLicense.Location = New Point(10, 310)
        Me.ButtonCheckLicense.Name = "ButtonCheckLicense"
        Me.ButtonCheckLicense.Size = New Size(220, 30)
        Me.ButtonCheckLicense.Text = "Check License"
        '
        'ButtonCopyTroubleShooterReport
        '
        Me.ButtonCopyTroubleShooterReport.Location = New Point(10, 348)
        Me.ButtonCopyTroubleShooterReport.Name = "ButtonCopyTroubleShooterReport"
        Me.ButtonCopyTroubleShooterReport.Size = New Size(220, 30)
        Me.ButtonCopyTroubleShooterReport.Text = "Copy Troubleshooter Report"
        '
        'TextBoxStatus
        '
        Me.TextBoxStatus.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right), AnchorStyles)
        Me.TextBoxStatus.Location = New Point(280, 10)
        Me.TextBoxStatus.Multiline = True
        Me.TextBoxStatus.Name = "TextBoxStatus"
        Me.TextBoxStatus.ReadOnly = True
        Me.TextBoxStatus.ScrollBars = ScrollBars.Vertical
        Me.TextBoxStatus.Size = New Size(966, 666)
        '
        'PanelBottom
        '
        Me.PanelBottom.Controls.Add(Me.ButtonStartStop)
        Me.PanelBottom.Controls.Add(Me.ButtonOpenData)
        Me.PanelBottom.Controls.Add(Me.ButtonSaveData)
        Me.PanelBottom.Controls.Add(Me.ButtonExit)
        Me.PanelBottom.Dock = DockStyle.Bottom
        Me.PanelBottom.Location = New Point(0, 711)
        Me.PanelBottom.Name = "PanelBottom"
        Me.PanelBottom.Size = New Size(1264, 50)
        '
        'ButtonStartStop
        '
        Me.ButtonStartStop.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.ButtonStartStop.Location = New Point(10, 8)
        Me.ButtonStartStop.Name = "ButtonStartStop"
        Me.ButtonStartStop.Size = New Size(130, 34)
        Me.ButtonStartStop.Text = "Start"
        '
        'ButtonOpenData
        '
        Me.ButtonOpenData.Location = New Point(150, 8)
        Me.ButtonOpenData.Name = "ButtonOpenData"
        Me.ButtonOpenData.Size = New Size(130, 34)
        Me.ButtonOpenData.Text = "Open"
        '
        'ButtonSaveData
        '
        Me.ButtonSaveData.Location = New Point(290, 8)
        Me.ButtonSaveData.Name = "ButtonSaveData"
        Me.ButtonSaveData.Size = New Size(130, 34)
        Me.ButtonSaveData.Text = "Save"
        '
        'ButtonExit
        '
        Me.ButtonExit.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        Me.ButtonExit.Location = New Point(1124, 8)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New Size(130, 34)
        Me.ButtonExit.Text = "Exit"
        '
        'TimerUpdater
        '
        Me.TimerUpdater.Interval = RefreshPeriod
        '
        'TimerRecoverySave
        '
        Me.TimerRecoverySave.Interval = 1000
        '
        'TimerGeneral
        '
        Me.TimerGeneral.Enabled = True
        Me.TimerGeneral.Interval = 1000
        '
        'USB_Read_Period
        '
        Me.USB_Read_Period.Interval = DefaultUSBReadPeriod
        '
        'USBConnectionTimer
        '
        Me.USBConnectionTimer.Interval = 1000
        '
        'MainForm
        '
        Me.ClientSize = New Size(1264, 761)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.PanelBottom)
        Me.MinimumSize = New Size(1220, 720)
        Me.Name = "MainForm"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Pacer Performance System"
        CType(Me.NumericUpDownBrake, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownVForceThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl.ResumeLayout(False)
        Me.PanelBottom.ResumeLayout(False)
        Me.TabPageDashBoard.ResumeLayout(False)
        Me.TabPageDashBoard.PerformLayout()
        Me.TabPageProgramDesigner.ResumeLayout(False)
        Me.TabPageProgramDesigner.PerformLayout()
        Me.TabPageReport.ResumeLayout(False)
        Me.TabPageReport.PerformLayout()
        Me.TabPageGraph.ResumeLayout(False)
        Me.TabPageGraph.PerformLayout()
        Me.TabPageGait.ResumeLayout(False)
        Me.TabPageGait.PerformLayout()
        Me.TabPageSquad.ResumeLayout(False)
        Me.TabPageSquad.PerformLayout()
        Me.TabPageOption.ResumeLayout(False)
        Me.TabPageOption.PerformLayout()
        Me.TabPageHelp.ResumeLayout(False)
        Me.TabPageHelp.PerformLayout()
        Me.GroupBoxNumberDisplay.ResumeLayout(False)
        Me.GroupBoxNumberDisplay.PerformLayout()
        Me.TabControlTrial.ResumeLayout(False)
        Me.TabPageProgram.ResumeLayout(False)
        Me.TabPageProgram.PerformLayout()
        Me.TabPagePacer.ResumeLayout(False)
        Me.TabPagePacer.PerformLayout()
        Me.TabPageEndpoint.ResumeLayout(False)
        Me.TabPageEndpoint.PerformLayout()
        Me.TabPageStartPoint.ResumeLayout(False)
        Me.TabPageStartPoint.PerformLayout()
        Me.PanelProgramButtons.ResumeLayout(False)
        Me.PanelReportOptions.ResumeLayout(False)
        Me.PanelGraphOptions.ResumeLayout(False)
        Me.PanelGraphOptions.PerformLayout()
        Me.PanelGaitGraphOptions.ResumeLayout(False)
        Me.PanelGaitGraphOptions.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxCalibrate.ResumeLayout(False)
        Me.GroupBoxCalibrate.PerformLayout()
        Me.GroupBoxLoadCellScaling.ResumeLayout(False)
        Me.GroupBoxLoadCellScaling.PerformLayout()
        Me.ResumeLayout(False)
    End Sub
End Class
