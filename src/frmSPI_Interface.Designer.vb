Partial Class frmSPI_Interface
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSPI_Interface))
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.tssFiles = New System.Windows.Forms.ToolStripSeparator
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuComm = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMain = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPN_SN = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMotor = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMotor = New System.Windows.Forms.ToolStripMenuItem
        Me.tssOptions = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAnalog = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInitialize = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecall = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUpgrade = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.btnFactory = New System.Windows.Forms.Button
        Me.btnSet = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.gbxSpeedControlInterface = New System.Windows.Forms.GroupBox
        Me.pnlSpeedControlInterface = New System.Windows.Forms.Panel
        Me.nudRange = New System.Windows.Forms.NumericUpDown
        Me.lblRange = New System.Windows.Forms.Label
        Me.gbxDrvMode = New System.Windows.Forms.GroupBox
        Me.rbtnHalfStp = New System.Windows.Forms.RadioButton
        Me.rbtnFullStp = New System.Windows.Forms.RadioButton
        Me.gbxDCLT = New System.Windows.Forms.GroupBox
        Me.rbtnNoDecel = New System.Windows.Forms.RadioButton
        Me.rbtnDecel = New System.Windows.Forms.RadioButton
        Me.gbxOutputClock = New System.Windows.Forms.GroupBox
        Me.chkInvStep = New System.Windows.Forms.CheckBox
        Me.chkInvDir = New System.Windows.Forms.CheckBox
        Me.lblSW_Units = New System.Windows.Forms.Label
        Me.nudS_OC_StepW = New System.Windows.Forms.NumericUpDown
        Me.Label21 = New System.Windows.Forms.Label
        Me.cboS_OC_TYP = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.lblIn_Debnc = New System.Windows.Forms.Label
        Me.lblSwDebnce_Units = New System.Windows.Forms.Label
        Me.nudSwDebounce = New System.Windows.Forms.NumericUpDown
        Me.lblMSDT_Units = New System.Windows.Forms.Label
        Me.nudS_MSDT = New System.Windows.Forms.NumericUpDown
        Me.lblMSDT = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.lblD_Units = New System.Windows.Forms.Label
        Me.txtD = New System.Windows.Forms.TextBox
        Me.lblDecel = New System.Windows.Forms.Label
        Me.txtA = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.txtVI = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtVM = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.lblMSEL = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.nudS_MRC = New System.Windows.Forms.NumericUpDown
        Me.Label24 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.gbxA2 = New System.Windows.Forms.GroupBox
        Me.rbtnA2_0_20 = New System.Windows.Forms.RadioButton
        Me.rbtnA2_4_20 = New System.Windows.Forms.RadioButton
        Me.rbtnA2_0_10 = New System.Windows.Forms.RadioButton
        Me.rbtnA2_0_5 = New System.Windows.Forms.RadioButton
        Me.rbtnA2 = New System.Windows.Forms.RadioButton
        Me.rbtnA1 = New System.Windows.Forms.RadioButton
        Me.gbxA1 = New System.Windows.Forms.GroupBox
        Me.rbtnA1_0_20 = New System.Windows.Forms.RadioButton
        Me.rbtnA1_4_20 = New System.Windows.Forms.RadioButton
        Me.rbtnA1_0_10 = New System.Windows.Forms.RadioButton
        Me.rbtnA1_0_5 = New System.Windows.Forms.RadioButton
        Me.gbxSources = New System.Windows.Forms.GroupBox
        Me.rbtnPWM = New System.Windows.Forms.RadioButton
        Me.rbtnA1_A2 = New System.Windows.Forms.RadioButton
        Me.lblInpFltr_Units = New System.Windows.Forms.Label
        Me.nudInpFilter = New System.Windows.Forms.NumericUpDown
        Me.lblInpFltr = New System.Windows.Forms.Label
        Me.lblDB_Units = New System.Windows.Forms.Label
        Me.nudDB = New System.Windows.Forms.NumericUpDown
        Me.lblDB = New System.Windows.Forms.Label
        Me.lblC_Units = New System.Windows.Forms.Label
        Me.nudC = New System.Windows.Forms.NumericUpDown
        Me.lblC = New System.Windows.Forms.Label
        Me.lblFS_Units = New System.Windows.Forms.Label
        Me.nudFS = New System.Windows.Forms.NumericUpDown
        Me.lblFS = New System.Windows.Forms.Label
        Me.lblHCDT_Units = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.lblS_WTemp_Units = New System.Windows.Forms.Label
        Me.nudS_WTemp = New System.Windows.Forms.NumericUpDown
        Me.lblS_WTmp = New System.Windows.Forms.Label
        Me.gbxDir = New System.Windows.Forms.GroupBox
        Me.rbtnS_CCW = New System.Windows.Forms.RadioButton
        Me.rbtnS_CW = New System.Windows.Forms.RadioButton
        Me.nudS_MHC = New System.Windows.Forms.NumericUpDown
        Me.Label23 = New System.Windows.Forms.Label
        Me.nudS_HCDT = New System.Windows.Forms.NumericUpDown
        Me.lblHCDT = New System.Windows.Forms.Label
        Me.cboS_MSEL = New System.Windows.Forms.ComboBox
        Me.cboFault = New System.Windows.Forms.ComboBox
        Me.lblFault = New System.Windows.Forms.Label
        Me.lblUserID = New System.Windows.Forms.Label
        Me.Comm = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.gbxUpgrade_Interface = New System.Windows.Forms.GroupBox
        Me.txtUpgdMsg = New System.Windows.Forms.RichTextBox
        Me.pbrPercent = New System.Windows.Forms.ProgressBar
        Me.Label50 = New System.Windows.Forms.Label
        Me.txtSer_Num = New System.Windows.Forms.TextBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.txtUpgdVer = New System.Windows.Forms.TextBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.txtPrevVer = New System.Windows.Forms.TextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.btnUpgd_Cncl = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnPrevious = New System.Windows.Forms.Button
        Me.gbxMotorInterface = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblM_WT_Units = New System.Windows.Forms.Label
        Me.nudM_WTemp = New System.Windows.Forms.NumericUpDown
        Me.lblM_WT = New System.Windows.Forms.Label
        Me.cboM_ClockIOF = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboM_ClockType = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.gbxM_EN_ACTIVE = New System.Windows.Forms.GroupBox
        Me.rbtnM_EN_Low = New System.Windows.Forms.RadioButton
        Me.rbtnM_EN_High = New System.Windows.Forms.RadioButton
        Me.gbxM_DIR = New System.Windows.Forms.GroupBox
        Me.rbtnM_CCW = New System.Windows.Forms.RadioButton
        Me.rbtnM_CW = New System.Windows.Forms.RadioButton
        Me.nudM_MHC = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.nudM_MRC = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.nudM_HCDT = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblM_MSEL = New System.Windows.Forms.Label
        Me.cboM_MSEL = New System.Windows.Forms.ComboBox
        Me.gbxCommInterface = New System.Windows.Forms.GroupBox
        Me.lblMessage = New System.Windows.Forms.Label
        Me.btnConnect = New System.Windows.Forms.Button
        Me.Label46 = New System.Windows.Forms.Label
        Me.cboUSB = New System.Windows.Forms.ComboBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.cboParallel = New System.Windows.Forms.ComboBox
        Me.TTP = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbxPN_SN_Interface = New System.Windows.Forms.GroupBox
        Me.txtSerialNumber = New System.Windows.Forms.TextBox
        Me.cmsPNSN = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmCut = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.txtPartNumber = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.gbxPWM_Interface = New System.Windows.Forms.GroupBox
        Me.txtSFRQ = New System.Windows.Forms.MaskedTextBox
        Me.txtMSK = New System.Windows.Forms.MaskedTextBox
        Me.txtCTL = New System.Windows.Forms.MaskedTextBox
        Me.chkNoSave = New System.Windows.Forms.CheckBox
        Me.txtCTL_B0 = New System.Windows.Forms.TextBox
        Me.txtCTL_B1 = New System.Windows.Forms.TextBox
        Me.txtCTL_B2 = New System.Windows.Forms.TextBox
        Me.txtCTL_B3 = New System.Windows.Forms.TextBox
        Me.txtCTL_B4 = New System.Windows.Forms.TextBox
        Me.txtCTL_B5 = New System.Windows.Forms.TextBox
        Me.txtCTL_B6 = New System.Windows.Forms.TextBox
        Me.txtCTL_B7 = New System.Windows.Forms.TextBox
        Me.nudSFRQ_MIN = New System.Windows.Forms.NumericUpDown
        Me.nudMSK_FOR = New System.Windows.Forms.NumericUpDown
        Me.nudSFRQ_MAX = New System.Windows.Forms.NumericUpDown
        Me.nudMSK_REV = New System.Windows.Forms.NumericUpDown
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.nudPER = New System.Windows.Forms.NumericUpDown
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.gbxOptions_Interface = New System.Windows.Forms.GroupBox
        Me.nudOption_2 = New System.Windows.Forms.NumericUpDown
        Me.nudOption_0 = New System.Windows.Forms.NumericUpDown
        Me.nudOption_1 = New System.Windows.Forms.NumericUpDown
        Me.Label55 = New System.Windows.Forms.Label
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.mskUserID = New System.Windows.Forms.MaskedTextBox
        Me.lblMessages = New System.Windows.Forms.Label
        Me.sfdSPI = New System.Windows.Forms.SaveFileDialog
        Me.ofdSPI = New System.Windows.Forms.OpenFileDialog
        Me.pgrbInitializing = New System.Windows.Forms.ProgressBar
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.MainMenu.SuspendLayout()
        Me.gbxSpeedControlInterface.SuspendLayout()
        Me.pnlSpeedControlInterface.SuspendLayout()
        CType(Me.nudRange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxDrvMode.SuspendLayout()
        Me.gbxDCLT.SuspendLayout()
        Me.gbxOutputClock.SuspendLayout()
        CType(Me.nudS_OC_StepW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSwDebounce, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudS_MSDT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudS_MRC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.gbxA2.SuspendLayout()
        Me.gbxA1.SuspendLayout()
        Me.gbxSources.SuspendLayout()
        CType(Me.nudInpFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudS_WTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxDir.SuspendLayout()
        CType(Me.nudS_MHC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudS_HCDT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxUpgrade_Interface.SuspendLayout()
        Me.gbxMotorInterface.SuspendLayout()
        CType(Me.nudM_WTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxM_EN_ACTIVE.SuspendLayout()
        Me.gbxM_DIR.SuspendLayout()
        CType(Me.nudM_MHC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudM_MRC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudM_HCDT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxCommInterface.SuspendLayout()
        Me.gbxPN_SN_Interface.SuspendLayout()
        Me.cmsPNSN.SuspendLayout()
        Me.gbxPWM_Interface.SuspendLayout()
        CType(Me.nudSFRQ_MIN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMSK_FOR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSFRQ_MAX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMSK_REV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPER, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxOptions_Interface.SuspendLayout()
        CType(Me.nudOption_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudOption_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudOption_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuView, Me.mnuAnalog, Me.mnuRecall, Me.mnuUpgrade, Me.mnuHelp})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(513, 24)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpen, Me.ToolStripSeparator5, Me.mnuSave, Me.mnuSaveAs, Me.ToolStripSeparator3, Me.mnuExit, Me.tssFiles})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.Size = New System.Drawing.Size(123, 22)
        Me.mnuOpen.Text = "&Open..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(120, 6)
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(123, 22)
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(123, 22)
        Me.mnuSaveAs.Text = "Save &As..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(120, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(123, 22)
        Me.mnuExit.Text = "&Exit"
        '
        'tssFiles
        '
        Me.tssFiles.Name = "tssFiles"
        Me.tssFiles.Size = New System.Drawing.Size(120, 6)
        Me.tssFiles.Visible = False
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuComm, Me.ToolStripSeparator4, Me.mnuMain, Me.ToolStripSeparator1, Me.mnuPN_SN, Me.tssMotor, Me.mnuMotor, Me.tssOptions, Me.mnuOptions})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuComm
        '
        Me.mnuComm.Name = "mnuComm"
        Me.mnuComm.Size = New System.Drawing.Size(201, 22)
        Me.mnuComm.Text = "&Communications"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(198, 6)
        '
        'mnuMain
        '
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(201, 22)
        Me.mnuMain.Text = "Main &Parameters"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(198, 6)
        '
        'mnuPN_SN
        '
        Me.mnuPN_SN.Name = "mnuPN_SN"
        Me.mnuPN_SN.Size = New System.Drawing.Size(201, 22)
        Me.mnuPN_SN.Text = "Part and Serial &Numbers"
        '
        'tssMotor
        '
        Me.tssMotor.Name = "tssMotor"
        Me.tssMotor.Size = New System.Drawing.Size(198, 6)
        Me.tssMotor.Visible = False
        '
        'mnuMotor
        '
        Me.mnuMotor.Name = "mnuMotor"
        Me.mnuMotor.Size = New System.Drawing.Size(201, 22)
        Me.mnuMotor.Text = "&Motor Settings"
        Me.mnuMotor.Visible = False
        '
        'tssOptions
        '
        Me.tssOptions.Name = "tssOptions"
        Me.tssOptions.Size = New System.Drawing.Size(198, 6)
        Me.tssOptions.Visible = False
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(201, 22)
        Me.mnuOptions.Text = "&Option Settings"
        Me.mnuOptions.Visible = False
        '
        'mnuAnalog
        '
        Me.mnuAnalog.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInitialize})
        Me.mnuAnalog.Name = "mnuAnalog"
        Me.mnuAnalog.Size = New System.Drawing.Size(57, 20)
        Me.mnuAnalog.Text = "&Analog"
        Me.mnuAnalog.Visible = False
        '
        'mnuInitialize
        '
        Me.mnuInitialize.Name = "mnuInitialize"
        Me.mnuInitialize.Size = New System.Drawing.Size(117, 22)
        Me.mnuInitialize.Text = "&Initialize"
        '
        'mnuRecall
        '
        Me.mnuRecall.Enabled = False
        Me.mnuRecall.Name = "mnuRecall"
        Me.mnuRecall.Size = New System.Drawing.Size(50, 20)
        Me.mnuRecall.Text = "&Recall"
        '
        'mnuUpgrade
        '
        Me.mnuUpgrade.Enabled = False
        Me.mnuUpgrade.Name = "mnuUpgrade"
        Me.mnuUpgrade.Size = New System.Drawing.Size(64, 20)
        Me.mnuUpgrade.Text = "&Upgrade"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(107, 22)
        Me.mnuAbout.Text = "&About"
        '
        'btnFactory
        '
        Me.btnFactory.Enabled = False
        Me.btnFactory.Location = New System.Drawing.Point(8, 420)
        Me.btnFactory.Name = "btnFactory"
        Me.btnFactory.Size = New System.Drawing.Size(88, 27)
        Me.btnFactory.TabIndex = 1
        Me.btnFactory.Text = "Factory"
        Me.btnFactory.UseVisualStyleBackColor = True
        '
        'btnSet
        '
        Me.btnSet.Enabled = False
        Me.btnSet.Location = New System.Drawing.Point(312, 420)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(84, 26)
        Me.btnSet.TabIndex = 3
        Me.btnSet.Text = "Set"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(414, 420)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(87, 26)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'gbxSpeedControlInterface
        '
        Me.gbxSpeedControlInterface.Controls.Add(Me.pnlSpeedControlInterface)
        Me.gbxSpeedControlInterface.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxSpeedControlInterface.Location = New System.Drawing.Point(8, 33)
        Me.gbxSpeedControlInterface.Name = "gbxSpeedControlInterface"
        Me.gbxSpeedControlInterface.Size = New System.Drawing.Size(492, 339)
        Me.gbxSpeedControlInterface.TabIndex = 5
        Me.gbxSpeedControlInterface.TabStop = False
        Me.gbxSpeedControlInterface.Text = "Analog Speed Control  [version]"
        Me.gbxSpeedControlInterface.Visible = False
        '
        'pnlSpeedControlInterface
        '
        Me.pnlSpeedControlInterface.Controls.Add(Me.nudRange)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblRange)
        Me.pnlSpeedControlInterface.Controls.Add(Me.gbxDrvMode)
        Me.pnlSpeedControlInterface.Controls.Add(Me.gbxDCLT)
        Me.pnlSpeedControlInterface.Controls.Add(Me.gbxOutputClock)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblIn_Debnc)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblSwDebnce_Units)
        Me.pnlSpeedControlInterface.Controls.Add(Me.nudSwDebounce)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblMSDT_Units)
        Me.pnlSpeedControlInterface.Controls.Add(Me.nudS_MSDT)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblMSDT)
        Me.pnlSpeedControlInterface.Controls.Add(Me.Label38)
        Me.pnlSpeedControlInterface.Controls.Add(Me.Label39)
        Me.pnlSpeedControlInterface.Controls.Add(Me.Label36)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblD_Units)
        Me.pnlSpeedControlInterface.Controls.Add(Me.txtD)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblDecel)
        Me.pnlSpeedControlInterface.Controls.Add(Me.txtA)
        Me.pnlSpeedControlInterface.Controls.Add(Me.Label35)
        Me.pnlSpeedControlInterface.Controls.Add(Me.txtVI)
        Me.pnlSpeedControlInterface.Controls.Add(Me.Label33)
        Me.pnlSpeedControlInterface.Controls.Add(Me.txtVM)
        Me.pnlSpeedControlInterface.Controls.Add(Me.Label32)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblMSEL)
        Me.pnlSpeedControlInterface.Controls.Add(Me.Label17)
        Me.pnlSpeedControlInterface.Controls.Add(Me.nudS_MRC)
        Me.pnlSpeedControlInterface.Controls.Add(Me.Label24)
        Me.pnlSpeedControlInterface.Controls.Add(Me.Panel2)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblHCDT_Units)
        Me.pnlSpeedControlInterface.Controls.Add(Me.Label18)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblS_WTemp_Units)
        Me.pnlSpeedControlInterface.Controls.Add(Me.nudS_WTemp)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblS_WTmp)
        Me.pnlSpeedControlInterface.Controls.Add(Me.gbxDir)
        Me.pnlSpeedControlInterface.Controls.Add(Me.nudS_MHC)
        Me.pnlSpeedControlInterface.Controls.Add(Me.Label23)
        Me.pnlSpeedControlInterface.Controls.Add(Me.nudS_HCDT)
        Me.pnlSpeedControlInterface.Controls.Add(Me.lblHCDT)
        Me.pnlSpeedControlInterface.Controls.Add(Me.cboS_MSEL)
        Me.pnlSpeedControlInterface.Location = New System.Drawing.Point(5, 13)
        Me.pnlSpeedControlInterface.Name = "pnlSpeedControlInterface"
        Me.pnlSpeedControlInterface.Size = New System.Drawing.Size(481, 319)
        Me.pnlSpeedControlInterface.TabIndex = 0
        '
        'nudRange
        '
        Me.nudRange.Location = New System.Drawing.Point(38, 197)
        Me.nudRange.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudRange.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRange.Name = "nudRange"
        Me.nudRange.Size = New System.Drawing.Size(62, 20)
        Me.nudRange.TabIndex = 87
        Me.nudRange.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudRange.Value = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudRange.Visible = False
        '
        'lblRange
        '
        Me.lblRange.AutoSize = True
        Me.lblRange.Location = New System.Drawing.Point(42, 183)
        Me.lblRange.Name = "lblRange"
        Me.lblRange.Size = New System.Drawing.Size(42, 13)
        Me.lblRange.TabIndex = 86
        Me.lblRange.Text = "Range:"
        Me.lblRange.Visible = False
        '
        'gbxDrvMode
        '
        Me.gbxDrvMode.Controls.Add(Me.rbtnHalfStp)
        Me.gbxDrvMode.Controls.Add(Me.rbtnFullStp)
        Me.gbxDrvMode.Location = New System.Drawing.Point(38, 230)
        Me.gbxDrvMode.Name = "gbxDrvMode"
        Me.gbxDrvMode.Size = New System.Drawing.Size(91, 58)
        Me.gbxDrvMode.TabIndex = 85
        Me.gbxDrvMode.TabStop = False
        Me.gbxDrvMode.Text = "Drive Mode::"
        '
        'rbtnHalfStp
        '
        Me.rbtnHalfStp.AutoSize = True
        Me.rbtnHalfStp.Location = New System.Drawing.Point(14, 35)
        Me.rbtnHalfStp.Name = "rbtnHalfStp"
        Me.rbtnHalfStp.Size = New System.Drawing.Size(69, 17)
        Me.rbtnHalfStp.TabIndex = 12
        Me.rbtnHalfStp.TabStop = True
        Me.rbtnHalfStp.Text = "Half Step"
        Me.rbtnHalfStp.UseVisualStyleBackColor = True
        '
        'rbtnFullStp
        '
        Me.rbtnFullStp.AutoSize = True
        Me.rbtnFullStp.Location = New System.Drawing.Point(14, 16)
        Me.rbtnFullStp.Name = "rbtnFullStp"
        Me.rbtnFullStp.Size = New System.Drawing.Size(66, 17)
        Me.rbtnFullStp.TabIndex = 11
        Me.rbtnFullStp.TabStop = True
        Me.rbtnFullStp.Text = "Full Step"
        Me.rbtnFullStp.UseVisualStyleBackColor = True
        '
        'gbxDCLT
        '
        Me.gbxDCLT.Controls.Add(Me.rbtnNoDecel)
        Me.gbxDCLT.Controls.Add(Me.rbtnDecel)
        Me.gbxDCLT.Location = New System.Drawing.Point(189, 230)
        Me.gbxDCLT.Name = "gbxDCLT"
        Me.gbxDCLT.Size = New System.Drawing.Size(91, 58)
        Me.gbxDCLT.TabIndex = 84
        Me.gbxDCLT.TabStop = False
        Me.gbxDCLT.Text = "DCLT:"
        '
        'rbtnNoDecel
        '
        Me.rbtnNoDecel.AutoSize = True
        Me.rbtnNoDecel.Location = New System.Drawing.Point(14, 35)
        Me.rbtnNoDecel.Name = "rbtnNoDecel"
        Me.rbtnNoDecel.Size = New System.Drawing.Size(70, 17)
        Me.rbtnNoDecel.TabIndex = 12
        Me.rbtnNoDecel.TabStop = True
        Me.rbtnNoDecel.Text = "No Decel"
        Me.rbtnNoDecel.UseVisualStyleBackColor = True
        '
        'rbtnDecel
        '
        Me.rbtnDecel.AutoSize = True
        Me.rbtnDecel.Location = New System.Drawing.Point(14, 16)
        Me.rbtnDecel.Name = "rbtnDecel"
        Me.rbtnDecel.Size = New System.Drawing.Size(53, 17)
        Me.rbtnDecel.TabIndex = 11
        Me.rbtnDecel.TabStop = True
        Me.rbtnDecel.Text = "Decel"
        Me.rbtnDecel.UseVisualStyleBackColor = True
        '
        'gbxOutputClock
        '
        Me.gbxOutputClock.Controls.Add(Me.chkInvStep)
        Me.gbxOutputClock.Controls.Add(Me.chkInvDir)
        Me.gbxOutputClock.Controls.Add(Me.lblSW_Units)
        Me.gbxOutputClock.Controls.Add(Me.nudS_OC_StepW)
        Me.gbxOutputClock.Controls.Add(Me.Label21)
        Me.gbxOutputClock.Controls.Add(Me.cboS_OC_TYP)
        Me.gbxOutputClock.Controls.Add(Me.Label22)
        Me.gbxOutputClock.Location = New System.Drawing.Point(208, 227)
        Me.gbxOutputClock.Name = "gbxOutputClock"
        Me.gbxOutputClock.Size = New System.Drawing.Size(263, 88)
        Me.gbxOutputClock.TabIndex = 83
        Me.gbxOutputClock.TabStop = False
        Me.gbxOutputClock.Text = "Output Clock:"
        '
        'chkInvStep
        '
        Me.chkInvStep.AutoSize = True
        Me.chkInvStep.Location = New System.Drawing.Point(166, 66)
        Me.chkInvStep.Name = "chkInvStep"
        Me.chkInvStep.Size = New System.Drawing.Size(78, 17)
        Me.chkInvStep.TabIndex = 56
        Me.chkInvStep.Text = "Invert Step"
        Me.chkInvStep.UseVisualStyleBackColor = True
        '
        'chkInvDir
        '
        Me.chkInvDir.AutoSize = True
        Me.chkInvDir.Location = New System.Drawing.Point(21, 66)
        Me.chkInvDir.Name = "chkInvDir"
        Me.chkInvDir.Size = New System.Drawing.Size(98, 17)
        Me.chkInvDir.TabIndex = 55
        Me.chkInvDir.Text = "Invert Direction"
        Me.chkInvDir.UseVisualStyleBackColor = True
        '
        'lblSW_Units
        '
        Me.lblSW_Units.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSW_Units.Location = New System.Drawing.Point(217, 32)
        Me.lblSW_Units.Name = "lblSW_Units"
        Me.lblSW_Units.Size = New System.Drawing.Size(38, 28)
        Me.lblSW_Units.TabIndex = 54
        '
        'nudS_OC_StepW
        '
        Me.nudS_OC_StepW.Location = New System.Drawing.Point(166, 35)
        Me.nudS_OC_StepW.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudS_OC_StepW.Name = "nudS_OC_StepW"
        Me.nudS_OC_StepW.Size = New System.Drawing.Size(45, 20)
        Me.nudS_OC_StepW.TabIndex = 53
        Me.nudS_OC_StepW.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudS_OC_StepW.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(163, 18)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(60, 13)
        Me.Label21.TabIndex = 52
        Me.Label21.Text = "StepWidth:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboS_OC_TYP
        '
        Me.cboS_OC_TYP.FormattingEnabled = True
        Me.cboS_OC_TYP.Items.AddRange(New Object() {"None", "Step/Direction", "Quadrature", "CW/CCW & Up/Dn"})
        Me.cboS_OC_TYP.Location = New System.Drawing.Point(21, 34)
        Me.cboS_OC_TYP.Name = "cboS_OC_TYP"
        Me.cboS_OC_TYP.Size = New System.Drawing.Size(120, 21)
        Me.cboS_OC_TYP.TabIndex = 51
        Me.cboS_OC_TYP.Text = "None"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(59, 13)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(39, 18)
        Me.Label22.TabIndex = 50
        Me.Label22.Text = "Type:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblIn_Debnc
        '
        Me.lblIn_Debnc.Location = New System.Drawing.Point(15, 230)
        Me.lblIn_Debnc.Name = "lblIn_Debnc"
        Me.lblIn_Debnc.Size = New System.Drawing.Size(60, 33)
        Me.lblIn_Debnc.TabIndex = 82
        Me.lblIn_Debnc.Text = "Sw. Input Debounce:"
        Me.lblIn_Debnc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSwDebnce_Units
        '
        Me.lblSwDebnce_Units.AutoSize = True
        Me.lblSwDebnce_Units.Location = New System.Drawing.Point(135, 242)
        Me.lblSwDebnce_Units.Name = "lblSwDebnce_Units"
        Me.lblSwDebnce_Units.Size = New System.Drawing.Size(34, 13)
        Me.lblSwDebnce_Units.TabIndex = 81
        Me.lblSwDebnce_Units.Text = "mSec"
        '
        'nudSwDebounce
        '
        Me.nudSwDebounce.Location = New System.Drawing.Point(79, 238)
        Me.nudSwDebounce.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudSwDebounce.Name = "nudSwDebounce"
        Me.nudSwDebounce.Size = New System.Drawing.Size(53, 20)
        Me.nudSwDebounce.TabIndex = 80
        Me.nudSwDebounce.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudSwDebounce.Value = New Decimal(New Integer() {19, 0, 0, 0})
        '
        'lblMSDT_Units
        '
        Me.lblMSDT_Units.AutoSize = True
        Me.lblMSDT_Units.Location = New System.Drawing.Point(203, 201)
        Me.lblMSDT_Units.Name = "lblMSDT_Units"
        Me.lblMSDT_Units.Size = New System.Drawing.Size(34, 13)
        Me.lblMSDT_Units.TabIndex = 79
        Me.lblMSDT_Units.Text = "mSec"
        '
        'nudS_MSDT
        '
        Me.nudS_MSDT.Location = New System.Drawing.Point(138, 196)
        Me.nudS_MSDT.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudS_MSDT.Name = "nudS_MSDT"
        Me.nudS_MSDT.Size = New System.Drawing.Size(62, 20)
        Me.nudS_MSDT.TabIndex = 78
        Me.nudS_MSDT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudS_MSDT.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'lblMSDT
        '
        Me.lblMSDT.AutoSize = True
        Me.lblMSDT.Location = New System.Drawing.Point(142, 182)
        Me.lblMSDT.Name = "lblMSDT"
        Me.lblMSDT.Size = New System.Drawing.Size(41, 13)
        Me.lblMSDT.TabIndex = 77
        Me.lblMSDT.Text = "MSDT:"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(120, 133)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(52, 13)
        Me.Label38.TabIndex = 76
        Me.Label38.Text = "Stps/Sec"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(120, 158)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(52, 13)
        Me.Label39.TabIndex = 75
        Me.Label39.Text = "Stps/Sec"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(288, 133)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(64, 13)
        Me.Label36.TabIndex = 74
        Me.Label36.Text = "Stps/Sec^2"
        '
        'lblD_Units
        '
        Me.lblD_Units.AutoSize = True
        Me.lblD_Units.Location = New System.Drawing.Point(288, 158)
        Me.lblD_Units.Name = "lblD_Units"
        Me.lblD_Units.Size = New System.Drawing.Size(64, 13)
        Me.lblD_Units.TabIndex = 73
        Me.lblD_Units.Text = "Stps/Sec^2"
        '
        'txtD
        '
        Me.txtD.Location = New System.Drawing.Point(206, 155)
        Me.txtD.Name = "txtD"
        Me.txtD.Size = New System.Drawing.Size(76, 20)
        Me.txtD.TabIndex = 72
        Me.txtD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDecel
        '
        Me.lblDecel.AutoSize = True
        Me.lblDecel.Location = New System.Drawing.Point(186, 158)
        Me.lblDecel.Name = "lblDecel"
        Me.lblDecel.Size = New System.Drawing.Size(18, 13)
        Me.lblDecel.TabIndex = 71
        Me.lblDecel.Text = "D:"
        '
        'txtA
        '
        Me.txtA.Location = New System.Drawing.Point(206, 130)
        Me.txtA.Name = "txtA"
        Me.txtA.Size = New System.Drawing.Size(76, 20)
        Me.txtA.TabIndex = 70
        Me.txtA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(186, 133)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(17, 13)
        Me.Label35.TabIndex = 69
        Me.Label35.Text = "A:"
        '
        'txtVI
        '
        Me.txtVI.Location = New System.Drawing.Point(38, 155)
        Me.txtVI.Name = "txtVI"
        Me.txtVI.Size = New System.Drawing.Size(76, 20)
        Me.txtVI.TabIndex = 68
        Me.txtVI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(16, 158)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(20, 13)
        Me.Label33.TabIndex = 67
        Me.Label33.Text = "VI:"
        '
        'txtVM
        '
        Me.txtVM.Location = New System.Drawing.Point(38, 130)
        Me.txtVM.Name = "txtVM"
        Me.txtVM.Size = New System.Drawing.Size(76, 20)
        Me.txtVM.TabIndex = 66
        Me.txtVM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(11, 133)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(26, 13)
        Me.Label32.TabIndex = 65
        Me.Label32.Text = "VM:"
        '
        'lblMSEL
        '
        Me.lblMSEL.AutoSize = True
        Me.lblMSEL.Location = New System.Drawing.Point(47, 182)
        Me.lblMSEL.Name = "lblMSEL"
        Me.lblMSEL.Size = New System.Drawing.Size(39, 13)
        Me.lblMSEL.TabIndex = 64
        Me.lblMSEL.Text = "MSEL:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(454, 133)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(15, 13)
        Me.Label17.TabIndex = 63
        Me.Label17.Text = "%"
        '
        'nudS_MRC
        '
        Me.nudS_MRC.Location = New System.Drawing.Point(398, 129)
        Me.nudS_MRC.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudS_MRC.Name = "nudS_MRC"
        Me.nudS_MRC.Size = New System.Drawing.Size(50, 20)
        Me.nudS_MRC.TabIndex = 62
        Me.nudS_MRC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudS_MRC.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(362, 133)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(34, 13)
        Me.Label24.TabIndex = 61
        Me.Label24.Text = "MRC:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.gbxA2)
        Me.Panel2.Controls.Add(Me.rbtnA2)
        Me.Panel2.Controls.Add(Me.rbtnA1)
        Me.Panel2.Controls.Add(Me.gbxA1)
        Me.Panel2.Controls.Add(Me.gbxSources)
        Me.Panel2.Controls.Add(Me.lblInpFltr_Units)
        Me.Panel2.Controls.Add(Me.nudInpFilter)
        Me.Panel2.Controls.Add(Me.lblInpFltr)
        Me.Panel2.Controls.Add(Me.lblDB_Units)
        Me.Panel2.Controls.Add(Me.nudDB)
        Me.Panel2.Controls.Add(Me.lblDB)
        Me.Panel2.Controls.Add(Me.lblC_Units)
        Me.Panel2.Controls.Add(Me.nudC)
        Me.Panel2.Controls.Add(Me.lblC)
        Me.Panel2.Controls.Add(Me.lblFS_Units)
        Me.Panel2.Controls.Add(Me.nudFS)
        Me.Panel2.Controls.Add(Me.lblFS)
        Me.Panel2.Location = New System.Drawing.Point(6, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(471, 115)
        Me.Panel2.TabIndex = 60
        '
        'gbxA2
        '
        Me.gbxA2.Controls.Add(Me.rbtnA2_0_20)
        Me.gbxA2.Controls.Add(Me.rbtnA2_4_20)
        Me.gbxA2.Controls.Add(Me.rbtnA2_0_10)
        Me.gbxA2.Controls.Add(Me.rbtnA2_0_5)
        Me.gbxA2.Enabled = False
        Me.gbxA2.Location = New System.Drawing.Point(385, 7)
        Me.gbxA2.Name = "gbxA2"
        Me.gbxA2.Size = New System.Drawing.Size(80, 101)
        Me.gbxA2.TabIndex = 65
        Me.gbxA2.TabStop = False
        Me.gbxA2.Text = "A2:"
        '
        'rbtnA2_0_20
        '
        Me.rbtnA2_0_20.AutoSize = True
        Me.rbtnA2_0_20.Location = New System.Drawing.Point(6, 76)
        Me.rbtnA2_0_20.Name = "rbtnA2_0_20"
        Me.rbtnA2_0_20.Size = New System.Drawing.Size(70, 17)
        Me.rbtnA2_0_20.TabIndex = 4
        Me.rbtnA2_0_20.Text = "0 - 20 mA"
        Me.rbtnA2_0_20.UseVisualStyleBackColor = True
        '
        'rbtnA2_4_20
        '
        Me.rbtnA2_4_20.AutoSize = True
        Me.rbtnA2_4_20.Location = New System.Drawing.Point(6, 56)
        Me.rbtnA2_4_20.Name = "rbtnA2_4_20"
        Me.rbtnA2_4_20.Size = New System.Drawing.Size(70, 17)
        Me.rbtnA2_4_20.TabIndex = 3
        Me.rbtnA2_4_20.Text = "4 - 20 mA"
        Me.rbtnA2_4_20.UseVisualStyleBackColor = True
        '
        'rbtnA2_0_10
        '
        Me.rbtnA2_0_10.AutoSize = True
        Me.rbtnA2_0_10.Location = New System.Drawing.Point(6, 36)
        Me.rbtnA2_0_10.Name = "rbtnA2_0_10"
        Me.rbtnA2_0_10.Size = New System.Drawing.Size(62, 17)
        Me.rbtnA2_0_10.TabIndex = 2
        Me.rbtnA2_0_10.Text = "0 - 10 V"
        Me.rbtnA2_0_10.UseVisualStyleBackColor = True
        '
        'rbtnA2_0_5
        '
        Me.rbtnA2_0_5.AutoSize = True
        Me.rbtnA2_0_5.Checked = True
        Me.rbtnA2_0_5.Location = New System.Drawing.Point(6, 16)
        Me.rbtnA2_0_5.Name = "rbtnA2_0_5"
        Me.rbtnA2_0_5.Size = New System.Drawing.Size(56, 17)
        Me.rbtnA2_0_5.TabIndex = 0
        Me.rbtnA2_0_5.TabStop = True
        Me.rbtnA2_0_5.Text = "0 - 5 V"
        Me.rbtnA2_0_5.UseVisualStyleBackColor = True
        '
        'rbtnA2
        '
        Me.rbtnA2.Location = New System.Drawing.Point(223, 64)
        Me.rbtnA2.Name = "rbtnA2"
        Me.rbtnA2.Size = New System.Drawing.Size(55, 31)
        Me.rbtnA2.TabIndex = 7
        Me.rbtnA2.Text = "Setup A2"
        Me.rbtnA2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbtnA2.UseVisualStyleBackColor = True
        '
        'rbtnA1
        '
        Me.rbtnA1.Checked = True
        Me.rbtnA1.Location = New System.Drawing.Point(223, 27)
        Me.rbtnA1.Name = "rbtnA1"
        Me.rbtnA1.Size = New System.Drawing.Size(55, 31)
        Me.rbtnA1.TabIndex = 6
        Me.rbtnA1.TabStop = True
        Me.rbtnA1.Text = "Setup A1"
        Me.rbtnA1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbtnA1.UseVisualStyleBackColor = True
        '
        'gbxA1
        '
        Me.gbxA1.Controls.Add(Me.rbtnA1_0_20)
        Me.gbxA1.Controls.Add(Me.rbtnA1_4_20)
        Me.gbxA1.Controls.Add(Me.rbtnA1_0_10)
        Me.gbxA1.Controls.Add(Me.rbtnA1_0_5)
        Me.gbxA1.Location = New System.Drawing.Point(285, 7)
        Me.gbxA1.Name = "gbxA1"
        Me.gbxA1.Size = New System.Drawing.Size(80, 101)
        Me.gbxA1.TabIndex = 60
        Me.gbxA1.TabStop = False
        Me.gbxA1.Text = "A1:"
        '
        'rbtnA1_0_20
        '
        Me.rbtnA1_0_20.AutoSize = True
        Me.rbtnA1_0_20.Location = New System.Drawing.Point(6, 76)
        Me.rbtnA1_0_20.Name = "rbtnA1_0_20"
        Me.rbtnA1_0_20.Size = New System.Drawing.Size(70, 17)
        Me.rbtnA1_0_20.TabIndex = 4
        Me.rbtnA1_0_20.Text = "0 - 20 mA"
        Me.rbtnA1_0_20.UseVisualStyleBackColor = True
        '
        'rbtnA1_4_20
        '
        Me.rbtnA1_4_20.AutoSize = True
        Me.rbtnA1_4_20.Location = New System.Drawing.Point(6, 56)
        Me.rbtnA1_4_20.Name = "rbtnA1_4_20"
        Me.rbtnA1_4_20.Size = New System.Drawing.Size(70, 17)
        Me.rbtnA1_4_20.TabIndex = 3
        Me.rbtnA1_4_20.Text = "4 - 20 mA"
        Me.rbtnA1_4_20.UseVisualStyleBackColor = True
        '
        'rbtnA1_0_10
        '
        Me.rbtnA1_0_10.AutoSize = True
        Me.rbtnA1_0_10.Location = New System.Drawing.Point(6, 36)
        Me.rbtnA1_0_10.Name = "rbtnA1_0_10"
        Me.rbtnA1_0_10.Size = New System.Drawing.Size(62, 17)
        Me.rbtnA1_0_10.TabIndex = 2
        Me.rbtnA1_0_10.Text = "0 - 10 V"
        Me.rbtnA1_0_10.UseVisualStyleBackColor = True
        '
        'rbtnA1_0_5
        '
        Me.rbtnA1_0_5.AutoSize = True
        Me.rbtnA1_0_5.Checked = True
        Me.rbtnA1_0_5.Location = New System.Drawing.Point(6, 16)
        Me.rbtnA1_0_5.Name = "rbtnA1_0_5"
        Me.rbtnA1_0_5.Size = New System.Drawing.Size(56, 17)
        Me.rbtnA1_0_5.TabIndex = 0
        Me.rbtnA1_0_5.TabStop = True
        Me.rbtnA1_0_5.Text = "0 - 5 V"
        Me.rbtnA1_0_5.UseVisualStyleBackColor = True
        '
        'gbxSources
        '
        Me.gbxSources.Controls.Add(Me.rbtnPWM)
        Me.gbxSources.Controls.Add(Me.rbtnA1_A2)
        Me.gbxSources.Location = New System.Drawing.Point(140, 3)
        Me.gbxSources.Name = "gbxSources"
        Me.gbxSources.Size = New System.Drawing.Size(68, 105)
        Me.gbxSources.TabIndex = 59
        Me.gbxSources.TabStop = False
        Me.gbxSources.Text = "Source:"
        '
        'rbtnPWM
        '
        Me.rbtnPWM.AutoSize = True
        Me.rbtnPWM.Location = New System.Drawing.Point(11, 68)
        Me.rbtnPWM.Name = "rbtnPWM"
        Me.rbtnPWM.Size = New System.Drawing.Size(52, 17)
        Me.rbtnPWM.TabIndex = 5
        Me.rbtnPWM.Text = "PWM"
        Me.rbtnPWM.UseVisualStyleBackColor = True
        '
        'rbtnA1_A2
        '
        Me.rbtnA1_A2.Checked = True
        Me.rbtnA1_A2.Location = New System.Drawing.Point(11, 26)
        Me.rbtnA1_A2.Name = "rbtnA1_A2"
        Me.rbtnA1_A2.Size = New System.Drawing.Size(47, 32)
        Me.rbtnA1_A2.TabIndex = 4
        Me.rbtnA1_A2.TabStop = True
        Me.rbtnA1_A2.Text = "A1 && A2"
        Me.rbtnA1_A2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbtnA1_A2.UseVisualStyleBackColor = True
        '
        'lblInpFltr_Units
        '
        Me.lblInpFltr_Units.AutoSize = True
        Me.lblInpFltr_Units.Location = New System.Drawing.Point(110, 92)
        Me.lblInpFltr_Units.Name = "lblInpFltr_Units"
        Me.lblInpFltr_Units.Size = New System.Drawing.Size(22, 13)
        Me.lblInpFltr_Units.TabIndex = 58
        Me.lblInpFltr_Units.Text = "Cts"
        '
        'nudInpFilter
        '
        Me.nudInpFilter.Location = New System.Drawing.Point(42, 88)
        Me.nudInpFilter.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudInpFilter.Name = "nudInpFilter"
        Me.nudInpFilter.Size = New System.Drawing.Size(66, 20)
        Me.nudInpFilter.TabIndex = 3
        Me.nudInpFilter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudInpFilter.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblInpFltr
        '
        Me.lblInpFltr.Location = New System.Drawing.Point(1, 84)
        Me.lblInpFltr.Name = "lblInpFltr"
        Me.lblInpFltr.Size = New System.Drawing.Size(35, 29)
        Me.lblInpFltr.TabIndex = 56
        Me.lblInpFltr.Text = "Input Filter:"
        Me.lblInpFltr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDB_Units
        '
        Me.lblDB_Units.AutoSize = True
        Me.lblDB_Units.Location = New System.Drawing.Point(110, 62)
        Me.lblDB_Units.Name = "lblDB_Units"
        Me.lblDB_Units.Size = New System.Drawing.Size(22, 13)
        Me.lblDB_Units.TabIndex = 55
        Me.lblDB_Units.Text = "Cts"
        '
        'nudDB
        '
        Me.nudDB.Location = New System.Drawing.Point(42, 58)
        Me.nudDB.Maximum = New Decimal(New Integer() {1023, 0, 0, 0})
        Me.nudDB.Name = "nudDB"
        Me.nudDB.Size = New System.Drawing.Size(66, 20)
        Me.nudDB.TabIndex = 2
        Me.nudDB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudDB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblDB
        '
        Me.lblDB.AutoSize = True
        Me.lblDB.Location = New System.Drawing.Point(13, 60)
        Me.lblDB.Name = "lblDB"
        Me.lblDB.Size = New System.Drawing.Size(25, 13)
        Me.lblDB.TabIndex = 53
        Me.lblDB.Text = "DB:"
        '
        'lblC_Units
        '
        Me.lblC_Units.AutoSize = True
        Me.lblC_Units.Location = New System.Drawing.Point(110, 34)
        Me.lblC_Units.Name = "lblC_Units"
        Me.lblC_Units.Size = New System.Drawing.Size(22, 13)
        Me.lblC_Units.TabIndex = 52
        Me.lblC_Units.Text = "Cts"
        '
        'nudC
        '
        Me.nudC.Location = New System.Drawing.Point(42, 30)
        Me.nudC.Maximum = New Decimal(New Integer() {1023, 0, 0, 0})
        Me.nudC.Name = "nudC"
        Me.nudC.Size = New System.Drawing.Size(66, 20)
        Me.nudC.TabIndex = 1
        Me.nudC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblC
        '
        Me.lblC.AutoSize = True
        Me.lblC.Location = New System.Drawing.Point(13, 32)
        Me.lblC.Name = "lblC"
        Me.lblC.Size = New System.Drawing.Size(17, 13)
        Me.lblC.TabIndex = 50
        Me.lblC.Text = "C:"
        '
        'lblFS_Units
        '
        Me.lblFS_Units.AutoSize = True
        Me.lblFS_Units.Location = New System.Drawing.Point(110, 7)
        Me.lblFS_Units.Name = "lblFS_Units"
        Me.lblFS_Units.Size = New System.Drawing.Size(22, 13)
        Me.lblFS_Units.TabIndex = 49
        Me.lblFS_Units.Text = "Cts"
        '
        'nudFS
        '
        Me.nudFS.Location = New System.Drawing.Point(42, 3)
        Me.nudFS.Maximum = New Decimal(New Integer() {1023, 0, 0, 0})
        Me.nudFS.Name = "nudFS"
        Me.nudFS.Size = New System.Drawing.Size(66, 20)
        Me.nudFS.TabIndex = 0
        Me.nudFS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudFS.Value = New Decimal(New Integer() {1023, 0, 0, 0})
        '
        'lblFS
        '
        Me.lblFS.AutoSize = True
        Me.lblFS.Location = New System.Drawing.Point(13, 5)
        Me.lblFS.Name = "lblFS"
        Me.lblFS.Size = New System.Drawing.Size(23, 13)
        Me.lblFS.TabIndex = 47
        Me.lblFS.Text = "FS:"
        '
        'lblHCDT_Units
        '
        Me.lblHCDT_Units.AutoSize = True
        Me.lblHCDT_Units.Location = New System.Drawing.Point(309, 200)
        Me.lblHCDT_Units.Name = "lblHCDT_Units"
        Me.lblHCDT_Units.Size = New System.Drawing.Size(34, 13)
        Me.lblHCDT_Units.TabIndex = 59
        Me.lblHCDT_Units.Text = "mSec"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(454, 158)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(15, 13)
        Me.Label18.TabIndex = 58
        Me.Label18.Text = "%"
        '
        'lblS_WTemp_Units
        '
        Me.lblS_WTemp_Units.AutoSize = True
        Me.lblS_WTemp_Units.Location = New System.Drawing.Point(151, 282)
        Me.lblS_WTemp_Units.Name = "lblS_WTemp_Units"
        Me.lblS_WTemp_Units.Size = New System.Drawing.Size(18, 13)
        Me.lblS_WTemp_Units.TabIndex = 57
        Me.lblS_WTemp_Units.Text = "°C"
        '
        'nudS_WTemp
        '
        Me.nudS_WTemp.Location = New System.Drawing.Point(79, 280)
        Me.nudS_WTemp.Maximum = New Decimal(New Integer() {125, 0, 0, 0})
        Me.nudS_WTemp.Name = "nudS_WTemp"
        Me.nudS_WTemp.Size = New System.Drawing.Size(66, 20)
        Me.nudS_WTemp.TabIndex = 56
        Me.nudS_WTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudS_WTemp.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'lblS_WTmp
        '
        Me.lblS_WTmp.Location = New System.Drawing.Point(24, 274)
        Me.lblS_WTmp.Name = "lblS_WTmp"
        Me.lblS_WTmp.Size = New System.Drawing.Size(49, 29)
        Me.lblS_WTmp.TabIndex = 55
        Me.lblS_WTmp.Text = "Warning Temp.:"
        Me.lblS_WTmp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbxDir
        '
        Me.gbxDir.Controls.Add(Me.rbtnS_CCW)
        Me.gbxDir.Controls.Add(Me.rbtnS_CW)
        Me.gbxDir.Location = New System.Drawing.Point(348, 182)
        Me.gbxDir.Name = "gbxDir"
        Me.gbxDir.Size = New System.Drawing.Size(123, 35)
        Me.gbxDir.TabIndex = 54
        Me.gbxDir.TabStop = False
        Me.gbxDir.Text = "DIR:"
        '
        'rbtnS_CCW
        '
        Me.rbtnS_CCW.AutoSize = True
        Me.rbtnS_CCW.Location = New System.Drawing.Point(66, 13)
        Me.rbtnS_CCW.Name = "rbtnS_CCW"
        Me.rbtnS_CCW.Size = New System.Drawing.Size(50, 17)
        Me.rbtnS_CCW.TabIndex = 12
        Me.rbtnS_CCW.TabStop = True
        Me.rbtnS_CCW.Text = "CCW"
        Me.rbtnS_CCW.UseVisualStyleBackColor = True
        '
        'rbtnS_CW
        '
        Me.rbtnS_CW.AutoSize = True
        Me.rbtnS_CW.Location = New System.Drawing.Point(16, 14)
        Me.rbtnS_CW.Name = "rbtnS_CW"
        Me.rbtnS_CW.Size = New System.Drawing.Size(43, 17)
        Me.rbtnS_CW.TabIndex = 11
        Me.rbtnS_CW.TabStop = True
        Me.rbtnS_CW.Text = "CW"
        Me.rbtnS_CW.UseVisualStyleBackColor = True
        '
        'nudS_MHC
        '
        Me.nudS_MHC.Location = New System.Drawing.Point(398, 154)
        Me.nudS_MHC.Name = "nudS_MHC"
        Me.nudS_MHC.Size = New System.Drawing.Size(50, 20)
        Me.nudS_MHC.TabIndex = 53
        Me.nudS_MHC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(362, 158)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(34, 13)
        Me.Label23.TabIndex = 52
        Me.Label23.Text = "MHC:"
        '
        'nudS_HCDT
        '
        Me.nudS_HCDT.Location = New System.Drawing.Point(244, 196)
        Me.nudS_HCDT.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudS_HCDT.Name = "nudS_HCDT"
        Me.nudS_HCDT.Size = New System.Drawing.Size(62, 20)
        Me.nudS_HCDT.TabIndex = 51
        Me.nudS_HCDT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudS_HCDT.Value = New Decimal(New Integer() {17, 0, 0, 0})
        '
        'lblHCDT
        '
        Me.lblHCDT.AutoSize = True
        Me.lblHCDT.Location = New System.Drawing.Point(249, 182)
        Me.lblHCDT.Name = "lblHCDT"
        Me.lblHCDT.Size = New System.Drawing.Size(40, 13)
        Me.lblHCDT.TabIndex = 50
        Me.lblHCDT.Text = "HCDT:"
        '
        'cboS_MSEL
        '
        Me.cboS_MSEL.FormattingEnabled = True
        Me.cboS_MSEL.Items.AddRange(New Object() {"1", "2", "4", "5", "8", "10", "16", "25", "32", "50", "64", "100", "108", "125", "127", "128", "180", "200", "250", "256"})
        Me.cboS_MSEL.Location = New System.Drawing.Point(44, 196)
        Me.cboS_MSEL.Name = "cboS_MSEL"
        Me.cboS_MSEL.Size = New System.Drawing.Size(51, 21)
        Me.cboS_MSEL.TabIndex = 49
        '
        'cboFault
        '
        Me.cboFault.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFault.FormattingEnabled = True
        Me.cboFault.Location = New System.Drawing.Point(312, 385)
        Me.cboFault.Name = "cboFault"
        Me.cboFault.Size = New System.Drawing.Size(177, 21)
        Me.cboFault.TabIndex = 31
        '
        'lblFault
        '
        Me.lblFault.AutoSize = True
        Me.lblFault.Location = New System.Drawing.Point(278, 388)
        Me.lblFault.Name = "lblFault"
        Me.lblFault.Size = New System.Drawing.Size(33, 13)
        Me.lblFault.TabIndex = 30
        Me.lblFault.Text = "Fault:"
        '
        'lblUserID
        '
        Me.lblUserID.AutoSize = True
        Me.lblUserID.Location = New System.Drawing.Point(46, 388)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(46, 13)
        Me.lblUserID.TabIndex = 28
        Me.lblUserID.Text = "User ID:"
        '
        'gbxUpgrade_Interface
        '
        Me.gbxUpgrade_Interface.Controls.Add(Me.txtUpgdMsg)
        Me.gbxUpgrade_Interface.Controls.Add(Me.pbrPercent)
        Me.gbxUpgrade_Interface.Controls.Add(Me.Label50)
        Me.gbxUpgrade_Interface.Controls.Add(Me.txtSer_Num)
        Me.gbxUpgrade_Interface.Controls.Add(Me.Label49)
        Me.gbxUpgrade_Interface.Controls.Add(Me.txtUpgdVer)
        Me.gbxUpgrade_Interface.Controls.Add(Me.Label48)
        Me.gbxUpgrade_Interface.Controls.Add(Me.txtPrevVer)
        Me.gbxUpgrade_Interface.Controls.Add(Me.Label47)
        Me.gbxUpgrade_Interface.Controls.Add(Me.btnUpgd_Cncl)
        Me.gbxUpgrade_Interface.Controls.Add(Me.btnNext)
        Me.gbxUpgrade_Interface.Controls.Add(Me.btnPrevious)
        Me.gbxUpgrade_Interface.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxUpgrade_Interface.Location = New System.Drawing.Point(8, 33)
        Me.gbxUpgrade_Interface.Name = "gbxUpgrade_Interface"
        Me.gbxUpgrade_Interface.Size = New System.Drawing.Size(492, 339)
        Me.gbxUpgrade_Interface.TabIndex = 34
        Me.gbxUpgrade_Interface.TabStop = False
        Me.gbxUpgrade_Interface.Text = "Upgrade Interface"
        Me.gbxUpgrade_Interface.Visible = False
        '
        'txtUpgdMsg
        '
        Me.txtUpgdMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUpgdMsg.Location = New System.Drawing.Point(57, 156)
        Me.txtUpgdMsg.Name = "txtUpgdMsg"
        Me.txtUpgdMsg.Size = New System.Drawing.Size(377, 94)
        Me.txtUpgdMsg.TabIndex = 28
        Me.txtUpgdMsg.Text = ""
        '
        'pbrPercent
        '
        Me.pbrPercent.Location = New System.Drawing.Point(265, 103)
        Me.pbrPercent.Name = "pbrPercent"
        Me.pbrPercent.Size = New System.Drawing.Size(169, 10)
        Me.pbrPercent.TabIndex = 27
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(59, 139)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(58, 13)
        Me.Label50.TabIndex = 26
        Me.Label50.Text = "Messages:"
        '
        'txtSer_Num
        '
        Me.txtSer_Num.Location = New System.Drawing.Point(114, 97)
        Me.txtSer_Num.Name = "txtSer_Num"
        Me.txtSer_Num.Size = New System.Drawing.Size(117, 20)
        Me.txtSer_Num.TabIndex = 24
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(59, 92)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(49, 29)
        Me.Label49.TabIndex = 23
        Me.Label49.Text = "Serial Number:"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUpgdVer
        '
        Me.txtUpgdVer.Location = New System.Drawing.Point(319, 50)
        Me.txtUpgdVer.Name = "txtUpgdVer"
        Me.txtUpgdVer.Size = New System.Drawing.Size(81, 20)
        Me.txtUpgdVer.TabIndex = 22
        Me.txtUpgdVer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(264, 45)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(49, 29)
        Me.Label48.TabIndex = 21
        Me.Label48.Text = "Upgrade Version:"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPrevVer
        '
        Me.txtPrevVer.Location = New System.Drawing.Point(114, 50)
        Me.txtPrevVer.Name = "txtPrevVer"
        Me.txtPrevVer.Size = New System.Drawing.Size(81, 20)
        Me.txtPrevVer.TabIndex = 20
        Me.txtPrevVer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(59, 45)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(49, 29)
        Me.Label47.TabIndex = 19
        Me.Label47.Text = "Previous Version:"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnUpgd_Cncl
        '
        Me.btnUpgd_Cncl.Enabled = False
        Me.btnUpgd_Cncl.Location = New System.Drawing.Point(347, 266)
        Me.btnUpgd_Cncl.Name = "btnUpgd_Cncl"
        Me.btnUpgd_Cncl.Size = New System.Drawing.Size(88, 27)
        Me.btnUpgd_Cncl.TabIndex = 18
        Me.btnUpgd_Cncl.Text = "Cancel"
        Me.btnUpgd_Cncl.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Enabled = False
        Me.btnNext.Location = New System.Drawing.Point(244, 266)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(88, 27)
        Me.btnNext.TabIndex = 16
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.Location = New System.Drawing.Point(141, 266)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(88, 27)
        Me.btnPrevious.TabIndex = 17
        Me.btnPrevious.Text = "Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'gbxMotorInterface
        '
        Me.gbxMotorInterface.Controls.Add(Me.Label1)
        Me.gbxMotorInterface.Controls.Add(Me.Label10)
        Me.gbxMotorInterface.Controls.Add(Me.Label9)
        Me.gbxMotorInterface.Controls.Add(Me.lblM_WT_Units)
        Me.gbxMotorInterface.Controls.Add(Me.nudM_WTemp)
        Me.gbxMotorInterface.Controls.Add(Me.lblM_WT)
        Me.gbxMotorInterface.Controls.Add(Me.cboM_ClockIOF)
        Me.gbxMotorInterface.Controls.Add(Me.Label6)
        Me.gbxMotorInterface.Controls.Add(Me.cboM_ClockType)
        Me.gbxMotorInterface.Controls.Add(Me.Label5)
        Me.gbxMotorInterface.Controls.Add(Me.gbxM_EN_ACTIVE)
        Me.gbxMotorInterface.Controls.Add(Me.gbxM_DIR)
        Me.gbxMotorInterface.Controls.Add(Me.nudM_MHC)
        Me.gbxMotorInterface.Controls.Add(Me.Label4)
        Me.gbxMotorInterface.Controls.Add(Me.nudM_MRC)
        Me.gbxMotorInterface.Controls.Add(Me.Label3)
        Me.gbxMotorInterface.Controls.Add(Me.nudM_HCDT)
        Me.gbxMotorInterface.Controls.Add(Me.Label2)
        Me.gbxMotorInterface.Controls.Add(Me.lblM_MSEL)
        Me.gbxMotorInterface.Controls.Add(Me.cboM_MSEL)
        Me.gbxMotorInterface.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxMotorInterface.Location = New System.Drawing.Point(8, 33)
        Me.gbxMotorInterface.Name = "gbxMotorInterface"
        Me.gbxMotorInterface.Size = New System.Drawing.Size(492, 339)
        Me.gbxMotorInterface.TabIndex = 35
        Me.gbxMotorInterface.TabStop = False
        Me.gbxMotorInterface.Text = "Motor Interface [version]"
        Me.gbxMotorInterface.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(141, 146)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "mSec"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(281, 106)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "%"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(281, 146)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(15, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "%"
        '
        'lblM_WT_Units
        '
        Me.lblM_WT_Units.AutoSize = True
        Me.lblM_WT_Units.Location = New System.Drawing.Point(127, 231)
        Me.lblM_WT_Units.Name = "lblM_WT_Units"
        Me.lblM_WT_Units.Size = New System.Drawing.Size(18, 13)
        Me.lblM_WT_Units.TabIndex = 19
        Me.lblM_WT_Units.Text = "°C"
        '
        'nudM_WTemp
        '
        Me.nudM_WTemp.Location = New System.Drawing.Point(69, 229)
        Me.nudM_WTemp.Maximum = New Decimal(New Integer() {125, 0, 0, 0})
        Me.nudM_WTemp.Name = "nudM_WTemp"
        Me.nudM_WTemp.Size = New System.Drawing.Size(52, 20)
        Me.nudM_WTemp.TabIndex = 18
        Me.nudM_WTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudM_WTemp.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'lblM_WT
        '
        Me.lblM_WT.Location = New System.Drawing.Point(14, 223)
        Me.lblM_WT.Name = "lblM_WT"
        Me.lblM_WT.Size = New System.Drawing.Size(49, 29)
        Me.lblM_WT.TabIndex = 17
        Me.lblM_WT.Text = "Warning Temp.:"
        Me.lblM_WT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboM_ClockIOF
        '
        Me.cboM_ClockIOF.FormattingEnabled = True
        Me.cboM_ClockIOF.Items.AddRange(New Object() {"50 nS (10 MHz)", "150 nS (3.3 MHz)", "200 nS (2.5 MHz)", "300 nS (1.67 MHz)", "500 nS (1 MHz)", "900 nS (555.5 KHz)", "1.7 uS (294.1 KHz)", "3.3 uS (151.5 KHz)", "6.5 uS (76.9 KHz)", "12.9 uS (38.8 KHz)"})
        Me.cboM_ClockIOF.Location = New System.Drawing.Point(339, 186)
        Me.cboM_ClockIOF.Name = "cboM_ClockIOF"
        Me.cboM_ClockIOF.Size = New System.Drawing.Size(122, 21)
        Me.cboM_ClockIOF.TabIndex = 16
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(290, 177)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 36)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Clock IOF:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboM_ClockType
        '
        Me.cboM_ClockType.FormattingEnabled = True
        Me.cboM_ClockType.Items.AddRange(New Object() {"Step/Direction", "Quadrature", "CW/CCW & StepUp/StepDown"})
        Me.cboM_ClockType.Location = New System.Drawing.Point(69, 186)
        Me.cboM_ClockType.Name = "cboM_ClockType"
        Me.cboM_ClockType.Size = New System.Drawing.Size(122, 21)
        Me.cboM_ClockType.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(20, 177)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 36)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Clock Type:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbxM_EN_ACTIVE
        '
        Me.gbxM_EN_ACTIVE.Controls.Add(Me.rbtnM_EN_Low)
        Me.gbxM_EN_ACTIVE.Controls.Add(Me.rbtnM_EN_High)
        Me.gbxM_EN_ACTIVE.Location = New System.Drawing.Point(322, 133)
        Me.gbxM_EN_ACTIVE.Name = "gbxM_EN_ACTIVE"
        Me.gbxM_EN_ACTIVE.Size = New System.Drawing.Size(139, 35)
        Me.gbxM_EN_ACTIVE.TabIndex = 12
        Me.gbxM_EN_ACTIVE.TabStop = False
        Me.gbxM_EN_ACTIVE.Text = "Enable Active:"
        '
        'rbtnM_EN_Low
        '
        Me.rbtnM_EN_Low.AutoSize = True
        Me.rbtnM_EN_Low.Location = New System.Drawing.Point(76, 13)
        Me.rbtnM_EN_Low.Name = "rbtnM_EN_Low"
        Me.rbtnM_EN_Low.Size = New System.Drawing.Size(45, 17)
        Me.rbtnM_EN_Low.TabIndex = 12
        Me.rbtnM_EN_Low.Text = "Low"
        Me.rbtnM_EN_Low.UseVisualStyleBackColor = True
        '
        'rbtnM_EN_High
        '
        Me.rbtnM_EN_High.AutoSize = True
        Me.rbtnM_EN_High.Checked = True
        Me.rbtnM_EN_High.Location = New System.Drawing.Point(20, 14)
        Me.rbtnM_EN_High.Name = "rbtnM_EN_High"
        Me.rbtnM_EN_High.Size = New System.Drawing.Size(47, 17)
        Me.rbtnM_EN_High.TabIndex = 11
        Me.rbtnM_EN_High.TabStop = True
        Me.rbtnM_EN_High.Text = "High"
        Me.rbtnM_EN_High.UseVisualStyleBackColor = True
        '
        'gbxM_DIR
        '
        Me.gbxM_DIR.Controls.Add(Me.rbtnM_CCW)
        Me.gbxM_DIR.Controls.Add(Me.rbtnM_CW)
        Me.gbxM_DIR.Location = New System.Drawing.Point(322, 92)
        Me.gbxM_DIR.Name = "gbxM_DIR"
        Me.gbxM_DIR.Size = New System.Drawing.Size(139, 35)
        Me.gbxM_DIR.TabIndex = 11
        Me.gbxM_DIR.TabStop = False
        Me.gbxM_DIR.Text = "DIR:"
        '
        'rbtnM_CCW
        '
        Me.rbtnM_CCW.AutoSize = True
        Me.rbtnM_CCW.Location = New System.Drawing.Point(75, 13)
        Me.rbtnM_CCW.Name = "rbtnM_CCW"
        Me.rbtnM_CCW.Size = New System.Drawing.Size(46, 17)
        Me.rbtnM_CCW.TabIndex = 12
        Me.rbtnM_CCW.Text = "Ccw"
        Me.rbtnM_CCW.UseVisualStyleBackColor = True
        '
        'rbtnM_CW
        '
        Me.rbtnM_CW.AutoSize = True
        Me.rbtnM_CW.Checked = True
        Me.rbtnM_CW.Location = New System.Drawing.Point(20, 14)
        Me.rbtnM_CW.Name = "rbtnM_CW"
        Me.rbtnM_CW.Size = New System.Drawing.Size(40, 17)
        Me.rbtnM_CW.TabIndex = 11
        Me.rbtnM_CW.TabStop = True
        Me.rbtnM_CW.Text = "Cw"
        Me.rbtnM_CW.UseVisualStyleBackColor = True
        '
        'nudM_MHC
        '
        Me.nudM_MHC.Location = New System.Drawing.Point(225, 142)
        Me.nudM_MHC.Name = "nudM_MHC"
        Me.nudM_MHC.Size = New System.Drawing.Size(50, 20)
        Me.nudM_MHC.TabIndex = 7
        Me.nudM_MHC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudM_MHC.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(185, 146)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "MHC:"
        '
        'nudM_MRC
        '
        Me.nudM_MRC.Location = New System.Drawing.Point(225, 102)
        Me.nudM_MRC.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudM_MRC.Name = "nudM_MRC"
        Me.nudM_MRC.Size = New System.Drawing.Size(50, 20)
        Me.nudM_MRC.TabIndex = 5
        Me.nudM_MRC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudM_MRC.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(185, 106)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "MRC:"
        '
        'nudM_HCDT
        '
        Me.nudM_HCDT.Location = New System.Drawing.Point(69, 142)
        Me.nudM_HCDT.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudM_HCDT.Name = "nudM_HCDT"
        Me.nudM_HCDT.Size = New System.Drawing.Size(66, 20)
        Me.nudM_HCDT.TabIndex = 3
        Me.nudM_HCDT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudM_HCDT.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "HCDT:"
        '
        'lblM_MSEL
        '
        Me.lblM_MSEL.AutoSize = True
        Me.lblM_MSEL.Location = New System.Drawing.Point(24, 105)
        Me.lblM_MSEL.Name = "lblM_MSEL"
        Me.lblM_MSEL.Size = New System.Drawing.Size(39, 13)
        Me.lblM_MSEL.TabIndex = 1
        Me.lblM_MSEL.Text = "MSEL:"
        '
        'cboM_MSEL
        '
        Me.cboM_MSEL.FormattingEnabled = True
        Me.cboM_MSEL.Items.AddRange(New Object() {"1", "2", "4", "5", "8", "10", "16", "25", "32", "50", "64", "100", "108", "125", "127", "128", "180", "200", "250", "256"})
        Me.cboM_MSEL.Location = New System.Drawing.Point(69, 102)
        Me.cboM_MSEL.Name = "cboM_MSEL"
        Me.cboM_MSEL.Size = New System.Drawing.Size(50, 21)
        Me.cboM_MSEL.TabIndex = 0
        '
        'gbxCommInterface
        '
        Me.gbxCommInterface.Controls.Add(Me.lblMessage)
        Me.gbxCommInterface.Controls.Add(Me.btnConnect)
        Me.gbxCommInterface.Controls.Add(Me.Label46)
        Me.gbxCommInterface.Controls.Add(Me.cboUSB)
        Me.gbxCommInterface.Controls.Add(Me.Label45)
        Me.gbxCommInterface.Controls.Add(Me.cboParallel)
        Me.gbxCommInterface.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxCommInterface.Location = New System.Drawing.Point(8, 33)
        Me.gbxCommInterface.Name = "gbxCommInterface"
        Me.gbxCommInterface.Size = New System.Drawing.Size(492, 339)
        Me.gbxCommInterface.TabIndex = 37
        Me.gbxCommInterface.TabStop = False
        Me.gbxCommInterface.Text = "Communication Interface"
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(225, 41)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(45, 13)
        Me.lblMessage.TabIndex = 6
        Me.lblMessage.Text = "Label47"
        Me.lblMessage.Visible = False
        '
        'btnConnect
        '
        Me.btnConnect.Enabled = False
        Me.btnConnect.Location = New System.Drawing.Point(202, 183)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(88, 27)
        Me.btnConnect.TabIndex = 4
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(152, 146)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(54, 13)
        Me.Label46.TabIndex = 3
        Me.Label46.Text = "USB Port:"
        '
        'Comm
        '
        ' A read of an empty port waits no longer than this (Mono otherwise waits for ever).
        Me.Comm.ReadTimeout = 500
        '
        'cboUSB
        '
        Me.cboUSB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUSB.FormattingEnabled = True
        Me.cboUSB.Items.AddRange(New Object() {"Lpt1", "Lpt2", "Lpt3", "Lpt4", "Non Standard"})
        Me.cboUSB.Location = New System.Drawing.Point(209, 143)
        Me.cboUSB.Name = "cboUSB"
        Me.cboUSB.Size = New System.Drawing.Size(75, 21)
        Me.cboUSB.TabIndex = 2
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(140, 108)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(66, 13)
        Me.Label45.TabIndex = 1
        Me.Label45.Text = "Parallel Port:"
        Me.Label45.Visible = False
        '
        'cboParallel
        '
        Me.cboParallel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParallel.FormattingEnabled = True
        Me.cboParallel.Items.AddRange(New Object() {"Lpt1", "Lpt2", "Lpt3", "Lpt4", "Non Standard"})
        Me.cboParallel.Location = New System.Drawing.Point(209, 105)
        Me.cboParallel.Name = "cboParallel"
        Me.cboParallel.Size = New System.Drawing.Size(94, 21)
        Me.cboParallel.TabIndex = 0
        Me.cboParallel.Visible = False
        '
        'gbxPN_SN_Interface
        '
        Me.gbxPN_SN_Interface.Controls.Add(Me.txtSerialNumber)
        Me.gbxPN_SN_Interface.Controls.Add(Me.txtPartNumber)
        Me.gbxPN_SN_Interface.Controls.Add(Me.Label13)
        Me.gbxPN_SN_Interface.Controls.Add(Me.Label11)
        Me.gbxPN_SN_Interface.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxPN_SN_Interface.Location = New System.Drawing.Point(8, 33)
        Me.gbxPN_SN_Interface.Name = "gbxPN_SN_Interface"
        Me.gbxPN_SN_Interface.Size = New System.Drawing.Size(492, 339)
        Me.gbxPN_SN_Interface.TabIndex = 39
        Me.gbxPN_SN_Interface.TabStop = False
        Me.gbxPN_SN_Interface.Text = "Part Number and Serial Number:"
        Me.gbxPN_SN_Interface.Visible = False
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.ContextMenuStrip = Me.cmsPNSN
        Me.txtSerialNumber.Location = New System.Drawing.Point(189, 165)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.ReadOnly = True
        Me.txtSerialNumber.Size = New System.Drawing.Size(153, 20)
        Me.txtSerialNumber.TabIndex = 3
        '
        'cmsPNSN
        '
        Me.cmsPNSN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCut, Me.tsmCopy, Me.tsmPaste, Me.tsmDelete, Me.ToolStripSeparator2, Me.tsmSelectAll})
        Me.cmsPNSN.Name = "cmsPNSN"
        Me.cmsPNSN.Size = New System.Drawing.Size(123, 120)
        '
        'tsmCut
        '
        Me.tsmCut.Name = "tsmCut"
        Me.tsmCut.Size = New System.Drawing.Size(122, 22)
        Me.tsmCut.Text = "Cut"
        '
        'tsmCopy
        '
        Me.tsmCopy.Name = "tsmCopy"
        Me.tsmCopy.Size = New System.Drawing.Size(122, 22)
        Me.tsmCopy.Text = "Copy"
        '
        'tsmPaste
        '
        Me.tsmPaste.Name = "tsmPaste"
        Me.tsmPaste.Size = New System.Drawing.Size(122, 22)
        Me.tsmPaste.Text = "Paste"
        '
        'tsmDelete
        '
        Me.tsmDelete.Name = "tsmDelete"
        Me.tsmDelete.Size = New System.Drawing.Size(122, 22)
        Me.tsmDelete.Text = "Delete"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(119, 6)
        '
        'tsmSelectAll
        '
        Me.tsmSelectAll.Name = "tsmSelectAll"
        Me.tsmSelectAll.Size = New System.Drawing.Size(122, 22)
        Me.tsmSelectAll.Text = "Select All"
        '
        'txtPartNumber
        '
        Me.txtPartNumber.ContextMenuStrip = Me.cmsPNSN
        Me.txtPartNumber.Location = New System.Drawing.Point(189, 128)
        Me.txtPartNumber.Name = "txtPartNumber"
        Me.txtPartNumber.ReadOnly = True
        Me.txtPartNumber.Size = New System.Drawing.Size(153, 20)
        Me.txtPartNumber.TabIndex = 2
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(107, 168)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(76, 13)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Serial Number:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(114, 131)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Part Number:"
        '
        'gbxPWM_Interface
        '
        Me.gbxPWM_Interface.Controls.Add(Me.txtSFRQ)
        Me.gbxPWM_Interface.Controls.Add(Me.txtMSK)
        Me.gbxPWM_Interface.Controls.Add(Me.txtCTL)
        Me.gbxPWM_Interface.Controls.Add(Me.chkNoSave)
        Me.gbxPWM_Interface.Controls.Add(Me.txtCTL_B0)
        Me.gbxPWM_Interface.Controls.Add(Me.txtCTL_B1)
        Me.gbxPWM_Interface.Controls.Add(Me.txtCTL_B2)
        Me.gbxPWM_Interface.Controls.Add(Me.txtCTL_B3)
        Me.gbxPWM_Interface.Controls.Add(Me.txtCTL_B4)
        Me.gbxPWM_Interface.Controls.Add(Me.txtCTL_B5)
        Me.gbxPWM_Interface.Controls.Add(Me.txtCTL_B6)
        Me.gbxPWM_Interface.Controls.Add(Me.txtCTL_B7)
        Me.gbxPWM_Interface.Controls.Add(Me.nudSFRQ_MIN)
        Me.gbxPWM_Interface.Controls.Add(Me.nudMSK_FOR)
        Me.gbxPWM_Interface.Controls.Add(Me.nudSFRQ_MAX)
        Me.gbxPWM_Interface.Controls.Add(Me.nudMSK_REV)
        Me.gbxPWM_Interface.Controls.Add(Me.Label57)
        Me.gbxPWM_Interface.Controls.Add(Me.Label56)
        Me.gbxPWM_Interface.Controls.Add(Me.Label54)
        Me.gbxPWM_Interface.Controls.Add(Me.nudPER)
        Me.gbxPWM_Interface.Controls.Add(Me.Label53)
        Me.gbxPWM_Interface.Controls.Add(Me.Label52)
        Me.gbxPWM_Interface.Controls.Add(Me.Label51)
        Me.gbxPWM_Interface.Controls.Add(Me.Label28)
        Me.gbxPWM_Interface.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxPWM_Interface.Location = New System.Drawing.Point(8, 33)
        Me.gbxPWM_Interface.Name = "gbxPWM_Interface"
        Me.gbxPWM_Interface.Size = New System.Drawing.Size(492, 339)
        Me.gbxPWM_Interface.TabIndex = 40
        Me.gbxPWM_Interface.TabStop = False
        Me.gbxPWM_Interface.Text = "PWM Settings:"
        Me.gbxPWM_Interface.Visible = False
        '
        'txtSFRQ
        '
        Me.txtSFRQ.HidePromptOnLeave = True
        Me.txtSFRQ.Location = New System.Drawing.Point(143, 166)
        Me.txtSFRQ.Mask = "000"
        Me.txtSFRQ.Name = "txtSFRQ"
        Me.txtSFRQ.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtSFRQ.Size = New System.Drawing.Size(36, 20)
        Me.txtSFRQ.TabIndex = 27
        Me.txtSFRQ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMSK
        '
        Me.txtMSK.HidePromptOnLeave = True
        Me.txtMSK.Location = New System.Drawing.Point(143, 83)
        Me.txtMSK.Mask = "000"
        Me.txtMSK.Name = "txtMSK"
        Me.txtMSK.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtMSK.Size = New System.Drawing.Size(36, 20)
        Me.txtMSK.TabIndex = 26
        Me.txtMSK.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCTL
        '
        Me.txtCTL.HidePromptOnLeave = True
        Me.txtCTL.Location = New System.Drawing.Point(143, 209)
        Me.txtCTL.Mask = "000"
        Me.txtCTL.Name = "txtCTL"
        Me.txtCTL.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtCTL.Size = New System.Drawing.Size(36, 20)
        Me.txtCTL.TabIndex = 25
        Me.txtCTL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkNoSave
        '
        Me.chkNoSave.AutoSize = True
        Me.chkNoSave.Location = New System.Drawing.Point(183, 262)
        Me.chkNoSave.Name = "chkNoSave"
        Me.chkNoSave.Size = New System.Drawing.Size(127, 17)
        Me.chkNoSave.TabIndex = 24
        Me.chkNoSave.Text = "Do Not Save to NVM"
        Me.chkNoSave.UseVisualStyleBackColor = True
        '
        'txtCTL_B0
        '
        Me.txtCTL_B0.Location = New System.Drawing.Point(368, 209)
        Me.txtCTL_B0.Name = "txtCTL_B0"
        Me.txtCTL_B0.Size = New System.Drawing.Size(13, 20)
        Me.txtCTL_B0.TabIndex = 23
        Me.txtCTL_B0.Text = "0"
        Me.txtCTL_B0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCTL_B1
        '
        Me.txtCTL_B1.Enabled = False
        Me.txtCTL_B1.Location = New System.Drawing.Point(352, 209)
        Me.txtCTL_B1.Name = "txtCTL_B1"
        Me.txtCTL_B1.Size = New System.Drawing.Size(13, 20)
        Me.txtCTL_B1.TabIndex = 22
        Me.txtCTL_B1.Text = "1"
        Me.txtCTL_B1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCTL_B2
        '
        Me.txtCTL_B2.Enabled = False
        Me.txtCTL_B2.Location = New System.Drawing.Point(336, 209)
        Me.txtCTL_B2.Name = "txtCTL_B2"
        Me.txtCTL_B2.Size = New System.Drawing.Size(13, 20)
        Me.txtCTL_B2.TabIndex = 21
        Me.txtCTL_B2.Text = "0"
        Me.txtCTL_B2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCTL_B3
        '
        Me.txtCTL_B3.Enabled = False
        Me.txtCTL_B3.Location = New System.Drawing.Point(320, 209)
        Me.txtCTL_B3.Name = "txtCTL_B3"
        Me.txtCTL_B3.Size = New System.Drawing.Size(13, 20)
        Me.txtCTL_B3.TabIndex = 20
        Me.txtCTL_B3.Text = "0"
        Me.txtCTL_B3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCTL_B4
        '
        Me.txtCTL_B4.Location = New System.Drawing.Point(298, 209)
        Me.txtCTL_B4.Name = "txtCTL_B4"
        Me.txtCTL_B4.Size = New System.Drawing.Size(13, 20)
        Me.txtCTL_B4.TabIndex = 19
        Me.txtCTL_B4.Text = "0"
        Me.txtCTL_B4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCTL_B5
        '
        Me.txtCTL_B5.Location = New System.Drawing.Point(282, 209)
        Me.txtCTL_B5.Name = "txtCTL_B5"
        Me.txtCTL_B5.Size = New System.Drawing.Size(13, 20)
        Me.txtCTL_B5.TabIndex = 18
        Me.txtCTL_B5.Text = "1"
        Me.txtCTL_B5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCTL_B6
        '
        Me.txtCTL_B6.Enabled = False
        Me.txtCTL_B6.Location = New System.Drawing.Point(266, 209)
        Me.txtCTL_B6.Name = "txtCTL_B6"
        Me.txtCTL_B6.Size = New System.Drawing.Size(13, 20)
        Me.txtCTL_B6.TabIndex = 17
        Me.txtCTL_B6.Text = "-"
        Me.txtCTL_B6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCTL_B7
        '
        Me.txtCTL_B7.Location = New System.Drawing.Point(250, 209)
        Me.txtCTL_B7.Name = "txtCTL_B7"
        Me.txtCTL_B7.Size = New System.Drawing.Size(13, 20)
        Me.txtCTL_B7.TabIndex = 16
        Me.txtCTL_B7.Text = "0"
        Me.txtCTL_B7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nudSFRQ_MIN
        '
        Me.nudSFRQ_MIN.Hexadecimal = True
        Me.nudSFRQ_MIN.Location = New System.Drawing.Point(329, 167)
        Me.nudSFRQ_MIN.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.nudSFRQ_MIN.Name = "nudSFRQ_MIN"
        Me.nudSFRQ_MIN.Size = New System.Drawing.Size(43, 20)
        Me.nudSFRQ_MIN.TabIndex = 15
        Me.nudSFRQ_MIN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nudMSK_FOR
        '
        Me.nudMSK_FOR.Hexadecimal = True
        Me.nudMSK_FOR.Location = New System.Drawing.Point(329, 84)
        Me.nudMSK_FOR.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.nudMSK_FOR.Name = "nudMSK_FOR"
        Me.nudMSK_FOR.Size = New System.Drawing.Size(43, 20)
        Me.nudMSK_FOR.TabIndex = 14
        Me.nudMSK_FOR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nudSFRQ_MAX
        '
        Me.nudSFRQ_MAX.Hexadecimal = True
        Me.nudSFRQ_MAX.Location = New System.Drawing.Point(260, 167)
        Me.nudSFRQ_MAX.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.nudSFRQ_MAX.Name = "nudSFRQ_MAX"
        Me.nudSFRQ_MAX.Size = New System.Drawing.Size(43, 20)
        Me.nudSFRQ_MAX.TabIndex = 13
        Me.nudSFRQ_MAX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nudMSK_REV
        '
        Me.nudMSK_REV.Hexadecimal = True
        Me.nudMSK_REV.Location = New System.Drawing.Point(260, 84)
        Me.nudMSK_REV.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.nudMSK_REV.Name = "nudMSK_REV"
        Me.nudMSK_REV.Size = New System.Drawing.Size(43, 20)
        Me.nudMSK_REV.TabIndex = 12
        Me.nudMSK_REV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(215, 212)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(13, 13)
        Me.Label57.TabIndex = 11
        Me.Label57.Text = "="
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(215, 170)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(13, 13)
        Me.Label56.TabIndex = 10
        Me.Label56.Text = "="
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(215, 87)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(13, 13)
        Me.Label54.TabIndex = 8
        Me.Label54.Text = "="
        '
        'nudPER
        '
        Me.nudPER.Location = New System.Drawing.Point(143, 130)
        Me.nudPER.Name = "nudPER"
        Me.nudPER.Size = New System.Drawing.Size(53, 20)
        Me.nudPER.TabIndex = 7
        Me.nudPER.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(108, 212)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(30, 13)
        Me.Label53.TabIndex = 3
        Me.Label53.Text = "CTL:"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(99, 170)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(39, 13)
        Me.Label52.TabIndex = 2
        Me.Label52.Text = "SFRQ:"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(105, 132)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(32, 13)
        Me.Label51.TabIndex = 1
        Me.Label51.Text = "PER:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(105, 89)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(33, 13)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "MSK:"
        '
        'gbxOptions_Interface
        '
        Me.gbxOptions_Interface.Controls.Add(Me.nudOption_2)
        Me.gbxOptions_Interface.Controls.Add(Me.nudOption_0)
        Me.gbxOptions_Interface.Controls.Add(Me.nudOption_1)
        Me.gbxOptions_Interface.Controls.Add(Me.Label55)
        Me.gbxOptions_Interface.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxOptions_Interface.Location = New System.Drawing.Point(8, 33)
        Me.gbxOptions_Interface.Name = "gbxOptions_Interface"
        Me.gbxOptions_Interface.Size = New System.Drawing.Size(492, 339)
        Me.gbxOptions_Interface.TabIndex = 41
        Me.gbxOptions_Interface.TabStop = False
        Me.gbxOptions_Interface.Text = "Option Settings:"
        Me.gbxOptions_Interface.Visible = False
        '
        'nudOption_2
        '
        Me.nudOption_2.Hexadecimal = True
        Me.nudOption_2.Location = New System.Drawing.Point(274, 161)
        Me.nudOption_2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudOption_2.Name = "nudOption_2"
        Me.nudOption_2.Size = New System.Drawing.Size(44, 20)
        Me.nudOption_2.TabIndex = 8
        Me.nudOption_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nudOption_0
        '
        Me.nudOption_0.Hexadecimal = True
        Me.nudOption_0.Location = New System.Drawing.Point(174, 161)
        Me.nudOption_0.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudOption_0.Name = "nudOption_0"
        Me.nudOption_0.Size = New System.Drawing.Size(44, 20)
        Me.nudOption_0.TabIndex = 7
        Me.nudOption_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nudOption_1
        '
        Me.nudOption_1.Hexadecimal = True
        Me.nudOption_1.Location = New System.Drawing.Point(224, 161)
        Me.nudOption_1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudOption_1.Name = "nudOption_1"
        Me.nudOption_1.Size = New System.Drawing.Size(44, 20)
        Me.nudOption_1.TabIndex = 6
        Me.nudOption_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(223, 136)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(46, 13)
        Me.Label55.TabIndex = 0
        Me.Label55.Text = "Options:"
        '
        'mskUserID
        '
        Me.mskUserID.HidePromptOnLeave = True
        Me.mskUserID.Location = New System.Drawing.Point(94, 385)
        Me.mskUserID.Mask = "A&&"
        Me.mskUserID.Name = "mskUserID"
        Me.mskUserID.Size = New System.Drawing.Size(35, 20)
        Me.mskUserID.TabIndex = 42
        Me.mskUserID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblMessages
        '
        Me.lblMessages.Location = New System.Drawing.Point(112, 424)
        Me.lblMessages.Name = "lblMessages"
        Me.lblMessages.Size = New System.Drawing.Size(191, 18)
        Me.lblMessages.TabIndex = 43
        Me.lblMessages.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ofdSPI
        '
        Me.ofdSPI.FileName = "OpenFileDialog1"
        '
        'pgrbInitializing
        '
        Me.pgrbInitializing.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.pgrbInitializing.Location = New System.Drawing.Point(154, 410)
        Me.pgrbInitializing.Name = "pgrbInitializing"
        Me.pgrbInitializing.Size = New System.Drawing.Size(106, 11)
        Me.pgrbInitializing.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pgrbInitializing.TabIndex = 44
        Me.pgrbInitializing.Visible = False
        '
        'frmSPI_Interface
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(513, 456)
        Me.Controls.Add(Me.gbxSpeedControlInterface)
        Me.Controls.Add(Me.gbxMotorInterface)
        Me.Controls.Add(Me.pgrbInitializing)
        Me.Controls.Add(Me.lblMessages)
        Me.Controls.Add(Me.mskUserID)
        Me.Controls.Add(Me.cboFault)
        Me.Controls.Add(Me.lblFault)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSet)
        Me.Controls.Add(Me.btnFactory)
        Me.Controls.Add(Me.MainMenu)
        Me.Controls.Add(Me.gbxOptions_Interface)
        Me.Controls.Add(Me.gbxCommInterface)
        Me.Controls.Add(Me.gbxPN_SN_Interface)
        Me.Controls.Add(Me.gbxPWM_Interface)
        Me.Controls.Add(Me.gbxUpgrade_Interface)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.Name = "frmSPI_Interface"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SPI Interface"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.gbxSpeedControlInterface.ResumeLayout(False)
        Me.pnlSpeedControlInterface.ResumeLayout(False)
        Me.pnlSpeedControlInterface.PerformLayout()
        CType(Me.nudRange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxDrvMode.ResumeLayout(False)
        Me.gbxDrvMode.PerformLayout()
        Me.gbxDCLT.ResumeLayout(False)
        Me.gbxDCLT.PerformLayout()
        Me.gbxOutputClock.ResumeLayout(False)
        Me.gbxOutputClock.PerformLayout()
        CType(Me.nudS_OC_StepW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSwDebounce, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudS_MSDT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudS_MRC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.gbxA2.ResumeLayout(False)
        Me.gbxA2.PerformLayout()
        Me.gbxA1.ResumeLayout(False)
        Me.gbxA1.PerformLayout()
        Me.gbxSources.ResumeLayout(False)
        Me.gbxSources.PerformLayout()
        CType(Me.nudInpFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudS_WTemp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxDir.ResumeLayout(False)
        Me.gbxDir.PerformLayout()
        CType(Me.nudS_MHC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudS_HCDT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxUpgrade_Interface.ResumeLayout(False)
        Me.gbxUpgrade_Interface.PerformLayout()
        Me.gbxMotorInterface.ResumeLayout(False)
        Me.gbxMotorInterface.PerformLayout()
        CType(Me.nudM_WTemp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxM_EN_ACTIVE.ResumeLayout(False)
        Me.gbxM_EN_ACTIVE.PerformLayout()
        Me.gbxM_DIR.ResumeLayout(False)
        Me.gbxM_DIR.PerformLayout()
        CType(Me.nudM_MHC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudM_MRC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudM_HCDT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxCommInterface.ResumeLayout(False)
        Me.gbxCommInterface.PerformLayout()
        Me.gbxPN_SN_Interface.ResumeLayout(False)
        Me.gbxPN_SN_Interface.PerformLayout()
        Me.cmsPNSN.ResumeLayout(False)
        Me.gbxPWM_Interface.ResumeLayout(False)
        Me.gbxPWM_Interface.PerformLayout()
        CType(Me.nudSFRQ_MIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMSK_FOR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSFRQ_MAX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMSK_REV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPER, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxOptions_Interface.ResumeLayout(False)
        Me.gbxOptions_Interface.PerformLayout()
        CType(Me.nudOption_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudOption_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudOption_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
