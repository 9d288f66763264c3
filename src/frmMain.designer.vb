Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tabUserSuggested = New System.Windows.Forms.TabPage()
        Me.btnUserPrime = New System.Windows.Forms.Button()
        Me.gbxUSList = New System.Windows.Forms.GroupBox()
        Me.lblCustomMax = New System.Windows.Forms.Label()
        Me.lblCustomMin = New System.Windows.Forms.Label()
        Me.lblCustomProgPass = New System.Windows.Forms.Label()
        Me.lblCusTimes = New System.Windows.Forms.Label()
        Me.txbRecipRepeat = New System.Windows.Forms.TextBox()
        Me.lblCustRep = New System.Windows.Forms.Label()
        Me.btnCustomStartRec = New System.Windows.Forms.Button()
        Me.dgvReciprocating = New System.Windows.Forms.DataGridView()
        Me.Column19 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column21 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.btnUSReciprocating = New System.Windows.Forms.Button()
        Me.MenuStrip9 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUSExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem46 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUSFindTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUSLogTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUSAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabManualControl = New System.Windows.Forms.TabPage()
        Me.lblMCMax = New System.Windows.Forms.Label()
        Me.lblMCMin = New System.Windows.Forms.Label()
        Me.lblMCPorts = New System.Windows.Forms.Label()
        Me.lblMCSize = New System.Windows.Forms.Label()
        Me.gbxManualPumpMotion = New System.Windows.Forms.GroupBox()
        Me.btnMC_Home = New System.Windows.Forms.Button()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.txbMC_Backlash = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.btnMC_Backlash = New System.Windows.Forms.Button()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.cbxMC_Port = New System.Windows.Forms.ComboBox()
        Me.txbMC_Dispense_ml = New System.Windows.Forms.TextBox()
        Me.btnMC_Fill = New System.Windows.Forms.Button()
        Me.txbMC_Speed = New System.Windows.Forms.TextBox()
        Me.btnMC_Withdraw = New System.Windows.Forms.Button()
        Me.btnMC_Speed = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnMC_Dispense = New System.Windows.Forms.Button()
        Me.txbMC_Withdraw_ml = New System.Windows.Forms.TextBox()
        Me.lsbMyPumps = New System.Windows.Forms.ListBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.gbxIO = New System.Windows.Forms.GroupBox()
        Me.gbxIO120Vac = New System.Windows.Forms.GroupBox()
        Me.rdoIO120VacOff = New System.Windows.Forms.RadioButton()
        Me.rdoIO120VacOn = New System.Windows.Forms.RadioButton()
        Me.gbxIOInputADC = New System.Windows.Forms.GroupBox()
        Me.btnIOTest4 = New System.Windows.Forms.Button()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txbIOAnalog = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.gbxIOInput1 = New System.Windows.Forms.GroupBox()
        Me.btnIOTest3 = New System.Windows.Forms.Button()
        Me.btnIOTest2 = New System.Windows.Forms.Button()
        Me.lblIOState3 = New System.Windows.Forms.Label()
        Me.btnIOTest1 = New System.Windows.Forms.Button()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.lblIOState2 = New System.Windows.Forms.Label()
        Me.lblIOState1 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.gbxIOOutput1 = New System.Windows.Forms.GroupBox()
        Me.btnOutput3 = New System.Windows.Forms.Button()
        Me.btnOutput2 = New System.Windows.Forms.Button()
        Me.btnOutput1 = New System.Windows.Forms.Button()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.MenuStrip8 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPMExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPumpConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem37 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMCFindTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMCLogTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPMAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabProgramBuilder = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblPBMinimumRate = New System.Windows.Forms.Label()
        Me.lblPBMaximumRate = New System.Windows.Forms.Label()
        Me.btnPBPrime = New System.Windows.Forms.Button()
        Me.pnlWaitForReady = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnPBInputOK = New System.Windows.Forms.Button()
        Me.btnPBCancel = New System.Windows.Forms.Button()
        Me.txbPBInputAnswer = New System.Windows.Forms.TextBox()
        Me.lblPBInputQuestion = New System.Windows.Forms.Label()
        Me.lblPBInputTitle = New System.Windows.Forms.Label()
        Me.rdoPBProceed = New System.Windows.Forms.RadioButton()
        Me.rdoPBWait = New System.Windows.Forms.RadioButton()
        Me.gbxPBComments = New System.Windows.Forms.GroupBox()
        Me.btnPBComments = New System.Windows.Forms.Button()
        Me.dgvComment = New System.Windows.Forms.DataGridView()
        Me.Column26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblPBOuterLoopPass = New System.Windows.Forms.Label()
        Me.lblPBNestedLoopPass = New System.Windows.Forms.Label()
        Me.btnPBPause = New System.Windows.Forms.Button()
        Me.lblPBComms = New System.Windows.Forms.Label()
        Me.lsbPBPorts = New System.Windows.Forms.ListBox()
        Me.gbxPBEndIf = New System.Windows.Forms.GroupBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.lblPBEndIf = New System.Windows.Forms.Label()
        Me.lblPBElse = New System.Windows.Forms.Label()
        Me.lblPBState = New System.Windows.Forms.Label()
        Me.txbPBDelay = New System.Windows.Forms.TextBox()
        Me.rtbPBOutput = New System.Windows.Forms.RichTextBox()
        Me.lblPBDelay = New System.Windows.Forms.Label()
        Me.gbxPBOutput = New System.Windows.Forms.GroupBox()
        Me.gbxPBState = New System.Windows.Forms.GroupBox()
        Me.lblPBPulse = New System.Windows.Forms.Label()
        Me.lblPBLow = New System.Windows.Forms.Label()
        Me.lblPBHigh = New System.Windows.Forms.Label()
        Me.gbxPBNumber = New System.Windows.Forms.GroupBox()
        Me.lblPBThree = New System.Windows.Forms.Label()
        Me.lblPBTwo = New System.Windows.Forms.Label()
        Me.lblPBOne = New System.Windows.Forms.Label()
        Me.lblPBMessage = New System.Windows.Forms.Label()
        Me.lblPBLoopDepth = New System.Windows.Forms.Label()
        Me.btnPBLoopClose = New System.Windows.Forms.Button()
        Me.btnPBLoopOpen = New System.Windows.Forms.Button()
        Me.gbxPBPumps = New System.Windows.Forms.GroupBox()
        Me.rdoPBPump6 = New System.Windows.Forms.RadioButton()
        Me.rdoPBPump5 = New System.Windows.Forms.RadioButton()
        Me.rdoPBPump4 = New System.Windows.Forms.RadioButton()
        Me.rdoPBPump3 = New System.Windows.Forms.RadioButton()
        Me.rdoPBPumpAll = New System.Windows.Forms.RadioButton()
        Me.rdoPBPump2 = New System.Windows.Forms.RadioButton()
        Me.rdoPBPump1 = New System.Windows.Forms.RadioButton()
        Me.lsbPBInput = New System.Windows.Forms.ListBox()
        Me.MenuStrip5 = New System.Windows.Forms.MenuStrip()
        Me.mnuPBFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPBPause = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBResume = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBExitLoop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBAbort = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPBSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBRecall = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPBInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBSaveFragment = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBComments = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPBRemote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBLinebyLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBFindTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBLogTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBAbouttop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPBAboutJkem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabParallelAddition = New System.Windows.Forms.TabPage()
        Me.lblPAMinimumRate = New System.Windows.Forms.Label()
        Me.lblPAMaxRate = New System.Windows.Forms.Label()
        Me.btnPAPrime = New System.Windows.Forms.Button()
        Me.txbPARuntime = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.dgvPA = New System.Windows.Forms.DataGridView()
        Me.Column17 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.lblPARunning = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.txbPAMinInterval = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.gbxPAPump1 = New System.Windows.Forms.GroupBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.cbxPAAddress1 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txbPAFill1Rate = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbxPAPump1Inlet = New System.Windows.Forms.ComboBox()
        Me.MenuStrip6 = New System.Windows.Forms.MenuStrip()
        Me.mnuPAFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPAExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPAStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPAEnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPAReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPAFindTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPALogTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPAAboutTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPAAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabConcurrentAddition = New System.Windows.Forms.TabPage()
        Me.btnCAPrime = New System.Windows.Forms.Button()
        Me.lblCAMin2 = New System.Windows.Forms.Label()
        Me.lblCAMax2 = New System.Windows.Forms.Label()
        Me.lblCAMin1 = New System.Windows.Forms.Label()
        Me.lblCAMax1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblCARunTimer = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.cbxCAAddress2 = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.cbxCAAddress1 = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.dgvCAPump2 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvCAPump1 = New System.Windows.Forms.DataGridView()
        Me.Column3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MenuStrip4 = New System.Windows.Forms.MenuStrip()
        Me.mnuCAFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCAExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MethodsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCASave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCARecall = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCADelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCAStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCApause = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCAAbort = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuResetProgram = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCAFindTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCALogTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCAAboutTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCAAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabMultiReagent = New System.Windows.Forms.TabPage()
        Me.lblMRMinRate = New System.Windows.Forms.Label()
        Me.lblMRMaxRate = New System.Windows.Forms.Label()
        Me.btnMRPrime = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.gbxMR = New System.Windows.Forms.GroupBox()
        Me.txbMRStep = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.dgvMR = New System.Windows.Forms.DataGridView()
        Me.Column2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column27 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.col1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MenuStrip3 = New System.Windows.Forms.MenuStrip()
        Me.mnuMRFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMRExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMR_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMR_Recall = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMR_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMR_Start = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMRPause = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMR_Abort = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuClearSequence = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMRFindTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMRLogTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMRAboutTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMRAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabTimedAddition = New System.Windows.Forms.TabPage()
        Me.gbxTARate = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblTANote = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.btnTAPrime = New System.Windows.Forms.Button()
        Me.gbxTATemp = New System.Windows.Forms.GroupBox()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.txbProportionTemp = New System.Windows.Forms.TextBox()
        Me.txbTAPauseAboveTemp = New System.Windows.Forms.TextBox()
        Me.ckbTAPauseIfTempAbove = New System.Windows.Forms.CheckBox()
        Me.txbTAPauseBelowTemp = New System.Windows.Forms.TextBox()
        Me.ckbTAPauseIfTempBelow = New System.Windows.Forms.CheckBox()
        Me.lblTAMinRate = New System.Windows.Forms.Label()
        Me.lblTAMaxRate = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblTA_Running = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txbTA_Delivered_ml = New System.Windows.Forms.TextBox()
        Me.gbxTA_Input = New System.Windows.Forms.GroupBox()
        Me.cbxTADualAddition = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lsbTAPump2 = New System.Windows.Forms.ListBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txbTAFillRate_mlmin = New System.Windows.Forms.TextBox()
        Me.ckbTAaddContent = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.gbxTA_FlushRate = New System.Windows.Forms.GroupBox()
        Me.txbTAFlushVol = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txbTA_flushrate = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txbTA_FlushVol_ml = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cbxTA_FlushPort = New System.Windows.Forms.ComboBox()
        Me.lsbTAPump1 = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txbTA_Volume_ml = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txbTA_Rate_mmin = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxTA_OutletPort = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxTA_InletPort = New System.Windows.Forms.ComboBox()
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip()
        Me.mnutaFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTAExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTA_Start = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTAPause = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTA_Abort = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTAChangeRate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTimedLogging = New System.Windows.Forms.ToolStripMenuItem()
        Me.TemperatureControllerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFindTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTALogTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTAabout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTAAboutJKEM = New System.Windows.Forms.ToolStripMenuItem()
        Me.gbxPrime = New System.Windows.Forms.GroupBox()
        Me.btnPrimeStop = New System.Windows.Forms.Button()
        Me.cbxPrimePump = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txbPrimeSpeed = New System.Windows.Forms.TextBox()
        Me.btnPrimeSpeed = New System.Windows.Forms.Button()
        Me.btnPrimeFill = New System.Windows.Forms.Button()
        Me.btnPrimeHome = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txbPrimeDispenseVol = New System.Windows.Forms.TextBox()
        Me.btnPrimeDispense = New System.Windows.Forms.Button()
        Me.txbPrimeWithdrawVol = New System.Windows.Forms.TextBox()
        Me.btnPrimeWithdraw = New System.Windows.Forms.Button()
        Me.cbxPrimePort = New System.Windows.Forms.ComboBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabAnalog = New System.Windows.Forms.TabPage()
        Me.gbxpH = New System.Windows.Forms.GroupBox()
        Me.btnResetChart = New System.Windows.Forms.Button()
        Me.gbxpHCalibration = New System.Windows.Forms.GroupBox()
        Me.btnAbortCalibration = New System.Windows.Forms.Button()
        Me.gbxpHStep = New System.Windows.Forms.GroupBox()
        Me.btnLoadpH = New System.Windows.Forms.Button()
        Me.lblStepInstruction = New System.Windows.Forms.Label()
        Me.txbpHReading = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txbpHTemperature = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.txbBufferpH = New System.Windows.Forms.TextBox()
        Me.lblpH = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.lblInitpH = New System.Windows.Forms.Label()
        Me.pnlpHStat = New System.Windows.Forms.Panel()
        Me.btnpHStop = New System.Windows.Forms.Button()
        Me.btnpHResume = New System.Windows.Forms.Button()
        Me.btnpHStart = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.cbxInfpHUseController = New System.Windows.Forms.CheckBox()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txbpHRxVol = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.txbInfpHTemp = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txbInfpHGain = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txbInfpHSP = New System.Windows.Forms.TextBox()
        Me.btnInfLoadSP = New System.Windows.Forms.Button()
        Me.gbxInfPump2 = New System.Windows.Forms.GroupBox()
        Me.rdoNonePump2 = New System.Windows.Forms.RadioButton()
        Me.txbpH2Molarity = New System.Windows.Forms.TextBox()
        Me.lblpH2Molarity = New System.Windows.Forms.Label()
        Me.txbInfReagentVol = New System.Windows.Forms.TextBox()
        Me.lblInfVolume = New System.Windows.Forms.Label()
        Me.txbInfReagentRate = New System.Windows.Forms.TextBox()
        Me.lblInfRate = New System.Windows.Forms.Label()
        Me.rdoInfPump2Reagent = New System.Windows.Forms.RadioButton()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.cbxInfPump2Outlet = New System.Windows.Forms.ComboBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.rdoInfPump2Base = New System.Windows.Forms.RadioButton()
        Me.cbxInfPump2Inlet = New System.Windows.Forms.ComboBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.rdoInfPump2Acid = New System.Windows.Forms.RadioButton()
        Me.gbxInfPump1 = New System.Windows.Forms.GroupBox()
        Me.rdoNone = New System.Windows.Forms.RadioButton()
        Me.txbpH1Molarity = New System.Windows.Forms.TextBox()
        Me.lblpH1Molarity = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.cbxInfPump1Outlet = New System.Windows.Forms.ComboBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.rdoInfPump1Base = New System.Windows.Forms.RadioButton()
        Me.cbxInfPump1Inlet = New System.Windows.Forms.ComboBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.rdoInfPump1Acid = New System.Windows.Forms.RadioButton()
        Me.txbChartXLength = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txbChartYmin = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txbChartYmax = New System.Windows.Forms.TextBox()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.btnpHPrime = New System.Windows.Forms.Button()
        Me.gbxpHStatInfo = New System.Windows.Forms.GroupBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.btnShowpH = New System.Windows.Forms.Button()
        Me.lblInfReagent = New System.Windows.Forms.Label()
        Me.txbInfRxVol = New System.Windows.Forms.TextBox()
        Me.txbInfTC1Temp = New System.Windows.Forms.TextBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.lblInfRunTime = New System.Windows.Forms.Label()
        Me.lblInfTC1Temp = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.txbInfBaseAdded = New System.Windows.Forms.TextBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.txbInfAcidAdded = New System.Windows.Forms.TextBox()
        Me.lblInfSolutionTemp = New System.Windows.Forms.Label()
        Me.lblInfSolutionpH = New System.Windows.Forms.Label()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuAnaFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInfExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnaInstrument = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnupHCalibration = New System.Windows.Forms.ToolStripMenuItem()
        Me.TemperatureControllerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnalogFindTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnalogLogTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabUserSuggested.SuspendLayout()
        Me.gbxUSList.SuspendLayout()
        CType(Me.dgvReciprocating, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip9.SuspendLayout()
        Me.tabManualControl.SuspendLayout()
        Me.gbxManualPumpMotion.SuspendLayout()
        Me.gbxIO.SuspendLayout()
        Me.gbxIO120Vac.SuspendLayout()
        Me.gbxIOInputADC.SuspendLayout()
        Me.gbxIOInput1.SuspendLayout()
        Me.gbxIOOutput1.SuspendLayout()
        Me.MenuStrip8.SuspendLayout()
        Me.tabProgramBuilder.SuspendLayout()
        Me.pnlWaitForReady.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.gbxPBComments.SuspendLayout()
        CType(Me.dgvComment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxPBEndIf.SuspendLayout()
        Me.gbxPBOutput.SuspendLayout()
        Me.gbxPBState.SuspendLayout()
        Me.gbxPBNumber.SuspendLayout()
        Me.gbxPBPumps.SuspendLayout()
        Me.MenuStrip5.SuspendLayout()
        Me.tabParallelAddition.SuspendLayout()
        CType(Me.dgvPA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.gbxPAPump1.SuspendLayout()
        Me.MenuStrip6.SuspendLayout()
        Me.tabConcurrentAddition.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvCAPump2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCAPump1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip4.SuspendLayout()
        Me.TabMultiReagent.SuspendLayout()
        Me.gbxMR.SuspendLayout()
        CType(Me.dgvMR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip3.SuspendLayout()
        Me.TabTimedAddition.SuspendLayout()
        Me.gbxTARate.SuspendLayout()
        Me.gbxTATemp.SuspendLayout()
        Me.gbxTA_Input.SuspendLayout()
        Me.gbxTA_FlushRate.SuspendLayout()
        Me.MenuStrip2.SuspendLayout()
        Me.gbxPrime.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabAnalog.SuspendLayout()
        Me.gbxpH.SuspendLayout()
        Me.gbxpHCalibration.SuspendLayout()
        Me.gbxpHStep.SuspendLayout()
        Me.pnlpHStat.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.gbxInfPump2.SuspendLayout()
        Me.gbxInfPump1.SuspendLayout()
        Me.gbxpHStatInfo.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabUserSuggested
        '
        Me.tabUserSuggested.BackColor = System.Drawing.Color.Black
        Me.tabUserSuggested.Controls.Add(Me.btnUserPrime)
        Me.tabUserSuggested.Controls.Add(Me.gbxUSList)
        Me.tabUserSuggested.Controls.Add(Me.MenuStrip9)
        Me.tabUserSuggested.Location = New System.Drawing.Point(4, 22)
        Me.tabUserSuggested.Name = "tabUserSuggested"
        Me.tabUserSuggested.Padding = New System.Windows.Forms.Padding(3)
        Me.tabUserSuggested.Size = New System.Drawing.Size(1300, 613)
        Me.tabUserSuggested.TabIndex = 7
        Me.tabUserSuggested.Text = "User Suggested Programs"
        '
        'btnUserPrime
        '
        Me.btnUserPrime.BackColor = System.Drawing.Color.Yellow
        Me.btnUserPrime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUserPrime.Location = New System.Drawing.Point(11, 564)
        Me.btnUserPrime.Name = "btnUserPrime"
        Me.btnUserPrime.Size = New System.Drawing.Size(208, 40)
        Me.btnUserPrime.TabIndex = 28
        Me.btnUserPrime.Text = "Prime Pump and Lines"
        Me.btnUserPrime.UseVisualStyleBackColor = False
        '
        'gbxUSList
        '
        Me.gbxUSList.BackColor = System.Drawing.Color.Honeydew
        Me.gbxUSList.Controls.Add(Me.lblCustomMax)
        Me.gbxUSList.Controls.Add(Me.lblCustomMin)
        Me.gbxUSList.Controls.Add(Me.lblCustomProgPass)
        Me.gbxUSList.Controls.Add(Me.lblCusTimes)
        Me.gbxUSList.Controls.Add(Me.txbRecipRepeat)
        Me.gbxUSList.Controls.Add(Me.lblCustRep)
        Me.gbxUSList.Controls.Add(Me.btnCustomStartRec)
        Me.gbxUSList.Controls.Add(Me.dgvReciprocating)
        Me.gbxUSList.Controls.Add(Me.Label53)
        Me.gbxUSList.Controls.Add(Me.btnUSReciprocating)
        Me.gbxUSList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxUSList.Location = New System.Drawing.Point(8, 36)
        Me.gbxUSList.Name = "gbxUSList"
        Me.gbxUSList.Size = New System.Drawing.Size(976, 460)
        Me.gbxUSList.TabIndex = 1
        Me.gbxUSList.TabStop = False
        Me.gbxUSList.Text = "Program List"
        '
        'lblCustomMax
        '
        Me.lblCustomMax.AutoSize = True
        Me.lblCustomMax.Location = New System.Drawing.Point(384, 436)
        Me.lblCustomMax.Name = "lblCustomMax"
        Me.lblCustomMax.Size = New System.Drawing.Size(262, 13)
        Me.lblCustomMax.TabIndex = 9
        Me.lblCustomMax.Text = "Maximum continueous delivery rate (ml/min) :"
        '
        'lblCustomMin
        '
        Me.lblCustomMin.AutoSize = True
        Me.lblCustomMin.Location = New System.Drawing.Point(8, 436)
        Me.lblCustomMin.Name = "lblCustomMin"
        Me.lblCustomMin.Size = New System.Drawing.Size(263, 13)
        Me.lblCustomMin.TabIndex = 8
        Me.lblCustomMin.Text = "Minumum continueous delivery rate (ml/min) :"
        '
        'lblCustomProgPass
        '
        Me.lblCustomProgPass.AutoSize = True
        Me.lblCustomProgPass.ForeColor = System.Drawing.Color.Blue
        Me.lblCustomProgPass.Location = New System.Drawing.Point(400, 290)
        Me.lblCustomProgPass.Name = "lblCustomProgPass"
        Me.lblCustomProgPass.Size = New System.Drawing.Size(92, 13)
        Me.lblCustomProgPass.TabIndex = 7
        Me.lblCustomProgPass.Text = "Program Pass :"
        Me.lblCustomProgPass.Visible = False
        '
        'lblCusTimes
        '
        Me.lblCusTimes.AutoSize = True
        Me.lblCusTimes.Location = New System.Drawing.Point(304, 290)
        Me.lblCusTimes.Name = "lblCusTimes"
        Me.lblCusTimes.Size = New System.Drawing.Size(36, 13)
        Me.lblCusTimes.TabIndex = 6
        Me.lblCusTimes.Text = "times"
        Me.lblCusTimes.Visible = False
        '
        'txbRecipRepeat
        '
        Me.txbRecipRepeat.Location = New System.Drawing.Point(260, 288)
        Me.txbRecipRepeat.Name = "txbRecipRepeat"
        Me.txbRecipRepeat.Size = New System.Drawing.Size(40, 20)
        Me.txbRecipRepeat.TabIndex = 5
        Me.txbRecipRepeat.Text = "0"
        Me.txbRecipRepeat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txbRecipRepeat.Visible = False
        '
        'lblCustRep
        '
        Me.lblCustRep.AutoSize = True
        Me.lblCustRep.Location = New System.Drawing.Point(160, 290)
        Me.lblCustRep.Name = "lblCustRep"
        Me.lblCustRep.Size = New System.Drawing.Size(97, 13)
        Me.lblCustRep.TabIndex = 4
        Me.lblCustRep.Text = "Repeat program"
        Me.lblCustRep.Visible = False
        '
        'btnCustomStartRec
        '
        Me.btnCustomStartRec.BackColor = System.Drawing.Color.Lime
        Me.btnCustomStartRec.Location = New System.Drawing.Point(32, 91)
        Me.btnCustomStartRec.Name = "btnCustomStartRec"
        Me.btnCustomStartRec.Size = New System.Drawing.Size(96, 32)
        Me.btnCustomStartRec.TabIndex = 3
        Me.btnCustomStartRec.Text = "Start"
        Me.btnCustomStartRec.UseVisualStyleBackColor = False
        Me.btnCustomStartRec.Visible = False
        '
        'dgvReciprocating
        '
        Me.dgvReciprocating.AllowUserToAddRows = False
        Me.dgvReciprocating.AllowUserToDeleteRows = False
        Me.dgvReciprocating.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvReciprocating.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column19, Me.Column20, Me.Column21, Me.Column22, Me.Column23, Me.Column24, Me.Column25})
        Me.dgvReciprocating.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvReciprocating.Location = New System.Drawing.Point(156, 76)
        Me.dgvReciprocating.Name = "dgvReciprocating"
        Me.dgvReciprocating.Size = New System.Drawing.Size(716, 196)
        Me.dgvReciprocating.TabIndex = 2
        Me.dgvReciprocating.Visible = False
        '
        'Column19
        '
        Me.Column19.HeaderText = "Action"
        Me.Column19.Items.AddRange(New Object() {"Reciprocate", "Withdraw", "Dispense", "Pause"})
        Me.Column19.Name = "Column19"
        Me.Column19.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'Column20
        '
        Me.Column20.HeaderText = "Pump"
        Me.Column20.Name = "Column20"
        Me.Column20.ReadOnly = True
        Me.Column20.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column20.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column20.Width = 60
        '
        'Column21
        '
        Me.Column21.HeaderText = "Port"
        Me.Column21.Name = "Column21"
        Me.Column21.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column21.Width = 60
        '
        'Column22
        '
        Me.Column22.HeaderText = "Rate (ml/min)"
        Me.Column22.Name = "Column22"
        Me.Column22.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column23
        '
        Me.Column23.HeaderText = "Volume (ml)"
        Me.Column23.Name = "Column23"
        Me.Column23.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column24
        '
        Me.Column24.HeaderText = "Duration (hr)"
        Me.Column24.Name = "Column24"
        Me.Column24.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column24.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column25
        '
        Me.Column25.HeaderText = "Run Time"
        Me.Column25.Name = "Column25"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label53.Location = New System.Drawing.Point(196, 28)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(529, 39)
        Me.Label53.TabIndex = 1
        Me.Label53.Text = resources.GetString("Label53.Text")
        '
        'btnUSReciprocating
        '
        Me.btnUSReciprocating.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnUSReciprocating.Location = New System.Drawing.Point(12, 28)
        Me.btnUSReciprocating.Name = "btnUSReciprocating"
        Me.btnUSReciprocating.Size = New System.Drawing.Size(148, 44)
        Me.btnUSReciprocating.TabIndex = 0
        Me.btnUSReciprocating.Text = "Select Reciprocating Delivery"
        Me.btnUSReciprocating.UseVisualStyleBackColor = False
        '
        'MenuStrip9
        '
        Me.MenuStrip9.BackColor = System.Drawing.Color.LightSeaGreen
        Me.MenuStrip9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem7, Me.ToolStripMenuItem46, Me.AboutToolStripMenuItem7})
        Me.MenuStrip9.Location = New System.Drawing.Point(3, 3)
        Me.MenuStrip9.Name = "MenuStrip9"
        Me.MenuStrip9.Size = New System.Drawing.Size(1294, 24)
        Me.MenuStrip9.TabIndex = 5
        Me.MenuStrip9.Text = "MenuStrip9"
        '
        'FileToolStripMenuItem7
        '
        Me.FileToolStripMenuItem7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUSExit})
        Me.FileToolStripMenuItem7.ForeColor = System.Drawing.Color.Black
        Me.FileToolStripMenuItem7.Name = "FileToolStripMenuItem7"
        Me.FileToolStripMenuItem7.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem7.Text = "File"
        '
        'mnuUSExit
        '
        Me.mnuUSExit.Name = "mnuUSExit"
        Me.mnuUSExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuUSExit.Text = "Exit"
        '
        'ToolStripMenuItem46
        '
        Me.ToolStripMenuItem46.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUSFindTC, Me.mnuUSLogTemp})
        Me.ToolStripMenuItem46.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem46.Name = "ToolStripMenuItem46"
        Me.ToolStripMenuItem46.Size = New System.Drawing.Size(143, 20)
        Me.ToolStripMenuItem46.Text = "Temperature Controller"
        '
        'mnuUSFindTC
        '
        Me.mnuUSFindTC.Name = "mnuUSFindTC"
        Me.mnuUSFindTC.Size = New System.Drawing.Size(192, 22)
        Me.mnuUSFindTC.Text = "Find Controller"
        '
        'mnuUSLogTemp
        '
        Me.mnuUSLogTemp.Enabled = False
        Me.mnuUSLogTemp.Name = "mnuUSLogTemp"
        Me.mnuUSLogTemp.Size = New System.Drawing.Size(192, 22)
        Me.mnuUSLogTemp.Text = "Log Temperature Data"
        '
        'AboutToolStripMenuItem7
        '
        Me.AboutToolStripMenuItem7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUSAbout})
        Me.AboutToolStripMenuItem7.ForeColor = System.Drawing.Color.Black
        Me.AboutToolStripMenuItem7.Name = "AboutToolStripMenuItem7"
        Me.AboutToolStripMenuItem7.Size = New System.Drawing.Size(52, 20)
        Me.AboutToolStripMenuItem7.Text = "About"
        '
        'mnuUSAbout
        '
        Me.mnuUSAbout.Name = "mnuUSAbout"
        Me.mnuUSAbout.Size = New System.Drawing.Size(143, 22)
        Me.mnuUSAbout.Text = "About J-GARLENOR"
        '
        'tabManualControl
        '
        Me.tabManualControl.BackColor = System.Drawing.Color.Thistle
        Me.tabManualControl.Controls.Add(Me.lblMCMax)
        Me.tabManualControl.Controls.Add(Me.lblMCMin)
        Me.tabManualControl.Controls.Add(Me.lblMCPorts)
        Me.tabManualControl.Controls.Add(Me.lblMCSize)
        Me.tabManualControl.Controls.Add(Me.gbxManualPumpMotion)
        Me.tabManualControl.Controls.Add(Me.lsbMyPumps)
        Me.tabManualControl.Controls.Add(Me.Label60)
        Me.tabManualControl.Controls.Add(Me.gbxIO)
        Me.tabManualControl.Controls.Add(Me.MenuStrip8)
        Me.tabManualControl.Location = New System.Drawing.Point(4, 22)
        Me.tabManualControl.Name = "tabManualControl"
        Me.tabManualControl.Size = New System.Drawing.Size(1300, 613)
        Me.tabManualControl.TabIndex = 5
        Me.tabManualControl.Text = "Pump Manual Control"
        '
        'lblMCMax
        '
        Me.lblMCMax.AutoSize = True
        Me.lblMCMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMCMax.Location = New System.Drawing.Point(8, 388)
        Me.lblMCMax.Name = "lblMCMax"
        Me.lblMCMax.Size = New System.Drawing.Size(155, 13)
        Me.lblMCMax.TabIndex = 73
        Me.lblMCMax.Text = "Maximum Speed (ml/min) :"
        '
        'lblMCMin
        '
        Me.lblMCMin.AutoSize = True
        Me.lblMCMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMCMin.Location = New System.Drawing.Point(8, 360)
        Me.lblMCMin.Name = "lblMCMin"
        Me.lblMCMin.Size = New System.Drawing.Size(152, 13)
        Me.lblMCMin.TabIndex = 72
        Me.lblMCMin.Text = "Minimum Speed (ml/min) :"
        '
        'lblMCPorts
        '
        Me.lblMCPorts.AutoSize = True
        Me.lblMCPorts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMCPorts.Location = New System.Drawing.Point(76, 336)
        Me.lblMCPorts.Name = "lblMCPorts"
        Me.lblMCPorts.Size = New System.Drawing.Size(80, 13)
        Me.lblMCPorts.TabIndex = 71
        Me.lblMCPorts.Text = "Valve Ports :"
        '
        'lblMCSize
        '
        Me.lblMCSize.AutoSize = True
        Me.lblMCSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMCSize.Location = New System.Drawing.Point(48, 312)
        Me.lblMCSize.Name = "lblMCSize"
        Me.lblMCSize.Size = New System.Drawing.Size(109, 13)
        Me.lblMCSize.TabIndex = 70
        Me.lblMCSize.Text = "Syringe Size (ml) :"
        '
        'gbxManualPumpMotion
        '
        Me.gbxManualPumpMotion.Controls.Add(Me.btnMC_Home)
        Me.gbxManualPumpMotion.Controls.Add(Me.Label65)
        Me.gbxManualPumpMotion.Controls.Add(Me.txbMC_Backlash)
        Me.gbxManualPumpMotion.Controls.Add(Me.Label63)
        Me.gbxManualPumpMotion.Controls.Add(Me.btnMC_Backlash)
        Me.gbxManualPumpMotion.Controls.Add(Me.Label62)
        Me.gbxManualPumpMotion.Controls.Add(Me.cbxMC_Port)
        Me.gbxManualPumpMotion.Controls.Add(Me.txbMC_Dispense_ml)
        Me.gbxManualPumpMotion.Controls.Add(Me.btnMC_Fill)
        Me.gbxManualPumpMotion.Controls.Add(Me.txbMC_Speed)
        Me.gbxManualPumpMotion.Controls.Add(Me.btnMC_Withdraw)
        Me.gbxManualPumpMotion.Controls.Add(Me.btnMC_Speed)
        Me.gbxManualPumpMotion.Controls.Add(Me.Label11)
        Me.gbxManualPumpMotion.Controls.Add(Me.btnMC_Dispense)
        Me.gbxManualPumpMotion.Controls.Add(Me.txbMC_Withdraw_ml)
        Me.gbxManualPumpMotion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxManualPumpMotion.Location = New System.Drawing.Point(152, 32)
        Me.gbxManualPumpMotion.Name = "gbxManualPumpMotion"
        Me.gbxManualPumpMotion.Size = New System.Drawing.Size(228, 236)
        Me.gbxManualPumpMotion.TabIndex = 66
        Me.gbxManualPumpMotion.TabStop = False
        Me.gbxManualPumpMotion.Text = "Pump Motion Controls"
        '
        'btnMC_Home
        '
        Me.btnMC_Home.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnMC_Home.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMC_Home.Location = New System.Drawing.Point(16, 32)
        Me.btnMC_Home.Name = "btnMC_Home"
        Me.btnMC_Home.Size = New System.Drawing.Size(82, 24)
        Me.btnMC_Home.TabIndex = 53
        Me.btnMC_Home.Text = "Home"
        Me.btnMC_Home.UseVisualStyleBackColor = False
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.Location = New System.Drawing.Point(177, 127)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(21, 13)
        Me.Label65.TabIndex = 44
        Me.Label65.Text = "mL"
        '
        'txbMC_Backlash
        '
        Me.txbMC_Backlash.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbMC_Backlash.Location = New System.Drawing.Point(130, 205)
        Me.txbMC_Backlash.Name = "txbMC_Backlash"
        Me.txbMC_Backlash.Size = New System.Drawing.Size(49, 20)
        Me.txbMC_Backlash.TabIndex = 64
        Me.txbMC_Backlash.Text = "100"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(181, 154)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(42, 13)
        Me.Label63.TabIndex = 46
        Me.Label63.Text = "mL/min"
        '
        'btnMC_Backlash
        '
        Me.btnMC_Backlash.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnMC_Backlash.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMC_Backlash.Location = New System.Drawing.Point(20, 204)
        Me.btnMC_Backlash.Name = "btnMC_Backlash"
        Me.btnMC_Backlash.Size = New System.Drawing.Size(102, 24)
        Me.btnMC_Backlash.TabIndex = 63
        Me.btnMC_Backlash.Text = "Backlash Steps"
        Me.btnMC_Backlash.UseVisualStyleBackColor = False
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(48, 179)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(48, 17)
        Me.Label62.TabIndex = 49
        Me.Label62.Text = "Port :"
        '
        'cbxMC_Port
        '
        Me.cbxMC_Port.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxMC_Port.FormattingEnabled = True
        Me.cbxMC_Port.Location = New System.Drawing.Point(112, 176)
        Me.cbxMC_Port.Name = "cbxMC_Port"
        Me.cbxMC_Port.Size = New System.Drawing.Size(60, 21)
        Me.cbxMC_Port.TabIndex = 62
        '
        'txbMC_Dispense_ml
        '
        Me.txbMC_Dispense_ml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbMC_Dispense_ml.Location = New System.Drawing.Point(113, 120)
        Me.txbMC_Dispense_ml.Name = "txbMC_Dispense_ml"
        Me.txbMC_Dispense_ml.Size = New System.Drawing.Size(60, 20)
        Me.txbMC_Dispense_ml.TabIndex = 61
        '
        'btnMC_Fill
        '
        Me.btnMC_Fill.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnMC_Fill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMC_Fill.Location = New System.Drawing.Point(16, 60)
        Me.btnMC_Fill.Name = "btnMC_Fill"
        Me.btnMC_Fill.Size = New System.Drawing.Size(82, 24)
        Me.btnMC_Fill.TabIndex = 54
        Me.btnMC_Fill.Text = "Fill"
        Me.btnMC_Fill.UseVisualStyleBackColor = False
        '
        'txbMC_Speed
        '
        Me.txbMC_Speed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbMC_Speed.Location = New System.Drawing.Point(113, 148)
        Me.txbMC_Speed.Name = "txbMC_Speed"
        Me.txbMC_Speed.Size = New System.Drawing.Size(60, 20)
        Me.txbMC_Speed.TabIndex = 58
        '
        'btnMC_Withdraw
        '
        Me.btnMC_Withdraw.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnMC_Withdraw.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMC_Withdraw.Location = New System.Drawing.Point(15, 88)
        Me.btnMC_Withdraw.Name = "btnMC_Withdraw"
        Me.btnMC_Withdraw.Size = New System.Drawing.Size(82, 24)
        Me.btnMC_Withdraw.TabIndex = 55
        Me.btnMC_Withdraw.Text = "Withdraw"
        Me.btnMC_Withdraw.UseVisualStyleBackColor = False
        '
        'btnMC_Speed
        '
        Me.btnMC_Speed.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnMC_Speed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMC_Speed.Location = New System.Drawing.Point(16, 144)
        Me.btnMC_Speed.Name = "btnMC_Speed"
        Me.btnMC_Speed.Size = New System.Drawing.Size(82, 24)
        Me.btnMC_Speed.TabIndex = 60
        Me.btnMC_Speed.Text = "Speed"
        Me.btnMC_Speed.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(176, 98)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(21, 13)
        Me.Label11.TabIndex = 57
        Me.Label11.Text = "mL"
        '
        'btnMC_Dispense
        '
        Me.btnMC_Dispense.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnMC_Dispense.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMC_Dispense.Location = New System.Drawing.Point(16, 116)
        Me.btnMC_Dispense.Name = "btnMC_Dispense"
        Me.btnMC_Dispense.Size = New System.Drawing.Size(82, 24)
        Me.btnMC_Dispense.TabIndex = 59
        Me.btnMC_Dispense.Text = "Dispense"
        Me.btnMC_Dispense.UseVisualStyleBackColor = False
        '
        'txbMC_Withdraw_ml
        '
        Me.txbMC_Withdraw_ml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbMC_Withdraw_ml.Location = New System.Drawing.Point(112, 92)
        Me.txbMC_Withdraw_ml.Name = "txbMC_Withdraw_ml"
        Me.txbMC_Withdraw_ml.Size = New System.Drawing.Size(60, 20)
        Me.txbMC_Withdraw_ml.TabIndex = 56
        '
        'lsbMyPumps
        '
        Me.lsbMyPumps.FormattingEnabled = True
        Me.lsbMyPumps.Location = New System.Drawing.Point(20, 52)
        Me.lsbMyPumps.Name = "lsbMyPumps"
        Me.lsbMyPumps.Size = New System.Drawing.Size(96, 147)
        Me.lsbMyPumps.TabIndex = 65
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(24, 32)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(83, 13)
        Me.Label60.TabIndex = 52
        Me.Label60.Text = "Pump Module"
        '
        'gbxIO
        '
        Me.gbxIO.BackColor = System.Drawing.Color.MediumPurple
        Me.gbxIO.Controls.Add(Me.gbxIO120Vac)
        Me.gbxIO.Controls.Add(Me.gbxIOInputADC)
        Me.gbxIO.Controls.Add(Me.gbxIOInput1)
        Me.gbxIO.Controls.Add(Me.gbxIOOutput1)
        Me.gbxIO.Enabled = False
        Me.gbxIO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxIO.ForeColor = System.Drawing.Color.Black
        Me.gbxIO.Location = New System.Drawing.Point(448, 32)
        Me.gbxIO.Name = "gbxIO"
        Me.gbxIO.Size = New System.Drawing.Size(292, 392)
        Me.gbxIO.TabIndex = 0
        Me.gbxIO.TabStop = False
        Me.gbxIO.Text = "Optional Input / Output Status"
        '
        'gbxIO120Vac
        '
        Me.gbxIO120Vac.BackColor = System.Drawing.Color.Lavender
        Me.gbxIO120Vac.Controls.Add(Me.rdoIO120VacOff)
        Me.gbxIO120Vac.Controls.Add(Me.rdoIO120VacOn)
        Me.gbxIO120Vac.Enabled = False
        Me.gbxIO120Vac.Location = New System.Drawing.Point(20, 132)
        Me.gbxIO120Vac.Name = "gbxIO120Vac"
        Me.gbxIO120Vac.Size = New System.Drawing.Size(230, 52)
        Me.gbxIO120Vac.TabIndex = 0
        Me.gbxIO120Vac.TabStop = False
        Me.gbxIO120Vac.Text = "120 Vac Outlet Status"
        '
        'rdoIO120VacOff
        '
        Me.rdoIO120VacOff.AutoSize = True
        Me.rdoIO120VacOff.Location = New System.Drawing.Point(104, 24)
        Me.rdoIO120VacOff.Name = "rdoIO120VacOff"
        Me.rdoIO120VacOff.Size = New System.Drawing.Size(42, 17)
        Me.rdoIO120VacOff.TabIndex = 1
        Me.rdoIO120VacOff.TabStop = True
        Me.rdoIO120VacOff.Text = "Off"
        Me.rdoIO120VacOff.UseVisualStyleBackColor = True
        '
        'rdoIO120VacOn
        '
        Me.rdoIO120VacOn.AutoSize = True
        Me.rdoIO120VacOn.Location = New System.Drawing.Point(12, 24)
        Me.rdoIO120VacOn.Name = "rdoIO120VacOn"
        Me.rdoIO120VacOn.Size = New System.Drawing.Size(74, 17)
        Me.rdoIO120VacOn.TabIndex = 0
        Me.rdoIO120VacOn.TabStop = True
        Me.rdoIO120VacOn.Text = "Powered"
        Me.rdoIO120VacOn.UseVisualStyleBackColor = True
        '
        'gbxIOInputADC
        '
        Me.gbxIOInputADC.BackColor = System.Drawing.Color.LightCyan
        Me.gbxIOInputADC.Controls.Add(Me.btnIOTest4)
        Me.gbxIOInputADC.Controls.Add(Me.Label43)
        Me.gbxIOInputADC.Controls.Add(Me.txbIOAnalog)
        Me.gbxIOInputADC.Controls.Add(Me.Label44)
        Me.gbxIOInputADC.Enabled = False
        Me.gbxIOInputADC.Location = New System.Drawing.Point(20, 324)
        Me.gbxIOInputADC.Name = "gbxIOInputADC"
        Me.gbxIOInputADC.Size = New System.Drawing.Size(260, 52)
        Me.gbxIOInputADC.TabIndex = 6
        Me.gbxIOInputADC.TabStop = False
        Me.gbxIOInputADC.Text = "Analog Input"
        '
        'btnIOTest4
        '
        Me.btnIOTest4.BackColor = System.Drawing.Color.CornflowerBlue
        Me.btnIOTest4.Location = New System.Drawing.Point(192, 18)
        Me.btnIOTest4.Name = "btnIOTest4"
        Me.btnIOTest4.Size = New System.Drawing.Size(56, 24)
        Me.btnIOTest4.TabIndex = 3
        Me.btnIOTest4.Text = "Test"
        Me.btnIOTest4.UseVisualStyleBackColor = False
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub
End Class
