Partial Class WoodstockBatchRuns
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WoodstockBatchRuns))
        Me.scMainOptions = New System.Windows.Forms.SplitContainer()
        Me.cbSolveTimeLimit = New System.Windows.Forms.ComboBox()
        Me.ckSolveTimeLimit = New System.Windows.Forms.CheckBox()
        Me.cbSolveTimeLimitTermination = New System.Windows.Forms.ComboBox()
        Me.ckRun = New System.Windows.Forms.CheckBox()
        Me.cbThreadCnt = New System.Windows.Forms.ComboBox()
        Me.ckSolve = New System.Windows.Forms.CheckBox()
        Me.lbThreadCnt = New System.Windows.Forms.Label()
        Me.ckWK64bitOn = New System.Windows.Forms.CheckBox()
        Me.ckGraphicsOff = New System.Windows.Forms.CheckBox()
        Me.ckBuild = New System.Windows.Forms.CheckBox()
        Me.bnAdvStart = New System.Windows.Forms.Button()
        Me.ckCpuPriorityBelowNormal = New System.Windows.Forms.CheckBox()
        Me.ckCleanMPS = New System.Windows.Forms.CheckBox()
        Me.bnRunWk = New System.Windows.Forms.Button()
        Me.scMainStatus = New System.Windows.Forms.SplitContainer()
        Me.scAdvView = New System.Windows.Forms.SplitContainer()
        Me.tsDGV = New System.Windows.Forms.ToolStrip()
        Me.tsbnAlwaysTop = New System.Windows.Forms.ToolStripButton()
        Me.tssep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbnSetAllOff = New System.Windows.Forms.ToolStripButton()
        Me.tssbSetAll = New System.Windows.Forms.ToolStripSplitButton()
        Me.tssbSetAllOn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssbSetAllOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbnClearStatus = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsEditBnCopy = New System.Windows.Forms.ToolStripButton()
        Me.tsEditSbSave = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsEditMiSaveDbf = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsSelectBnAll = New System.Windows.Forms.ToolStripButton()
        Me.tsSelectBnClear = New System.Windows.Forms.ToolStripButton()
        Me.tsSelectBnSwitch = New System.Windows.Forms.ToolStripButton()
        Me.tsSelectBnShowHideUnselected = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsRowsBnSortAsc = New System.Windows.Forms.ToolStripButton()
        Me.tsRowsBnSortDsc = New System.Windows.Forms.ToolStripButton()
        Me.tsRowsBnSortOff = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbReloadAppOuts = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsExportWkResultsToMssql = New System.Windows.Forms.ToolStripButton()
        Me.tsCopyWkScenarioResultsToCommonDir = New System.Windows.Forms.ToolStripButton()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.index = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chk = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.path = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.model = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.scenario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsDgv = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiDgvOpenModelInExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDgvOpenModelWithWoodstock = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenModelSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiDgvOpenModelScenarioInExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDgvOpenModelScenarioWithWoodstock = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiDvgSeqFireRemoveSmallAreas = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDvgSeqFileRemoveDeathActions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiDgvAreFileDeleteLinesContaining = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDgvSeqFileDeleteLinesContaining = New System.Windows.Forms.ToolStripMenuItem()
        Me.gbAdv = New System.Windows.Forms.GroupBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.gbAppOuts = New System.Windows.Forms.GroupBox()
        Me.cmsAppOuts = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiAppOuts_LoadMyDefaults = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPG = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICC = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICW = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAppOuts_LoadMyDefaults_CRNABWMED = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAppOuts_LoadMyDefaults_PRVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAppOuts_LoadMyDefaults_PRVC = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAppOuts_LoadMyDefaults_PRVW = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAppOuts_LoadMyDefaults_INDE = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAppOuts_LoadMyDefaults_INDC = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAppOuts_LoadMyDefaults_INDW = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgvAppOuts = New System.Windows.Forms.DataGridView()
        Me.ochk = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.oName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.oMpStat = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.oMpLower = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.oMpUpper = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.oMpScale = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnAdv = New System.Windows.Forms.Panel()
        Me.gbWkPath = New System.Windows.Forms.GroupBox()
        Me.tbMosekSolverPath = New System.Windows.Forms.TextBox()
        Me.tbWkeIniFilePath = New System.Windows.Forms.TextBox()
        Me.tbWkIniFilePath = New System.Windows.Forms.TextBox()
        Me.ckWkEnableSeqEbmGoalReport = New System.Windows.Forms.CheckBox()
        Me.ckWkEnableGraphicSectionLooping = New System.Windows.Forms.CheckBox()
        Me.cbWkPath = New System.Windows.Forms.ComboBox()
        Me.lbWkeIniFilePath = New System.Windows.Forms.Label()
        Me.lbMosekSolverPath = New System.Windows.Forms.Label()
        Me.lbWkIniFilePath = New System.Windows.Forms.Label()
        Me.lbWkPath = New System.Windows.Forms.Label()
        Me.gbAdvMosek = New System.Windows.Forms.GroupBox()
        Me.dgvMsk = New System.Windows.Forms.DataGridView()
        Me.mChk = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.mParameter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mParaCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mParaVal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bnAdvStop = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ssMain = New System.Windows.Forms.StatusStrip()
        Me.ssMainLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssMainProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.SaveDbfDialog = New System.Windows.Forms.SaveFileDialog()
        Me.scMainOptions.Panel1.SuspendLayout()
        Me.scMainOptions.Panel2.SuspendLayout()
        Me.scMainOptions.SuspendLayout()
        Me.scMainStatus.Panel1.SuspendLayout()
        Me.scMainStatus.Panel2.SuspendLayout()
        Me.scMainStatus.SuspendLayout()
        Me.scAdvView.Panel1.SuspendLayout()
        Me.scAdvView.Panel2.SuspendLayout()
        Me.scAdvView.SuspendLayout()
        Me.tsDGV.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsDgv.SuspendLayout()
        Me.gbAdv.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.gbAppOuts.SuspendLayout()
        Me.cmsAppOuts.SuspendLayout()
        CType(Me.dgvAppOuts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnAdv.SuspendLayout()
        Me.gbWkPath.SuspendLayout()
        Me.gbAdvMosek.SuspendLayout()
        CType(Me.dgvMsk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ssMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'scMainOptions
        '
        Me.scMainOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scMainOptions.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scMainOptions.IsSplitterFixed = True
        Me.scMainOptions.Location = New System.Drawing.Point(0, 0)
        Me.scMainOptions.Name = "scMainOptions"
        Me.scMainOptions.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scMainOptions.Panel1
        '
        Me.scMainOptions.Panel1.Controls.Add(Me.cbSolveTimeLimit)
        Me.scMainOptions.Panel1.Controls.Add(Me.ckSolveTimeLimit)
        Me.scMainOptions.Panel1.Controls.Add(Me.cbSolveTimeLimitTermination)
        Me.scMainOptions.Panel1.Controls.Add(Me.ckRun)
        Me.scMainOptions.Panel1.Controls.Add(Me.cbThreadCnt)
        Me.scMainOptions.Panel1.Controls.Add(Me.ckSolve)
        Me.scMainOptions.Panel1.Controls.Add(Me.lbThreadCnt)
        Me.scMainOptions.Panel1.Controls.Add(Me.ckWK64bitOn)
        Me.scMainOptions.Panel1.Controls.Add(Me.ckGraphicsOff)
        Me.scMainOptions.Panel1.Controls.Add(Me.ckBuild)
        Me.scMainOptions.Panel1.Controls.Add(Me.bnAdvStart)
        Me.scMainOptions.Panel1.Controls.Add(Me.ckCpuPriorityBelowNormal)
        Me.scMainOptions.Panel1.Controls.Add(Me.ckCleanMPS)
        Me.scMainOptions.Panel1.Controls.Add(Me.bnRunWk)
        '
        'scMainOptions.Panel2
        '
        Me.scMainOptions.Panel2.Controls.Add(Me.scMainStatus)
        Me.scMainOptions.Size = New System.Drawing.Size(792, 743)
        Me.scMainOptions.SplitterDistance = 49
        Me.scMainOptions.SplitterWidth = 1
        Me.scMainOptions.TabIndex = 0
        '
        'cbSolveTimeLimit
        '
        Me.cbSolveTimeLimit.Enabled = False
        Me.cbSolveTimeLimit.FormattingEnabled = True
        Me.cbSolveTimeLimit.Items.AddRange(New Object() {"0.1", "0.2", "0.3", "0.4", "0.5", "0.6", "0.7", "0.8", "0.9", "1.0", "1.5", "2.0", "2.5", "3.0", "3.5", "4.0", "4.5", "5.0", "5.5", "6.0", "6.5", "7.0", "7.5", "8.0", "8.5", "9.0", "9.5", "10.0"})
        Me.cbSolveTimeLimit.Location = New System.Drawing.Point(313, 0)
        Me.cbSolveTimeLimit.Name = "cbSolveTimeLimit"
        Me.cbSolveTimeLimit.Size = New System.Drawing.Size(50, 21)
        Me.cbSolveTimeLimit.TabIndex = 7
        Me.cbSolveTimeLimit.Text = "0.5"
        '
        'ckSolveTimeLimit
        '
        Me.ckSolveTimeLimit.AutoSize = True
        Me.ckSolveTimeLimit.Location = New System.Drawing.Point(221, 2)
        Me.ckSolveTimeLimit.Name = "ckSolveTimeLimit"
        Me.ckSolveTimeLimit.Size = New System.Drawing.Size(97, 17)
        Me.ckSolveTimeLimit.TabIndex = 6
        Me.ckSolveTimeLimit.Text = "SolveLimit(hrs):"
        Me.ckSolveTimeLimit.UseVisualStyleBackColor = True
        '
        'cbSolveTimeLimitTermination
        '
        Me.cbSolveTimeLimitTermination.Enabled = False
        Me.cbSolveTimeLimitTermination.FormattingEnabled = True
        Me.cbSolveTimeLimitTermination.Items.AddRange(New Object() {"Exit", "RetryBasisOff"})
        Me.cbSolveTimeLimitTermination.Location = New System.Drawing.Point(221, 24)
        Me.cbSolveTimeLimitTermination.Name = "cbSolveTimeLimitTermination"
        Me.cbSolveTimeLimitTermination.Size = New System.Drawing.Size(142, 21)
        Me.cbSolveTimeLimitTermination.TabIndex = 8
        Me.cbSolveTimeLimitTermination.Text = "RetryBasisOff"
        '
        'ckRun
        '
        Me.ckRun.AutoSize = True
        Me.ckRun.Checked = True
        Me.ckRun.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckRun.Location = New System.Drawing.Point(5, 32)
        Me.ckRun.Name = "ckRun"
        Me.ckRun.Size = New System.Drawing.Size(86, 17)
        Me.ckRun.TabIndex = 0
        Me.ckRun.Text = "Run Reports"
        Me.ckRun.UseVisualStyleBackColor = True
        '
        'cbThreadCnt
        '
        Me.cbThreadCnt.FormattingEnabled = True
        Me.cbThreadCnt.Location = New System.Drawing.Point(558, 2)
        Me.cbThreadCnt.Name = "cbThreadCnt"
        Me.cbThreadCnt.Size = New System.Drawing.Size(62, 21)
        Me.cbThreadCnt.TabIndex = 4
        '
        'ckSolve
        '
        Me.ckSolve.AutoSize = True
        Me.ckSolve.Checked = True
        Me.ckSolve.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckSolve.Location = New System.Drawing.Point(5, 17)
        Me.ckSolve.Name = "ckSolve"
        Me.ckSolve.Size = New System.Drawing.Size(84, 17)
        Me.ckSolve.TabIndex = 0
        Me.ckSolve.Text = "Solve Matrix"
        Me.ckSolve.UseVisualStyleBackColor = True
        '
        'lbThreadCnt
        '
        Me.lbThreadCnt.AutoSize = True
        Me.lbThreadCnt.Location = New System.Drawing.Point(499, 5)
        Me.lbThreadCnt.Name = "lbThreadCnt"
        Me.lbThreadCnt.Size = New System.Drawing.Size(63, 13)
        Me.lbThreadCnt.TabIndex = 5
        Me.lbThreadCnt.Text = "Thread Cnt:"
        '
        'ckWK64bitOn
        '
        Me.ckWK64bitOn.AutoSize = True
        Me.ckWK64bitOn.Location = New System.Drawing.Point(104, 17)
        Me.ckWK64bitOn.Name = "ckWK64bitOn"
        Me.ckWK64bitOn.Size = New System.Drawing.Size(85, 17)
        Me.ckWK64bitOn.TabIndex = 0
        Me.ckWK64bitOn.Text = "Enable 64bit"
        Me.ckWK64bitOn.UseVisualStyleBackColor = True
        '
        'ckGraphicsOff
        '
        Me.ckGraphicsOff.AutoSize = True
        Me.ckGraphicsOff.Location = New System.Drawing.Point(104, 2)
        Me.ckGraphicsOff.Name = "ckGraphicsOff"
        Me.ckGraphicsOff.Size = New System.Drawing.Size(91, 17)
        Me.ckGraphicsOff.TabIndex = 0
        Me.ckGraphicsOff.Text = "Graphics OFF"
        Me.ckGraphicsOff.UseVisualStyleBackColor = True
        '
        'ckBuild
        '
        Me.ckBuild.AutoSize = True
        Me.ckBuild.Checked = True
        Me.ckBuild.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckBuild.Location = New System.Drawing.Point(5, 2)
        Me.ckBuild.Name = "ckBuild"
        Me.ckBuild.Size = New System.Drawing.Size(80, 17)
        Me.ckBuild.TabIndex = 0
        Me.ckBuild.Text = "Build Matrix"
        Me.ckBuild.UseVisualStyleBackColor = True
        '
        'bnAdvStart
        '
        Me.bnAdvStart.Location = New System.Drawing.Point(502, 23)
        Me.bnAdvStart.Name = "bnAdvStart"
        Me.bnAdvStart.Size = New System.Drawing.Size(119, 20)
        Me.bnAdvStart.TabIndex = 3
        Me.bnAdvStart.Text = "Adv Options..."
        Me.bnAdvStart.UseVisualStyleBackColor = True
        '
        'ckCpuPriorityBelowNormal
        '
        Me.ckCpuPriorityBelowNormal.AutoSize = True
        Me.ckCpuPriorityBelowNormal.Location = New System.Drawing.Point(379, 17)
        Me.ckCpuPriorityBelowNormal.Name = "ckCpuPriorityBelowNormal"
        Me.ckCpuPriorityBelowNormal.Size = New System.Drawing.Size(108, 17)
        Me.ckCpuPriorityBelowNormal.TabIndex = 1
        Me.ckCpuPriorityBelowNormal.Text = "CPU Priority: Low"
        Me.ckCpuPriorityBelowNormal.UseVisualStyleBackColor = True
        '
        'ckCleanMPS
        '
        Me.ckCleanMPS.AutoSize = True
        Me.ckCleanMPS.Checked = True
        Me.ckCleanMPS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckCleanMPS.Location = New System.Drawing.Point(379, 2)
        Me.ckCleanMPS.Name = "ckCleanMPS"
        Me.ckCleanMPS.Size = New System.Drawing.Size(118, 17)
        Me.ckCleanMPS.TabIndex = 1
        Me.ckCleanMPS.Text = "Clean-up MPS Files"
        Me.ckCleanMPS.UseVisualStyleBackColor = True
        '
        'bnRunWk
        '
        Me.bnRunWk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnRunWk.Location = New System.Drawing.Point(667, 15)
        Me.bnRunWk.Name = "bnRunWk"
        Me.bnRunWk.Size = New System.Drawing.Size(125, 22)
        Me.bnRunWk.TabIndex = 0
        Me.bnRunWk.Text = "StartProcessing"
        Me.bnRunWk.UseVisualStyleBackColor = True
        '
        'scMainStatus
        '
        Me.scMainStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scMainStatus.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scMainStatus.Location = New System.Drawing.Point(0, 0)
        Me.scMainStatus.Name = "scMainStatus"
        Me.scMainStatus.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scMainStatus.Panel1
        '
        Me.scMainStatus.Panel1.Controls.Add(Me.scAdvView)
        '
        'scMainStatus.Panel2
        '
        Me.scMainStatus.Panel2.Controls.Add(Me.PictureBox1)
        Me.scMainStatus.Panel2.Controls.Add(Me.ssMain)
        Me.scMainStatus.Size = New System.Drawing.Size(792, 693)
        Me.scMainStatus.SplitterDistance = 664
        Me.scMainStatus.TabIndex = 0
        '
        'scAdvView
        '
        Me.scAdvView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scAdvView.Location = New System.Drawing.Point(0, 0)
        Me.scAdvView.Name = "scAdvView"
        Me.scAdvView.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scAdvView.Panel1
        '
        Me.scAdvView.Panel1.Controls.Add(Me.tsDGV)
        Me.scAdvView.Panel1.Controls.Add(Me.dgv)
        '
        'scAdvView.Panel2
        '
        Me.scAdvView.Panel2.Controls.Add(Me.gbAdv)
        Me.scAdvView.Size = New System.Drawing.Size(792, 664)
        Me.scAdvView.SplitterDistance = 201
        Me.scAdvView.TabIndex = 20
        '
        'tsDGV
        '
        Me.tsDGV.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsDGV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbnAlwaysTop, Me.tssep1, Me.tsbnSetAllOff, Me.tssbSetAll, Me.tssep4, Me.tsbnClearStatus, Me.ToolStripSeparator1, Me.tsEditBnCopy, Me.tsEditSbSave, Me.ToolStripSeparator2, Me.tsSelectBnAll, Me.tsSelectBnClear, Me.tsSelectBnSwitch, Me.tsSelectBnShowHideUnselected, Me.ToolStripSeparator3, Me.tsRowsBnSortAsc, Me.tsRowsBnSortDsc, Me.tsRowsBnSortOff, Me.ToolStripSeparator4, Me.tsbReloadAppOuts, Me.ToolStripSeparator5, Me.tsExportWkResultsToMssql, Me.tsCopyWkScenarioResultsToCommonDir})
        Me.tsDGV.Location = New System.Drawing.Point(0, 0)
        Me.tsDGV.Name = "tsDGV"
        Me.tsDGV.Size = New System.Drawing.Size(792, 25)
        Me.tsDGV.TabIndex = 19
        Me.tsDGV.Text = "ToolStrip1"
        '
        'tsbnAlwaysTop
        '
        Me.tsbnAlwaysTop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbnAlwaysTop.Image = CType(resources.GetObject("tsbnAlwaysTop.Image"), System.Drawing.Image)
        Me.tsbnAlwaysTop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbnAlwaysTop.Name = "tsbnAlwaysTop"
        Me.tsbnAlwaysTop.Size = New System.Drawing.Size(23, 22)
        Me.tsbnAlwaysTop.Text = "Keep Window on Top"
        '
        'tssep1
        '
        Me.tssep1.Name = "tssep1"
        Me.tssep1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbnSetAllOff
        '
        Me.tsbnSetAllOff.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbnSetAllOff.Image = CType(resources.GetObject("tsbnSetAllOff.Image"), System.Drawing.Image)
        Me.tsbnSetAllOff.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbnSetAllOff.Name = "tsbnSetAllOff"
        Me.tsbnSetAllOff.Size = New System.Drawing.Size(23, 22)
        Me.tsbnSetAllOff.Text = "UnCheck All"
        Me.tsbnSetAllOff.ToolTipText = "UnCheck All"
        '
        'tssbSetAll
        '
        Me.tssbSetAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tssbSetAll.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssbSetAllOn, Me.tssbSetAllOff})
        Me.tssbSetAll.Image = CType(resources.GetObject("tssbSetAll.Image"), System.Drawing.Image)
        Me.tssbSetAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tssbSetAll.Name = "tssbSetAll"
        Me.tssbSetAll.Size = New System.Drawing.Size(32, 22)
        Me.tssbSetAll.Text = "Set Runs to Process"
        '
        'tssbSetAllOn
        '
        Me.tssbSetAllOn.Image = CType(resources.GetObject("tssbSetAllOn.Image"), System.Drawing.Image)
        Me.tssbSetAllOn.Name = "tssbSetAllOn"
        Me.tssbSetAllOn.Size = New System.Drawing.Size(137, 22)
        Me.tssbSetAllOn.Text = "Check All"
        '
        'tssbSetAllOff
        '
        Me.tssbSetAllOff.Image = CType(resources.GetObject("tssbSetAllOff.Image"), System.Drawing.Image)
        Me.tssbSetAllOff.Name = "tssbSetAllOff"
        Me.tssbSetAllOff.Size = New System.Drawing.Size(137, 22)
        Me.tssbSetAllOff.Text = "Uncheck All"
        '
        'tssep4
        '
        Me.tssep4.Name = "tssep4"
        Me.tssep4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbnClearStatus
        '
        Me.tsbnClearStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbnClearStatus.Image = CType(resources.GetObject("tsbnClearStatus.Image"), System.Drawing.Image)
        Me.tsbnClearStatus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbnClearStatus.Name = "tsbnClearStatus"
        Me.tsbnClearStatus.Size = New System.Drawing.Size(23, 22)
        Me.tsbnClearStatus.Text = "Clear Status Results"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsEditBnCopy
        '
        Me.tsEditBnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsEditBnCopy.Image = CType(resources.GetObject("tsEditBnCopy.Image"), System.Drawing.Image)
        Me.tsEditBnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsEditBnCopy.Name = "tsEditBnCopy"
        Me.tsEditBnCopy.Size = New System.Drawing.Size(23, 22)
        Me.tsEditBnCopy.Text = "Copy"
        '
        'tsEditSbSave
        '
        Me.tsEditSbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsEditSbSave.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsEditMiSaveDbf})
        Me.tsEditSbSave.Image = CType(resources.GetObject("tsEditSbSave.Image"), System.Drawing.Image)
        Me.tsEditSbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsEditSbSave.Name = "tsEditSbSave"
        Me.tsEditSbSave.Size = New System.Drawing.Size(32, 22)
        Me.tsEditSbSave.Text = "ToolStripSplitButton1"
        Me.tsEditSbSave.ToolTipText = "Save Database to File"
        Me.tsEditSbSave.Visible = False
        '
        'tsEditMiSaveDbf
        '
        Me.tsEditMiSaveDbf.Image = CType(resources.GetObject("tsEditMiSaveDbf.Image"), System.Drawing.Image)
        Me.tsEditMiSaveDbf.Name = "tsEditMiSaveDbf"
        Me.tsEditMiSaveDbf.Size = New System.Drawing.Size(172, 22)
        Me.tsEditMiSaveDbf.Text = "Export to '.dbf' File"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsSelectBnAll
        '
        Me.tsSelectBnAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSelectBnAll.Image = CType(resources.GetObject("tsSelectBnAll.Image"), System.Drawing.Image)
        Me.tsSelectBnAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSelectBnAll.Name = "tsSelectBnAll"
        Me.tsSelectBnAll.Size = New System.Drawing.Size(23, 22)
        Me.tsSelectBnAll.Text = "ToolStripButton1"
        Me.tsSelectBnAll.ToolTipText = "Select All"
        '
        'tsSelectBnClear
        '
        Me.tsSelectBnClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSelectBnClear.Image = CType(resources.GetObject("tsSelectBnClear.Image"), System.Drawing.Image)
        Me.tsSelectBnClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSelectBnClear.Name = "tsSelectBnClear"
        Me.tsSelectBnClear.Size = New System.Drawing.Size(23, 22)
        Me.tsSelectBnClear.Text = "ToolStripButton1"
        Me.tsSelectBnClear.ToolTipText = "Clear Selection"
        '
        'tsSelectBnSwitch
        '
        Me.tsSelectBnSwitch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSelectBnSwitch.Image = CType(resources.GetObject("tsSelectBnSwitch.Image"), System.Drawing.Image)
        Me.tsSelectBnSwitch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSelectBnSwitch.Name = "tsSelectBnSwitch"
        Me.tsSelectBnSwitch.Size = New System.Drawing.Size(23, 22)
        Me.tsSelectBnSwitch.Text = "ToolStripButton1"
        Me.tsSelectBnSwitch.ToolTipText = "Switch Selection"
        '
        'tsSelectBnShowHideUnselected
        '
        Me.tsSelectBnShowHideUnselected.CheckOnClick = True
        Me.tsSelectBnShowHideUnselected.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSelectBnShowHideUnselected.Image = CType(resources.GetObject("tsSelectBnShowHideUnselected.Image"), System.Drawing.Image)
        Me.tsSelectBnShowHideUnselected.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSelectBnShowHideUnselected.Name = "tsSelectBnShowHideUnselected"
        Me.tsSelectBnShowHideUnselected.Size = New System.Drawing.Size(23, 22)
        Me.tsSelectBnShowHideUnselected.Text = "Show/Hide Unselected"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsRowsBnSortAsc
        '
        Me.tsRowsBnSortAsc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsRowsBnSortAsc.Image = CType(resources.GetObject("tsRowsBnSortAsc.Image"), System.Drawing.Image)
        Me.tsRowsBnSortAsc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsRowsBnSortAsc.Name = "tsRowsBnSortAsc"
        Me.tsRowsBnSortAsc.Size = New System.Drawing.Size(23, 22)
        Me.tsRowsBnSortAsc.Text = "Sort Ascending"
        Me.tsRowsBnSortAsc.Visible = False
        '
        'tsRowsBnSortDsc
        '
        Me.tsRowsBnSortDsc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsRowsBnSortDsc.Image = CType(resources.GetObject("tsRowsBnSortDsc.Image"), System.Drawing.Image)
        Me.tsRowsBnSortDsc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsRowsBnSortDsc.Name = "tsRowsBnSortDsc"
        Me.tsRowsBnSortDsc.Size = New System.Drawing.Size(23, 22)
        Me.tsRowsBnSortDsc.Text = "Sort Descending"
        Me.tsRowsBnSortDsc.Visible = False
        '
        'tsRowsBnSortOff
        '
        Me.tsRowsBnSortOff.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsRowsBnSortOff.Image = CType(resources.GetObject("tsRowsBnSortOff.Image"), System.Drawing.Image)
        Me.tsRowsBnSortOff.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsRowsBnSortOff.Name = "tsRowsBnSortOff"
        Me.tsRowsBnSortOff.Size = New System.Drawing.Size(23, 22)
        Me.tsRowsBnSortOff.Text = "Remove Sort"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbReloadAppOuts
        '
        Me.tsbReloadAppOuts.Image = CType(resources.GetObject("tsbReloadAppOuts.Image"), System.Drawing.Image)
        Me.tsbReloadAppOuts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReloadAppOuts.Name = "tsbReloadAppOuts"
        Me.tsbReloadAppOuts.Size = New System.Drawing.Size(106, 22)
        Me.tsbReloadAppOuts.Text = "ReloadOutputs"
        Me.tsbReloadAppOuts.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'tsExportWkResultsToMssql
        '
        Me.tsExportWkResultsToMssql.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsExportWkResultsToMssql.Image = CType(resources.GetObject("tsExportWkResultsToMssql.Image"), System.Drawing.Image)
        Me.tsExportWkResultsToMssql.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsExportWkResultsToMssql.Name = "tsExportWkResultsToMssql"
        Me.tsExportWkResultsToMssql.Size = New System.Drawing.Size(23, 22)
        Me.tsExportWkResultsToMssql.Text = "Export Woodstock Reports to MSSQL Database"
        '
        'tsCopyWkScenarioResultsToCommonDir
        '
        Me.tsCopyWkScenarioResultsToCommonDir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsCopyWkScenarioResultsToCommonDir.Image = CType(resources.GetObject("tsCopyWkScenarioResultsToCommonDir.Image"), System.Drawing.Image)
        Me.tsCopyWkScenarioResultsToCommonDir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsCopyWkScenarioResultsToCommonDir.Name = "tsCopyWkScenarioResultsToCommonDir"
        Me.tsCopyWkScenarioResultsToCommonDir.Size = New System.Drawing.Size(23, 22)
        Me.tsCopyWkScenarioResultsToCommonDir.Text = "Copy WK Report Files from Checked Runs to a Common Directory"
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgv.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.index, Me.chk, Me.path, Me.model, Me.scenario, Me.status})
        Me.dgv.ContextMenuStrip = Me.cmsDgv
        Me.dgv.Location = New System.Drawing.Point(0, 23)
        Me.dgv.Name = "dgv"
        Me.dgv.RowHeadersVisible = False
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(792, 178)
        Me.dgv.TabIndex = 0
        '
        'index
        '
        Me.index.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle1.Format = "N2"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.index.DefaultCellStyle = DataGridViewCellStyle1
        Me.index.Frozen = True
        Me.index.HeaderText = "#"
        Me.index.Name = "index"
        Me.index.ToolTipText = "Load Index"
        Me.index.Width = 30
        '
        'chk
        '
        Me.chk.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.chk.HeaderText = ""
        Me.chk.Name = "chk"
        Me.chk.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.chk.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.chk.Width = 20
        '
        'path
        '
        Me.path.HeaderText = "ModelPath"
        Me.path.MinimumWidth = 75
        Me.path.Name = "path"
        Me.path.ReadOnly = True
        '
        'model
        '
        Me.model.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.model.FillWeight = 75.0!
        Me.model.HeaderText = "ModelName"
        Me.model.Name = "model"
        Me.model.ReadOnly = True
        Me.model.Width = 75
        '
        'scenario
        '
        Me.scenario.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.scenario.FillWeight = 150.0!
        Me.scenario.HeaderText = "Scenario"
        Me.scenario.Name = "scenario"
        Me.scenario.ReadOnly = True
        Me.scenario.Width = 150
        '
        'status
        '
        Me.status.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.status.HeaderText = "Status"
        Me.status.Name = "status"
        Me.status.ReadOnly = True
        Me.status.Width = 175
        '
        'cmsDgv
        '
        Me.cmsDgv.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiDgvOpenModelInExplorer, Me.tsmiDgvOpenModelWithWoodstock, Me.OpenModelSeparator, Me.tsmiDgvOpenModelScenarioInExplorer, Me.tsmiDgvOpenModelScenarioWithWoodstock, Me.ToolStripSeparator6, Me.tsmiDvgSeqFireRemoveSmallAreas, Me.tsmiDvgSeqFileRemoveDeathActions, Me.ToolStripSeparator7, Me.tsmiDgvAreFileDeleteLinesContaining, Me.tsmiDgvSeqFileDeleteLinesContaining})
        Me.cmsDgv.Name = "cmsAppOuts"
        Me.cmsDgv.Size = New System.Drawing.Size(294, 220)
        '
        'tsmiDgvOpenModelInExplorer
        '
        Me.tsmiDgvOpenModelInExplorer.Image = CType(resources.GetObject("tsmiDgvOpenModelInExplorer.Image"), System.Drawing.Image)
        Me.tsmiDgvOpenModelInExplorer.Name = "tsmiDgvOpenModelInExplorer"
        Me.tsmiDgvOpenModelInExplorer.Size = New System.Drawing.Size(293, 22)
        Me.tsmiDgvOpenModelInExplorer.Text = "View Model Directory In Explorer"
        '
        'tsmiDgvOpenModelWithWoodstock
        '
        Me.tsmiDgvOpenModelWithWoodstock.Image = CType(resources.GetObject("tsmiDgvOpenModelWithWoodstock.Image"), System.Drawing.Image)
        Me.tsmiDgvOpenModelWithWoodstock.Name = "tsmiDgvOpenModelWithWoodstock"
        Me.tsmiDgvOpenModelWithWoodstock.Size = New System.Drawing.Size(293, 22)
        Me.tsmiDgvOpenModelWithWoodstock.Text = "Open Model in Woodstock"
        '
        'OpenModelSeparator
        '
        Me.OpenModelSeparator.Name = "OpenModelSeparator"
        Me.OpenModelSeparator.Size = New System.Drawing.Size(290, 6)
        '
        'tsmiDgvOpenModelScenarioInExplorer
        '
        Me.tsmiDgvOpenModelScenarioInExplorer.Image = CType(resources.GetObject("tsmiDgvOpenModelScenarioInExplorer.Image"), System.Drawing.Image)
        Me.tsmiDgvOpenModelScenarioInExplorer.Name = "tsmiDgvOpenModelScenarioInExplorer"
        Me.tsmiDgvOpenModelScenarioInExplorer.Size = New System.Drawing.Size(293, 22)
        Me.tsmiDgvOpenModelScenarioInExplorer.Text = "View Model Scenario Directory In Explorer"
        '
        'tsmiDgvOpenModelScenarioWithWoodstock
        '
        Me.tsmiDgvOpenModelScenarioWithWoodstock.Image = CType(resources.GetObject("tsmiDgvOpenModelScenarioWithWoodstock.Image"), System.Drawing.Image)
        Me.tsmiDgvOpenModelScenarioWithWoodstock.Name = "tsmiDgvOpenModelScenarioWithWoodstock"
        Me.tsmiDgvOpenModelScenarioWithWoodstock.Size = New System.Drawing.Size(293, 22)
        Me.tsmiDgvOpenModelScenarioWithWoodstock.Text = "Open Model Scenario in Woodstock"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(290, 6)
        '
        'tsmiDvgSeqFireRemoveSmallAreas
        '
        Me.tsmiDvgSeqFireRemoveSmallAreas.Image = CType(resources.GetObject("tsmiDvgSeqFireRemoveSmallAreas.Image"), System.Drawing.Image)
        Me.tsmiDvgSeqFireRemoveSmallAreas.Name = "tsmiDvgSeqFireRemoveSmallAreas"
        Me.tsmiDvgSeqFireRemoveSmallAreas.Size = New System.Drawing.Size(293, 22)
        Me.tsmiDvgSeqFireRemoveSmallAreas.Text = "SeqFile Comment out Areas < .00001ha"
        '
        'tsmiDvgSeqFileRemoveDeathActions
        '
        Me.tsmiDvgSeqFileRemoveDeathActions.Image = CType(resources.GetObject("tsmiDvgSeqFileRemoveDeathActions.Image"), System.Drawing.Image)
        Me.tsmiDvgSeqFileRemoveDeathActions.Name = "tsmiDvgSeqFileRemoveDeathActions"
        Me.tsmiDvgSeqFileRemoveDeathActions.Size = New System.Drawing.Size(293, 22)
        Me.tsmiDvgSeqFileRemoveDeathActions.Text = "SeqFile Comment out _DEATH Actions"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(290, 6)
        '
        'tsmiDgvAreFileDeleteLinesContaining
        '
        Me.tsmiDgvAreFileDeleteLinesContaining.Image = CType(resources.GetObject("tsmiDgvAreFileDeleteLinesContaining.Image"), System.Drawing.Image)
        Me.tsmiDgvAreFileDeleteLinesContaining.Name = "tsmiDgvAreFileDeleteLinesContaining"
        Me.tsmiDgvAreFileDeleteLinesContaining.Size = New System.Drawing.Size(293, 22)
        Me.tsmiDgvAreFileDeleteLinesContaining.Text = "AreFile Delete Lines Containing..."
        Me.tsmiDgvAreFileDeleteLinesContaining.ToolTipText = "use '|' to seperate multiple search criteria"
        '
        'tsmiDgvSeqFileDeleteLinesContaining
        '
        Me.tsmiDgvSeqFileDeleteLinesContaining.Image = CType(resources.GetObject("tsmiDgvSeqFileDeleteLinesContaining.Image"), System.Drawing.Image)
        Me.tsmiDgvSeqFileDeleteLinesContaining.Name = "tsmiDgvSeqFileDeleteLinesContaining"
        Me.tsmiDgvSeqFileDeleteLinesContaining.Size = New System.Drawing.Size(293, 22)
        Me.tsmiDgvSeqFileDeleteLinesContaining.Text = "SeqFile Delete Lines Containing..."
        Me.tsmiDgvSeqFileDeleteLinesContaining.ToolTipText = "use '|' to seperate multiple search criteria"
        '
        'gbAdv
        '
        Me.gbAdv.Controls.Add(Me.SplitContainer1)
        Me.gbAdv.Controls.Add(Me.bnAdvStop)
        Me.gbAdv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbAdv.Location = New System.Drawing.Point(0, 0)
        Me.gbAdv.Name = "gbAdv"
        Me.gbAdv.Size = New System.Drawing.Size(792, 459)
        Me.gbAdv.TabIndex = 0
        Me.gbAdv.TabStop = False
        Me.gbAdv.Text = "Advanced Options"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 33)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.gbAppOuts)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnAdv)
        Me.SplitContainer1.Size = New System.Drawing.Size(783, 420)
        Me.SplitContainer1.SplitterDistance = 93
        Me.SplitContainer1.TabIndex = 2
        '
        'gbAppOuts
        '
        Me.gbAppOuts.ContextMenuStrip = Me.cmsAppOuts
        Me.gbAppOuts.Controls.Add(Me.dgvAppOuts)
        Me.gbAppOuts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbAppOuts.Location = New System.Drawing.Point(0, 0)
        Me.gbAppOuts.Name = "gbAppOuts"
        Me.gbAppOuts.Size = New System.Drawing.Size(783, 93)
        Me.gbAppOuts.TabIndex = 1
        Me.gbAppOuts.TabStop = False
        Me.gbAppOuts.Text = "Append Woodstock Output Values To Batch Run Summaty Table..."
        '
        'cmsAppOuts
        '
        Me.cmsAppOuts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiAppOuts_LoadMyDefaults})
        Me.cmsAppOuts.Name = "cmsAppOuts"
        Me.cmsAppOuts.Size = New System.Drawing.Size(199, 26)
        '
        'tsmiAppOuts_LoadMyDefaults
        '
        Me.tsmiAppOuts_LoadMyDefaults.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPG, Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPL, Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICC, Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICW, Me.tsmiAppOuts_LoadMyDefaults_CRNABWMED, Me.tsmiAppOuts_LoadMyDefaults_PRVE, Me.tsmiAppOuts_LoadMyDefaults_PRVC, Me.tsmiAppOuts_LoadMyDefaults_PRVW, Me.tsmiAppOuts_LoadMyDefaults_INDE, Me.tsmiAppOuts_LoadMyDefaults_INDC, Me.tsmiAppOuts_LoadMyDefaults_INDW})
        Me.tsmiAppOuts_LoadMyDefaults.Image = CType(resources.GetObject("tsmiAppOuts_LoadMyDefaults.Image"), System.Drawing.Image)
        Me.tsmiAppOuts_LoadMyDefaults.Name = "tsmiAppOuts_LoadMyDefaults"
        Me.tsmiAppOuts_LoadMyDefaults.Size = New System.Drawing.Size(198, 22)
        Me.tsmiAppOuts_LoadMyDefaults.Text = "LoadMyDefaultOutputs"
        '
        'tsmiAppOuts_LoadMyDefaults_CRNLICNPG
        '
        Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPG.Name = "tsmiAppOuts_LoadMyDefaults_CRNLICNPG"
        Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPG.Size = New System.Drawing.Size(274, 22)
        Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPG.Tag = "CRNLICNPG"
        Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPG.Text = "Crown: PortHawkesburyPaper License"
        '
        'tsmiAppOuts_LoadMyDefaults_CRNLICNPL
        '
        Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPL.Name = "tsmiAppOuts_LoadMyDefaults_CRNLICNPL"
        Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPL.Size = New System.Drawing.Size(274, 22)
        Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPL.Tag = "CRNLICNPL"
        Me.tsmiAppOuts_LoadMyDefaults_CRNLICNPL.Text = "Crown: NorthernPulp License"
        '
        'tsmiAppOuts_LoadMyDefaults_CRNUNLICC
        '
        Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICC.Name = "tsmiAppOuts_LoadMyDefaults_CRNUNLICC"
        Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICC.Size = New System.Drawing.Size(274, 22)
        Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICC.Tag = "CRNUNLICC"
        Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICC.Text = "Crown: Central Unlicensed"
        '
        'tsmiAppOuts_LoadMyDefaults_CRNUNLICW
        '
        Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICW.Name = "tsmiAppOuts_LoadMyDefaults_CRNUNLICW"
        Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICW.Size = New System.Drawing.Size(274, 22)
        Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICW.Tag = "CRNUNLICW"
        Me.tsmiAppOuts_LoadMyDefaults_CRNUNLICW.Text = "Crown: Western Unlicensed"
        '
        'tsmiAppOuts_LoadMyDefaults_CRNABWMED
        '
        Me.tsmiAppOuts_LoadMyDefaults_CRNABWMED.Name = "tsmiAppOuts_LoadMyDefaults_CRNABWMED"
        Me.tsmiAppOuts_LoadMyDefaults_CRNABWMED.Size = New System.Drawing.Size(274, 22)
        Me.tsmiAppOuts_LoadMyDefaults_CRNABWMED.Tag = "CRNABWMED"
        Me.tsmiAppOuts_LoadMyDefaults_CRNABWMED.Text = "Crown: Bowater Medway Unit"
        '
        'tsmiAppOuts_LoadMyDefaults_PRVE
        '
        Me.tsmiAppOuts_LoadMyDefaults_PRVE.Name = "tsmiAppOuts_LoadMyDefaults_PRVE"
        Me.tsmiAppOuts_LoadMyDefaults_PRVE.Size = New System.Drawing.Size(274, 22)
        Me.tsmiAppOuts_LoadMyDefaults_PRVE.Tag = "PRVE"
        Me.tsmiAppOuts_LoadMyDefaults_PRVE.Text = "Non-Industrial Private: Eastern"
        '
        'tsmiAppOuts_LoadMyDefaults_PRVC
        '
        Me.tsmiAppOuts_LoadMyDefaults_PRVC.Name = "tsmiAppOuts_LoadMyDefaults_PRVC"
        Me.tsmiAppOuts_LoadMyDefaults_PRVC.Size = New System.Drawing.Size(274, 22)
        Me.tsmiAppOuts_LoadMyDefaults_PRVC.Tag = "PRVC"
        Me.tsmiAppOuts_LoadMyDefaults_PRVC.Text = "Non-Industrial Private: Central"
        '
        'tsmiAppOuts_LoadMyDefaults_PRVW
        '
        Me.tsmiAppOuts_LoadMyDefaults_PRVW.Name = "tsmiAppOuts_LoadMyDefaults_PRVW"
        Me.tsmiAppOuts_LoadMyDefaults_PRVW.Size = New System.Drawing.Size(274, 22)
        Me.tsmiAppOuts_LoadMyDefaults_PRVW.Tag = "PRVW"
        Me.tsmiAppOuts_LoadMyDefaults_PRVW.Text = "Non-Industrial Private: Western"
        '
        'tsmiAppOuts_LoadMyDefaults_INDE
        '
        Me.tsmiAppOuts_LoadMyDefaults_INDE.Name = "tsmiAppOuts_LoadMyDefaults_INDE"
        Me.tsmiAppOuts_LoadMyDefaults_INDE.Size = New System.Drawing.Size(274, 22)
        Me.tsmiAppOuts_LoadMyDefaults_INDE.Tag = "INDE"
        Me.tsmiAppOuts_LoadMyDefaults_INDE.Text = "Industrial Private: Eastern"
        '
        'tsmiAppOuts_LoadMyDefaults_INDC
        '
        Me.tsmiAppOuts_LoadMyDefaults_INDC.Name = "tsmiAppOuts_LoadMyDefaults_INDC"
        Me.tsmiAppOuts_LoadMyDefaults_INDC.Size = New System.Drawing.Size(274, 22)
        Me.tsmiAppOuts_LoadMyDefaults_INDC.Tag = "INDC"
        Me.tsmiAppOuts_LoadMyDefaults_INDC.Text = "Industrial Private: Central"
        '
        'tsmiAppOuts_LoadMyDefaults_INDW
        '
        Me.tsmiAppOuts_LoadMyDefaults_INDW.Name = "tsmiAppOuts_LoadMyDefaults_INDW"
        Me.tsmiAppOuts_LoadMyDefaults_INDW.Size = New System.Drawing.Size(274, 22)
        Me.tsmiAppOuts_LoadMyDefaults_INDW.Tag = "INDW"
        Me.tsmiAppOuts_LoadMyDefaults_INDW.Text = "Industrial Private: Western"
        '
        'dgvAppOuts
        '
        Me.dgvAppOuts.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvAppOuts.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.dgvAppOuts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAppOuts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ochk, Me.oName, Me.oMpStat, Me.oMpLower, Me.oMpUpper, Me.oMpScale})
        Me.dgvAppOuts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAppOuts.Location = New System.Drawing.Point(3, 16)
        Me.dgvAppOuts.Name = "dgvAppOuts"
        Me.dgvAppOuts.Size = New System.Drawing.Size(777, 74)
        Me.dgvAppOuts.TabIndex = 0
        '
        'ochk
        '
        Me.ochk.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ochk.HeaderText = ""
        Me.ochk.Name = "ochk"
        Me.ochk.Width = 25
        '
        'oName
        '
        Me.oName.HeaderText = "OutputName"
        Me.oName.Name = "oName"
        '
        'oMpStat
        '
        Me.oMpStat.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.oMpStat.HeaderText = "SummaryType"
        Me.oMpStat.Items.AddRange(New Object() {"FIRST", "SUM", "AVG", "ALL[]"})
        Me.oMpStat.Name = "oMpStat"
        Me.oMpStat.Width = 85
        '
        'oMpLower
        '
        Me.oMpLower.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.oMpLower.HeaderText = "PeriodRangeLower"
        Me.oMpLower.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.oMpLower.Name = "oMpLower"
        Me.oMpLower.Width = 110
        '
        'oMpUpper
        '
        Me.oMpUpper.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.oMpUpper.HeaderText = "PeriodRangeUpper"
        Me.oMpUpper.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.oMpUpper.Name = "oMpUpper"
        Me.oMpUpper.Width = 110
        '
        'oMpScale
        '
        Me.oMpScale.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.oMpScale.HeaderText = "ScaleFactor"
        Me.oMpScale.Name = "oMpScale"
        Me.oMpScale.Width = 75
        '
        'pnAdv
        '
        Me.pnAdv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnAdv.AutoScroll = True
        Me.pnAdv.Controls.Add(Me.gbWkPath)
        Me.pnAdv.Controls.Add(Me.gbAdvMosek)
        Me.pnAdv.Location = New System.Drawing.Point(0, 3)
        Me.pnAdv.Name = "pnAdv"
        Me.pnAdv.Size = New System.Drawing.Size(780, 317)
        Me.pnAdv.TabIndex = 2
        '
        'gbWkPath
        '
        Me.gbWkPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbWkPath.Controls.Add(Me.tbMosekSolverPath)
        Me.gbWkPath.Controls.Add(Me.tbWkeIniFilePath)
        Me.gbWkPath.Controls.Add(Me.tbWkIniFilePath)
        Me.gbWkPath.Controls.Add(Me.ckWkEnableSeqEbmGoalReport)
        Me.gbWkPath.Controls.Add(Me.ckWkEnableGraphicSectionLooping)
        Me.gbWkPath.Controls.Add(Me.cbWkPath)
        Me.gbWkPath.Controls.Add(Me.lbWkeIniFilePath)
        Me.gbWkPath.Controls.Add(Me.lbMosekSolverPath)
        Me.gbWkPath.Controls.Add(Me.lbWkIniFilePath)
        Me.gbWkPath.Controls.Add(Me.lbWkPath)
        Me.gbWkPath.Location = New System.Drawing.Point(0, 168)
        Me.gbWkPath.Name = "gbWkPath"
        Me.gbWkPath.Size = New System.Drawing.Size(780, 146)
        Me.gbWkPath.TabIndex = 1
        Me.gbWkPath.TabStop = False
        Me.gbWkPath.Text = "Woodstock Application"
        '
        'tbMosekSolverPath
        '
        Me.tbMosekSolverPath.Location = New System.Drawing.Point(132, 55)
        Me.tbMosekSolverPath.Name = "tbMosekSolverPath"
        Me.tbMosekSolverPath.ReadOnly = True
        Me.tbMosekSolverPath.Size = New System.Drawing.Size(642, 20)
        Me.tbMosekSolverPath.TabIndex = 6
        '
        'tbWkeIniFilePath
        '
        Me.tbWkeIniFilePath.Location = New System.Drawing.Point(132, 73)
        Me.tbWkeIniFilePath.Name = "tbWkeIniFilePath"
        Me.tbWkeIniFilePath.ReadOnly = True
        Me.tbWkeIniFilePath.Size = New System.Drawing.Size(642, 20)
        Me.tbWkeIniFilePath.TabIndex = 6
        '
        'tbWkIniFilePath
        '
        Me.tbWkIniFilePath.Location = New System.Drawing.Point(132, 36)
        Me.tbWkIniFilePath.Name = "tbWkIniFilePath"
        Me.tbWkIniFilePath.ReadOnly = True
        Me.tbWkIniFilePath.Size = New System.Drawing.Size(642, 20)
        Me.tbWkIniFilePath.TabIndex = 6
        '
        'ckWkEnableSeqEbmGoalReport
        '
        Me.ckWkEnableSeqEbmGoalReport.AutoSize = True
        Me.ckWkEnableSeqEbmGoalReport.Location = New System.Drawing.Point(250, 124)
        Me.ckWkEnableSeqEbmGoalReport.Name = "ckWkEnableSeqEbmGoalReport"
        Me.ckWkEnableSeqEbmGoalReport.Size = New System.Drawing.Size(167, 17)
        Me.ckWkEnableSeqEbmGoalReport.TabIndex = 5
        Me.ckWkEnableSeqEbmGoalReport.Text = "Enable Seq EBM Goal Report"
        Me.ckWkEnableSeqEbmGoalReport.UseVisualStyleBackColor = True
        '
        'ckWkEnableGraphicSectionLooping
        '
        Me.ckWkEnableGraphicSectionLooping.AutoSize = True
        Me.ckWkEnableGraphicSectionLooping.Location = New System.Drawing.Point(7, 124)
        Me.ckWkEnableGraphicSectionLooping.Name = "ckWkEnableGraphicSectionLooping"
        Me.ckWkEnableGraphicSectionLooping.Size = New System.Drawing.Size(237, 17)
        Me.ckWkEnableGraphicSectionLooping.TabIndex = 4
        Me.ckWkEnableGraphicSectionLooping.Text = "Enable Woodstock Graphic Section Looping"
        Me.ckWkEnableGraphicSectionLooping.UseVisualStyleBackColor = True
        '
        'cbWkPath
        '
        Me.cbWkPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbWkPath.FormattingEnabled = True
        Me.cbWkPath.Location = New System.Drawing.Point(132, 16)
        Me.cbWkPath.Name = "cbWkPath"
        Me.cbWkPath.Size = New System.Drawing.Size(642, 21)
        Me.cbWkPath.TabIndex = 1
        '
        'lbWkeIniFilePath
        '
        Me.lbWkeIniFilePath.AutoSize = True
        Me.lbWkeIniFilePath.Location = New System.Drawing.Point(4, 77)
        Me.lbWkeIniFilePath.Name = "lbWkeIniFilePath"
        Me.lbWkeIniFilePath.Size = New System.Drawing.Size(104, 13)
        Me.lbWkeIniFilePath.TabIndex = 2
        Me.lbWkeIniFilePath.Text = "Path to WKe Ini File:"
        '
        'lbMosekSolverPath
        '
        Me.lbMosekSolverPath.AutoSize = True
        Me.lbMosekSolverPath.Location = New System.Drawing.Point(4, 58)
        Me.lbMosekSolverPath.Name = "lbMosekSolverPath"
        Me.lbMosekSolverPath.Size = New System.Drawing.Size(100, 13)
        Me.lbMosekSolverPath.TabIndex = 2
        Me.lbMosekSolverPath.Text = "Mosek Solver Path:"
        '
        'lbWkIniFilePath
        '
        Me.lbWkIniFilePath.AutoSize = True
        Me.lbWkIniFilePath.Location = New System.Drawing.Point(4, 40)
        Me.lbWkIniFilePath.Name = "lbWkIniFilePath"
        Me.lbWkIniFilePath.Size = New System.Drawing.Size(98, 13)
        Me.lbWkIniFilePath.TabIndex = 2
        Me.lbWkIniFilePath.Text = "Path to WK Ini File:"
        '
        'lbWkPath
        '
        Me.lbWkPath.AutoSize = True
        Me.lbWkPath.Location = New System.Drawing.Point(4, 20)
        Me.lbWkPath.Name = "lbWkPath"
        Me.lbWkPath.Size = New System.Drawing.Size(129, 13)
        Me.lbWkPath.TabIndex = 2
        Me.lbWkPath.Text = "Path To Woodstock (exe)"
        '
        'gbAdvMosek
        '
        Me.gbAdvMosek.Controls.Add(Me.dgvMsk)
        Me.gbAdvMosek.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbAdvMosek.Location = New System.Drawing.Point(0, 0)
        Me.gbAdvMosek.Name = "gbAdvMosek"
        Me.gbAdvMosek.Size = New System.Drawing.Size(780, 165)
        Me.gbAdvMosek.TabIndex = 0
        Me.gbAdvMosek.TabStop = False
        Me.gbAdvMosek.Text = "Advanced Mosek Solver Options"
        '
        'dgvMsk
        '
        Me.dgvMsk.AllowUserToAddRows = False
        Me.dgvMsk.AllowUserToDeleteRows = False
        Me.dgvMsk.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMsk.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.dgvMsk.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMsk.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.mChk, Me.mParameter, Me.mParaCode, Me.mParaVal})
        Me.dgvMsk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMsk.Location = New System.Drawing.Point(3, 16)
        Me.dgvMsk.Name = "dgvMsk"
        Me.dgvMsk.RowHeadersVisible = False
        Me.dgvMsk.Size = New System.Drawing.Size(774, 146)
        Me.dgvMsk.TabIndex = 1
        '
        'mChk
        '
        Me.mChk.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.mChk.HeaderText = ""
        Me.mChk.Name = "mChk"
        Me.mChk.Width = 25
        '
        'mParameter
        '
        Me.mParameter.HeaderText = "ParameterName"
        Me.mParameter.Name = "mParameter"
        Me.mParameter.ReadOnly = True
        '
        'mParaCode
        '
        Me.mParaCode.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.mParaCode.HeaderText = "Parameter Code"
        Me.mParaCode.Name = "mParaCode"
        Me.mParaCode.ReadOnly = True
        Me.mParaCode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.mParaCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.mParaCode.Width = 225
        '
        'mParaVal
        '
        Me.mParaVal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.mParaVal.HeaderText = "ParameterValue"
        Me.mParaVal.Name = "mParaVal"
        Me.mParaVal.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.mParaVal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.mParaVal.Width = 150
        '
        'bnAdvStop
        '
        Me.bnAdvStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnAdvStop.Location = New System.Drawing.Point(667, 9)
        Me.bnAdvStop.Name = "bnAdvStop"
        Me.bnAdvStop.Size = New System.Drawing.Size(122, 23)
        Me.bnAdvStop.TabIndex = 0
        Me.bnAdvStop.Text = "Return to Processing"
        Me.bnAdvStop.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(619, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 20)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'ssMain
        '
        Me.ssMain.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ssMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ssMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssMainLabel, Me.ssMainProgress})
        Me.ssMain.Location = New System.Drawing.Point(0, 0)
        Me.ssMain.Name = "ssMain"
        Me.ssMain.Size = New System.Drawing.Size(792, 25)
        Me.ssMain.TabIndex = 0
        Me.ssMain.Text = "StatusStrip1"
        '
        'ssMainLabel
        '
        Me.ssMainLabel.Name = "ssMainLabel"
        Me.ssMainLabel.Size = New System.Drawing.Size(51, 20)
        Me.ssMainLabel.Text = "Ready...."
        '
        'ssMainProgress
        '
        Me.ssMainProgress.Name = "ssMainProgress"
        Me.ssMainProgress.Size = New System.Drawing.Size(100, 19)
        '
        'WoodstockBatchRuns
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(792, 743)
        Me.Controls.Add(Me.scMainOptions)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WoodstockBatchRuns"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Woodstock Batch Runs"
        Me.scMainOptions.Panel1.ResumeLayout(False)
        Me.scMainOptions.Panel1.PerformLayout()
        Me.scMainOptions.Panel2.ResumeLayout(False)
        Me.scMainOptions.ResumeLayout(False)
        Me.scMainStatus.Panel1.ResumeLayout(False)
        Me.scMainStatus.Panel2.ResumeLayout(False)
        Me.scMainStatus.Panel2.PerformLayout()
        Me.scMainStatus.ResumeLayout(False)
        Me.scAdvView.Panel1.ResumeLayout(False)
        Me.scAdvView.Panel1.PerformLayout()
        Me.scAdvView.Panel2.ResumeLayout(False)
        Me.scAdvView.ResumeLayout(False)
        Me.tsDGV.ResumeLayout(False)
        Me.tsDGV.PerformLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsDgv.ResumeLayout(False)
        Me.gbAdv.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.gbAppOuts.ResumeLayout(False)
        Me.cmsAppOuts.ResumeLayout(False)
        CType(Me.dgvAppOuts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnAdv.ResumeLayout(False)
        Me.gbWkPath.ResumeLayout(False)
        Me.gbWkPath.PerformLayout()
        Me.gbAdvMosek.ResumeLayout(False)
        CType(Me.dgvMsk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
