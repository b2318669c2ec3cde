<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tools
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim tsmiMakeEcodistrictSubModel As System.Windows.Forms.ToolStripMenuItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Tools))
        Me.gbRenameModel = New System.Windows.Forms.GroupBox()
        Me.gbModelInfo = New System.Windows.Forms.GroupBox()
        Me.tbModelDir = New System.Windows.Forms.TextBox()
        Me.gbModelRename = New System.Windows.Forms.GroupBox()
        Me.bnBaseDirUpdate = New System.Windows.Forms.Button()
        Me.gbBaseDirNew = New System.Windows.Forms.GroupBox()
        Me.tbBaseDirNew = New System.Windows.Forms.TextBox()
        Me.bnModelRename = New System.Windows.Forms.Button()
        Me.gbBaseDirOld = New System.Windows.Forms.GroupBox()
        Me.lbBaseDirOld = New System.Windows.Forms.TextBox()
        Me.gbRenameNew = New System.Windows.Forms.GroupBox()
        Me.tbNewModelName = New System.Windows.Forms.TextBox()
        Me.gbRenameOld = New System.Windows.Forms.GroupBox()
        Me.tbCurrentModelName = New System.Windows.Forms.TextBox()
        Me.gbCleanup = New System.Windows.Forms.GroupBox()
        Me.gbFilePrtyFilter = New System.Windows.Forms.GroupBox()
        Me.pnFilterDate = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtFilterEnd = New System.Windows.Forms.DateTimePicker()
        Me.lbFilterDateTO = New System.Windows.Forms.Label()
        Me.dtFilterStart = New System.Windows.Forms.DateTimePicker()
        Me.ckFilterDate = New System.Windows.Forms.CheckBox()
        Me.pnNoName = New System.Windows.Forms.Panel()
        Me.tbNoName = New System.Windows.Forms.TextBox()
        Me.lbNoName = New System.Windows.Forms.Label()
        Me.ckCleanScenarioOption = New System.Windows.Forms.CheckBox()
        Me.bnCleanUserSpecified = New System.Windows.Forms.Button()
        Me.bnCleanCfg = New System.Windows.Forms.Button()
        Me.bnCleanLog = New System.Windows.Forms.Button()
        Me.bnCleanAll = New System.Windows.Forms.Button()
        Me.bnCleanScenarios = New System.Windows.Forms.Button()
        Me.bnCleanCompiled = New System.Windows.Forms.Button()
        Me.bnCleanReports = New System.Windows.Forms.Button()
        Me.bnCleanWkxx = New System.Windows.Forms.Button()
        Me.bnCleanMps = New System.Windows.Forms.Button()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.tsddbFind = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiGlobalFileReplaceForFileManagerToolexe = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiFindReplaceTextWithinWKFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiGlobalWkModelFileReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiGlobalFileCopyToModelDirectoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmsiSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiSeqRemoveSmallAreas = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSeqRemoveDeathActions = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiScenRemAllHdrComments = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsddbOpenModel = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbBatch = New System.Windows.Forms.ToolStripButton()
        Me.tsbOpenDirInExplorer = New System.Windows.Forms.ToolStripButton()
        Me.ssMain = New System.Windows.Forms.StatusStrip()
        Me.ssMainLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssMainProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tmsiSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmsiFixLineEndingsInWkFiles = New System.Windows.Forms.ToolStripMenuItem()
        tsmiMakeEcodistrictSubModel = New System.Windows.Forms.ToolStripMenuItem()
        Me.gbModelInfo.SuspendLayout()
        Me.gbModelRename.SuspendLayout()
        Me.gbBaseDirNew.SuspendLayout()
        Me.gbBaseDirOld.SuspendLayout()
        Me.gbRenameNew.SuspendLayout()
        Me.gbRenameOld.SuspendLayout()
        Me.gbCleanup.SuspendLayout()
        Me.gbFilePrtyFilter.SuspendLayout()
        Me.pnFilterDate.SuspendLayout()
        Me.pnNoName.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.ssMain.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsmiMakeEcodistrictSubModel
        '
        tsmiMakeEcodistrictSubModel.Image = CType(resources.GetObject("tsmiMakeEcodistrictSubModel.Image"), System.Drawing.Image)
        tsmiMakeEcodistrictSubModel.Name = "tsmiMakeEcodistrictSubModel"
        tsmiMakeEcodistrictSubModel.Size = New System.Drawing.Size(310, 22)
        tsmiMakeEcodistrictSubModel.Text = "Make Ecodistrict Sub-Model"
        AddHandler tsmiMakeEcodistrictSubModel.Click, AddressOf Me.tsmiMakeEcodistrictSubModel_Click
        '
        'gbRenameModel
        '
        Me.gbRenameModel.Location = New System.Drawing.Point(0, 65)
        Me.gbRenameModel.Name = "gbRenameModel"
        Me.gbRenameModel.Size = New System.Drawing.Size(200, 100)
        Me.gbRenameModel.TabIndex = 0
        Me.gbRenameModel.TabStop = False
        Me.gbRenameModel.Text = "GroupBox1"
        '
        'gbModelInfo
        '
        Me.gbModelInfo.Controls.Add(Me.tbModelDir)
        Me.gbModelInfo.Controls.Add(Me.gbRenameModel)
        Me.gbModelInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbModelInfo.Location = New System.Drawing.Point(0, 0)
        Me.gbModelInfo.Name = "gbModelInfo"
        Me.gbModelInfo.Size = New System.Drawing.Size(646, 41)
        Me.gbModelInfo.TabIndex = 0
        Me.gbModelInfo.TabStop = False
        Me.gbModelInfo.Text = "Model Directory"
        '
        'tbModelDir
        '
        Me.tbModelDir.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbModelDir.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.tbModelDir.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbModelDir.Location = New System.Drawing.Point(3, 16)
        Me.tbModelDir.Name = "tbModelDir"
        Me.tbModelDir.ReadOnly = True
        Me.tbModelDir.Size = New System.Drawing.Size(633, 13)
        Me.tbModelDir.TabIndex = 1
        Me.tbModelDir.WordWrap = False
        '
        'gbModelRename
        '
        Me.gbModelRename.Controls.Add(Me.bnBaseDirUpdate)
        Me.gbModelRename.Controls.Add(Me.gbBaseDirNew)
        Me.gbModelRename.Controls.Add(Me.bnModelRename)
        Me.gbModelRename.Controls.Add(Me.gbBaseDirOld)
        Me.gbModelRename.Controls.Add(Me.gbRenameNew)
        Me.gbModelRename.Controls.Add(Me.gbRenameOld)
        Me.gbModelRename.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbModelRename.Location = New System.Drawing.Point(0, 0)
        Me.gbModelRename.Name = "gbModelRename"
        Me.gbModelRename.Size = New System.Drawing.Size(646, 134)
        Me.gbModelRename.TabIndex = 0
        Me.gbModelRename.TabStop = False
        Me.gbModelRename.Text = "Model Name"
        '
        'bnBaseDirUpdate
        '
        Me.bnBaseDirUpdate.Location = New System.Drawing.Point(547, 86)
        Me.bnBaseDirUpdate.Name = "bnBaseDirUpdate"
        Me.bnBaseDirUpdate.Size = New System.Drawing.Size(89, 37)
        Me.bnBaseDirUpdate.TabIndex = 1
        Me.bnBaseDirUpdate.Text = "Update Base Directory"
        Me.bnBaseDirUpdate.UseVisualStyleBackColor = True
        '
        'gbBaseDirNew
        '
        Me.gbBaseDirNew.Controls.Add(Me.tbBaseDirNew)
        Me.gbBaseDirNew.Location = New System.Drawing.Point(206, 80)
        Me.gbBaseDirNew.Name = "gbBaseDirNew"
        Me.gbBaseDirNew.Size = New System.Drawing.Size(335, 43)
        Me.gbBaseDirNew.TabIndex = 0
        Me.gbBaseDirNew.TabStop = False
        Me.gbBaseDirNew.Text = "New Base Directory"
        '
        'tbBaseDirNew
        '
        Me.tbBaseDirNew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbBaseDirNew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbBaseDirNew.Location = New System.Drawing.Point(3, 16)
        Me.tbBaseDirNew.Name = "tbBaseDirNew"
        Me.tbBaseDirNew.Size = New System.Drawing.Size(329, 20)
        Me.tbBaseDirNew.TabIndex = 1
        Me.tbBaseDirNew.WordWrap = False
        '
        'bnModelRename
        '
        Me.bnModelRename.Location = New System.Drawing.Point(547, 25)
        Me.bnModelRename.Name = "bnModelRename"
        Me.bnModelRename.Size = New System.Drawing.Size(89, 37)
        Me.bnModelRename.TabIndex = 1
        Me.bnModelRename.Text = "Rename Model"
        Me.bnModelRename.UseVisualStyleBackColor = True
        '
        'gbBaseDirOld
        '
        Me.gbBaseDirOld.Controls.Add(Me.lbBaseDirOld)
        Me.gbBaseDirOld.Location = New System.Drawing.Point(6, 80)
        Me.gbBaseDirOld.Name = "gbBaseDirOld"
        Me.gbBaseDirOld.Size = New System.Drawing.Size(188, 43)
        Me.gbBaseDirOld.TabIndex = 0
        Me.gbBaseDirOld.TabStop = False
        Me.gbBaseDirOld.Text = "Curent Base Directory"
        '
        'lbBaseDirOld
        '
        Me.lbBaseDirOld.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lbBaseDirOld.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lbBaseDirOld.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbBaseDirOld.Location = New System.Drawing.Point(3, 16)
        Me.lbBaseDirOld.Name = "lbBaseDirOld"
        Me.lbBaseDirOld.ReadOnly = True
        Me.lbBaseDirOld.Size = New System.Drawing.Size(182, 13)
        Me.lbBaseDirOld.TabIndex = 1
        Me.lbBaseDirOld.WordWrap = False
        '
        'gbRenameNew
        '
        Me.gbRenameNew.Controls.Add(Me.tbNewModelName)
        Me.gbRenameNew.Location = New System.Drawing.Point(206, 19)
        Me.gbRenameNew.Name = "gbRenameNew"
        Me.gbRenameNew.Size = New System.Drawing.Size(335, 43)
        Me.gbRenameNew.TabIndex = 0
        Me.gbRenameNew.TabStop = False
        Me.gbRenameNew.Text = "New Name"
        '
        'tbNewModelName
        '
        Me.tbNewModelName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbNewModelName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbNewModelName.Location = New System.Drawing.Point(3, 16)
        Me.tbNewModelName.Name = "tbNewModelName"
        Me.tbNewModelName.Size = New System.Drawing.Size(329, 20)
        Me.tbNewModelName.TabIndex = 1
        Me.tbNewModelName.WordWrap = False
        '
        'gbRenameOld
        '
        Me.gbRenameOld.Controls.Add(Me.tbCurrentModelName)
        Me.gbRenameOld.Location = New System.Drawing.Point(6, 19)
        Me.gbRenameOld.Name = "gbRenameOld"
        Me.gbRenameOld.Size = New System.Drawing.Size(188, 43)
        Me.gbRenameOld.TabIndex = 0
        Me.gbRenameOld.TabStop = False
        Me.gbRenameOld.Text = "Current Name"
        '
        'tbCurrentModelName
        '
        Me.tbCurrentModelName.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.tbCurrentModelName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbCurrentModelName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCurrentModelName.Location = New System.Drawing.Point(3, 16)
        Me.tbCurrentModelName.Name = "tbCurrentModelName"
        Me.tbCurrentModelName.ReadOnly = True
        Me.tbCurrentModelName.Size = New System.Drawing.Size(182, 13)
        Me.tbCurrentModelName.TabIndex = 1
        Me.tbCurrentModelName.WordWrap = False
        '
        'gbCleanup
        '
        Me.gbCleanup.Controls.Add(Me.gbFilePrtyFilter)
        Me.gbCleanup.Controls.Add(Me.pnNoName)
        Me.gbCleanup.Controls.Add(Me.ckCleanScenarioOption)
        Me.gbCleanup.Controls.Add(Me.bnCleanUserSpecified)
        Me.gbCleanup.Controls.Add(Me.bnCleanCfg)
        Me.gbCleanup.Controls.Add(Me.bnCleanLog)
        Me.gbCleanup.Controls.Add(Me.bnCleanAll)
        Me.gbCleanup.Controls.Add(Me.bnCleanScenarios)
        Me.gbCleanup.Controls.Add(Me.bnCleanCompiled)
        Me.gbCleanup.Controls.Add(Me.bnCleanReports)
        Me.gbCleanup.Controls.Add(Me.bnCleanWkxx)
        Me.gbCleanup.Controls.Add(Me.bnCleanMps)
        Me.gbCleanup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbCleanup.Location = New System.Drawing.Point(0, 0)
        Me.gbCleanup.Name = "gbCleanup"
        Me.gbCleanup.Size = New System.Drawing.Size(646, 214)
        Me.gbCleanup.TabIndex = 1
        Me.gbCleanup.TabStop = False
        Me.gbCleanup.Text = "Clean-up Temp Files"
        '
        'gbFilePrtyFilter
        '
        Me.gbFilePrtyFilter.Controls.Add(Me.pnFilterDate)
        Me.gbFilePrtyFilter.Controls.Add(Me.ckFilterDate)
        Me.gbFilePrtyFilter.Location = New System.Drawing.Point(12, 156)
        Me.gbFilePrtyFilter.Name = "gbFilePrtyFilter"
        Me.gbFilePrtyFilter.Size = New System.Drawing.Size(624, 54)
        Me.gbFilePrtyFilter.TabIndex = 7
        Me.gbFilePrtyFilter.TabStop = False
        Me.gbFilePrtyFilter.Text = "File Property Filters"
        '
        'pnFilterDate
        '
        Me.pnFilterDate.Controls.Add(Me.Label1)
        Me.pnFilterDate.Controls.Add(Me.dtFilterEnd)
        Me.pnFilterDate.Controls.Add(Me.lbFilterDateTO)
        Me.pnFilterDate.Controls.Add(Me.dtFilterStart)
        Me.pnFilterDate.Enabled = False
        Me.pnFilterDate.Location = New System.Drawing.Point(97, 14)
        Me.pnFilterDate.Name = "pnFilterDate"
        Me.pnFilterDate.Size = New System.Drawing.Size(517, 26)
        Me.pnFilterDate.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "From: "
        '
        'dtFilterEnd
        '
        Me.dtFilterEnd.CustomFormat = "yyyy-MM-dd HH:mm"
        Me.dtFilterEnd.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFilterEnd.Location = New System.Drawing.Point(226, 3)
        Me.dtFilterEnd.Name = "dtFilterEnd"
        Me.dtFilterEnd.ShowUpDown = True
        Me.dtFilterEnd.Size = New System.Drawing.Size(111, 20)
        Me.dtFilterEnd.TabIndex = 4
        '
        'lbFilterDateTO
        '
        Me.lbFilterDateTO.AutoSize = True
        Me.lbFilterDateTO.Location = New System.Drawing.Point(184, 7)
        Me.lbFilterDateTO.Name = "lbFilterDateTO"
        Me.lbFilterDateTO.Size = New System.Drawing.Size(26, 13)
        Me.lbFilterDateTO.TabIndex = 5
        Me.lbFilterDateTO.Text = "To: "
        '
        'dtFilterStart
        '
        Me.dtFilterStart.CustomFormat = "yyyy-MM-dd HH:mm"
        Me.dtFilterStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFilterStart.Location = New System.Drawing.Point(48, 3)
        Me.dtFilterStart.Name = "dtFilterStart"
        Me.dtFilterStart.ShowUpDown = True
        Me.dtFilterStart.Size = New System.Drawing.Size(115, 20)
        Me.dtFilterStart.TabIndex = 4
        Me.dtFilterStart.Value = New Date(2012, 9, 20, 0, 0, 0, 0)
        '
        'ckFilterDate
        '
        Me.ckFilterDate.AutoSize = True
        Me.ckFilterDate.Location = New System.Drawing.Point(6, 18)
        Me.ckFilterDate.Name = "ckFilterDate"
        Me.ckFilterDate.Size = New System.Drawing.Size(89, 17)
        Me.ckFilterDate.TabIndex = 3
        Me.ckFilterDate.Text = "Filter By Date"
        Me.ckFilterDate.UseVisualStyleBackColor = True
        '
        'pnNoName
        '
        Me.pnNoName.Controls.Add(Me.tbNoName)
        Me.pnNoName.Controls.Add(Me.lbNoName)
        Me.pnNoName.Location = New System.Drawing.Point(12, 15)
        Me.pnNoName.Name = "pnNoName"
        Me.pnNoName.Size = New System.Drawing.Size(200, 23)
        Me.pnNoName.TabIndex = 6
        Me.pnNoName.Visible = False
        '
        'tbNoName
        '
        Me.tbNoName.Location = New System.Drawing.Point(97, 2)
        Me.tbNoName.Name = "tbNoName"
        Me.tbNoName.Size = New System.Drawing.Size(100, 20)
        Me.tbNoName.TabIndex = 4
        '
        'lbNoName
        '
        Me.lbNoName.AutoSize = True
        Me.lbNoName.Location = New System.Drawing.Point(3, 4)
        Me.lbNoName.Name = "lbNoName"
        Me.lbNoName.Size = New System.Drawing.Size(95, 13)
        Me.lbNoName.TabIndex = 5
        Me.lbNoName.Text = "Enter Model Name"
        '
        'ckCleanScenarioOption
        '
        Me.ckCleanScenarioOption.AutoSize = True
        Me.ckCleanScenarioOption.Location = New System.Drawing.Point(519, 19)
        Me.ckCleanScenarioOption.Name = "ckCleanScenarioOption"
        Me.ckCleanScenarioOption.Size = New System.Drawing.Size(111, 17)
        Me.ckCleanScenarioOption.TabIndex = 3
        Me.ckCleanScenarioOption.Text = "Include Scenarios"
        Me.ckCleanScenarioOption.UseVisualStyleBackColor = True
        '
        'bnCleanUserSpecified
        '
        Me.bnCleanUserSpecified.Location = New System.Drawing.Point(480, 126)
        Me.bnCleanUserSpecified.Name = "bnCleanUserSpecified"
        Me.bnCleanUserSpecified.Size = New System.Drawing.Size(153, 23)
        Me.bnCleanUserSpecified.TabIndex = 0
        Me.bnCleanUserSpecified.Text = "Remove Specific files..."
        Me.bnCleanUserSpecified.UseVisualStyleBackColor = True
        '
        'bnCleanCfg
        '
        Me.bnCleanCfg.Location = New System.Drawing.Point(480, 68)
        Me.bnCleanCfg.Name = "bnCleanCfg"
        Me.bnCleanCfg.Size = New System.Drawing.Size(153, 23)
        Me.bnCleanCfg.TabIndex = 0
        Me.bnCleanCfg.Text = "Remove Cfg files (.cfg)"
        Me.bnCleanCfg.UseVisualStyleBackColor = True
        '
        'bnCleanLog
        '
        Me.bnCleanLog.Location = New System.Drawing.Point(323, 68)
        Me.bnCleanLog.Name = "bnCleanLog"
        Me.bnCleanLog.Size = New System.Drawing.Size(151, 23)
        Me.bnCleanLog.TabIndex = 0
        Me.bnCleanLog.Text = "Remove Log files (.log)"
        Me.bnCleanLog.UseVisualStyleBackColor = True
        '
        'bnCleanAll
        '
        Me.bnCleanAll.Location = New System.Drawing.Point(11, 127)
        Me.bnCleanAll.Name = "bnCleanAll"
        Me.bnCleanAll.Size = New System.Drawing.Size(463, 23)
        Me.bnCleanAll.TabIndex = 0
        Me.bnCleanAll.Text = "Remove ALL!!!!!!"
        Me.bnCleanAll.UseVisualStyleBackColor = True
        '
        'bnCleanScenarios
        '
        Me.bnCleanScenarios.Location = New System.Drawing.Point(323, 97)
        Me.bnCleanScenarios.Name = "bnCleanScenarios"
        Me.bnCleanScenarios.Size = New System.Drawing.Size(310, 23)
        Me.bnCleanScenarios.TabIndex = 0
        Me.bnCleanScenarios.Text = "Remove Scenario Directory"
        Me.bnCleanScenarios.UseVisualStyleBackColor = True
        '
        'bnCleanCompiled
        '
        Me.bnCleanCompiled.Location = New System.Drawing.Point(11, 97)
        Me.bnCleanCompiled.Name = "bnCleanCompiled"
        Me.bnCleanCompiled.Size = New System.Drawing.Size(310, 23)
        Me.bnCleanCompiled.TabIndex = 0
        Me.bnCleanCompiled.Text = "Remove Compiled Model Directory"
        Me.bnCleanCompiled.UseVisualStyleBackColor = True
        '
        'bnCleanReports
        '
        Me.bnCleanReports.Location = New System.Drawing.Point(11, 68)
        Me.bnCleanReports.Name = "bnCleanReports"
        Me.bnCleanReports.Size = New System.Drawing.Size(310, 23)
        Me.bnCleanReports.TabIndex = 0
        Me.bnCleanReports.Text = "Remove Report files (.wscsv,.rpt,.dbf/.info,.jpg)"
        Me.bnCleanReports.UseVisualStyleBackColor = True
        '
        'bnCleanWkxx
        '
        Me.bnCleanWkxx.Location = New System.Drawing.Point(323, 39)
        Me.bnCleanWkxx.Name = "bnCleanWkxx"
        Me.bnCleanWkxx.Size = New System.Drawing.Size(310, 23)
        Me.bnCleanWkxx.TabIndex = 0
        Me.bnCleanWkxx.Text = "Remove Temp .XX files (.XX[1...Z],.~*,.aa,.prescription)"
        Me.bnCleanWkxx.UseVisualStyleBackColor = True
        '
        'bnCleanMps
        '
        Me.bnCleanMps.Location = New System.Drawing.Point(11, 39)
        Me.bnCleanMps.Name = "bnCleanMps"
        Me.bnCleanMps.Size = New System.Drawing.Size(310, 23)
        Me.bnCleanMps.TabIndex = 0
        Me.bnCleanMps.Text = "Remove Temp MPS files (.mps,.prt,.chk,.sdw,.dbf,.sol,.bat)"
        Me.bnCleanMps.UseVisualStyleBackColor = True
        '
        'tsMain
        '
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsddbFind, Me.ToolStripSeparator2, Me.tsddbOpenModel, Me.ToolStripSeparator1, Me.tsbBatch, Me.tsbOpenDirInExplorer})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tsMain.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tsMain.Size = New System.Drawing.Size(646, 25)
        Me.tsMain.TabIndex = 3
        Me.tsMain.Text = "ToolStrip1"
        '
        'tsddbFind
        '
        Me.tsddbFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsddbFind.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiGlobalFileReplaceForFileManagerToolexe, Me.tsmiSep1, Me.tsmiFindReplaceTextWithinWKFiles, Me.tsmiSep2, Me.tsmiGlobalWkModelFileReplace, Me.tsmiGlobalFileCopyToModelDirectoryToolStripMenuItem, Me.tsmiSep3, tsmiMakeEcodistrictSubModel, Me.tmsiSep4, Me.tsmiSeqRemoveSmallAreas, Me.tsmiSeqRemoveDeathActions, Me.tsmiScenRemAllHdrComments, Me.tmsiSep5, Me.tmsiFixLineEndingsInWkFiles})
        Me.tsddbFind.Image = CType(resources.GetObject("tsddbFind.Image"), System.Drawing.Image)
        Me.tsddbFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbFind.Name = "tsddbFind"
        Me.tsddbFind.Size = New System.Drawing.Size(29, 22)
        Me.tsddbFind.Text = "Search and Replace Tools"
        '
        'tsmiGlobalFileReplaceForFileManagerToolexe
        '
        Me.tsmiGlobalFileReplaceForFileManagerToolexe.Image = CType(resources.GetObject("tsmiGlobalFileReplaceForFileManagerToolexe.Image"), System.Drawing.Image)
        Me.tsmiGlobalFileReplaceForFileManagerToolexe.Name = "tsmiGlobalFileReplaceForFileManagerToolexe"
        Me.tsmiGlobalFileReplaceForFileManagerToolexe.Size = New System.Drawing.Size(310, 22)
        Me.tsmiGlobalFileReplaceForFileManagerToolexe.Text = "Global File Replace for FileManagerTool (exe)"
        '
        'tsmiSep1
        '
        Me.tsmiSep1.Name = "tsmiSep1"
        Me.tsmiSep1.Size = New System.Drawing.Size(307, 6)
        '
        'tsmiFindReplaceTextWithinWKFiles
        '
        Me.tsmiFindReplaceTextWithinWKFiles.Name = "tsmiFindReplaceTextWithinWKFiles"
        Me.tsmiFindReplaceTextWithinWKFiles.Size = New System.Drawing.Size(310, 22)
        Me.tsmiFindReplaceTextWithinWKFiles.Text = "Find/Replace Text Within WK Files"
        '
        'tsmiSep2
        '
        Me.tsmiSep2.Name = "tsmiSep2"
        Me.tsmiSep2.Size = New System.Drawing.Size(307, 6)
        '
        'tsmiGlobalWkModelFileReplace
        '
        Me.tsmiGlobalWkModelFileReplace.Name = "tsmiGlobalWkModelFileReplace"
        Me.tsmiGlobalWkModelFileReplace.Size = New System.Drawing.Size(310, 22)
        Me.tsmiGlobalWkModelFileReplace.Text = "Global WK Model File Replace"
        '
        'tsmiGlobalFileCopyToModelDirectoryToolStripMenuItem
        '
        Me.tsmiGlobalFileCopyToModelDirectoryToolStripMenuItem.Name = "tsmiGlobalFileCopyToModelDirectoryToolStripMenuItem"
        Me.tsmiGlobalFileCopyToModelDirectoryToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.tsmiGlobalFileCopyToModelDirectoryToolStripMenuItem.Text = "Global File Copy To Model Directory"
        '
        'tsmiSep3
        '
        Me.tsmiSep3.Name = "tsmiSep3"
        Me.tsmiSep3.Size = New System.Drawing.Size(307, 6)
        '
        'tmsiSep4
        '
        Me.tmsiSep4.Name = "tmsiSep4"
        Me.tmsiSep4.Size = New System.Drawing.Size(307, 6)
        '
        'tsmiSeqRemoveSmallAreas
        '
        Me.tsmiSeqRemoveSmallAreas.Name = "tsmiSeqRemoveSmallAreas"
        Me.tsmiSeqRemoveSmallAreas.Size = New System.Drawing.Size(310, 22)
        Me.tsmiSeqRemoveSmallAreas.Text = "SeqFile Comment out Areas < .00001ha"
        '
        'tsmiSeqRemoveDeathActions
        '
        Me.tsmiSeqRemoveDeathActions.Name = "tsmiSeqRemoveDeathActions"
        Me.tsmiSeqRemoveDeathActions.Size = New System.Drawing.Size(310, 22)
        Me.tsmiSeqRemoveDeathActions.Text = "Seq File Comment out _DEATH Actions"
        '
        'tsmiScenRemAllHdrComments
        '
        Me.tsmiScenRemAllHdrComments.Name = "tsmiScenRemAllHdrComments"
        Me.tsmiScenRemAllHdrComments.Size = New System.Drawing.Size(310, 22)
        Me.tsmiScenRemAllHdrComments.Text = "Scenarios - Remove Header Comments"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsddbOpenModel
        '
        Me.tsddbOpenModel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsddbOpenModel.Image = CType(resources.GetObject("tsddbOpenModel.Image"), System.Drawing.Image)
        Me.tsddbOpenModel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbOpenModel.Name = "tsddbOpenModel"
        Me.tsddbOpenModel.Size = New System.Drawing.Size(29, 22)
        Me.tsddbOpenModel.Text = "ToolStripDropDownButton1"
        Me.tsddbOpenModel.ToolTipText = "Open Model In Woodstock"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbBatch
        '
        Me.tsbBatch.Image = CType(resources.GetObject("tsbBatch.Image"), System.Drawing.Image)
        Me.tsbBatch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBatch.Name = "tsbBatch"
        Me.tsbBatch.Size = New System.Drawing.Size(95, 22)
        Me.tsbBatch.Text = "Batch Runs..."
        Me.tsbBatch.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'tsbOpenDirInExplorer
        '
        Me.tsbOpenDirInExplorer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpenDirInExplorer.Image = CType(resources.GetObject("tsbOpenDirInExplorer.Image"), System.Drawing.Image)
        Me.tsbOpenDirInExplorer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenDirInExplorer.Name = "tsbOpenDirInExplorer"
        Me.tsbOpenDirInExplorer.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpenDirInExplorer.Text = "Open Directory"
        Me.tsbOpenDirInExplorer.ToolTipText = "Open Model Directory in Explorer"
        '
        'ssMain
        '
        Me.ssMain.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ssMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssMainLabel, Me.ssMainProgress})
        Me.ssMain.Location = New System.Drawing.Point(0, 416)
        Me.ssMain.Name = "ssMain"
        Me.ssMain.Size = New System.Drawing.Size(646, 22)
        Me.ssMain.TabIndex = 4
        Me.ssMain.Text = "StatusStrip1"
        '
        'ssMainLabel
        '
        Me.ssMainLabel.Name = "ssMainLabel"
        Me.ssMainLabel.Size = New System.Drawing.Size(48, 17)
        Me.ssMainLabel.Text = "Ready..."
        '
        'ssMainProgress
        '
        Me.ssMainProgress.Name = "ssMainProgress"
        Me.ssMainProgress.Size = New System.Drawing.Size(100, 16)
        Me.ssMainProgress.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 26)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.gbModelInfo)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(646, 391)
        Me.SplitContainer1.SplitterDistance = 41
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 5
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gbModelRename)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gbCleanup)
        Me.SplitContainer2.Size = New System.Drawing.Size(646, 349)
        Me.SplitContainer2.SplitterDistance = 134
        Me.SplitContainer2.SplitterWidth = 1
        Me.SplitContainer2.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(480, 420)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 17)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'tmsiSep5
        '
        Me.tmsiSep5.Name = "tmsiSep5"
        Me.tmsiSep5.Size = New System.Drawing.Size(307, 6)
        '
        'tmsiFixLineEndingsInWkFiles
        '
        Me.tmsiFixLineEndingsInWkFiles.Name = "tmsiFixLineEndingsInWkFiles"
        Me.tmsiFixLineEndingsInWkFiles.Size = New System.Drawing.Size(310, 22)
        Me.tmsiFixLineEndingsInWkFiles.Text = "Fix Line Endings in WK Files"
        '
        'Tools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(646, 438)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ssMain)
        Me.Controls.Add(Me.tsMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Tools"
        Me.Text = "WK Model Name"
        Me.gbModelInfo.ResumeLayout(False)
        Me.gbModelInfo.PerformLayout()
        Me.gbModelRename.ResumeLayout(False)
        Me.gbBaseDirNew.ResumeLayout(False)
        Me.gbBaseDirNew.PerformLayout()
        Me.gbBaseDirOld.ResumeLayout(False)
        Me.gbBaseDirOld.PerformLayout()
        Me.gbRenameNew.ResumeLayout(False)
        Me.gbRenameNew.PerformLayout()
        Me.gbRenameOld.ResumeLayout(False)
        Me.gbRenameOld.PerformLayout()
        Me.gbCleanup.ResumeLayout(False)
        Me.gbCleanup.PerformLayout()
        Me.gbFilePrtyFilter.ResumeLayout(False)
        Me.gbFilePrtyFilter.PerformLayout()
        Me.pnFilterDate.ResumeLayout(False)
        Me.pnFilterDate.PerformLayout()
        Me.pnNoName.ResumeLayout(False)
        Me.pnNoName.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbRenameModel As System.Windows.Forms.GroupBox
    Friend WithEvents gbModelInfo As System.Windows.Forms.GroupBox
    Friend WithEvents tbModelDir As System.Windows.Forms.TextBox
    Friend WithEvents gbModelRename As System.Windows.Forms.GroupBox
    Friend WithEvents gbRenameNew As System.Windows.Forms.GroupBox
    Friend WithEvents gbRenameOld As System.Windows.Forms.GroupBox
    Friend WithEvents tbCurrentModelName As System.Windows.Forms.TextBox
    Friend WithEvents bnModelRename As System.Windows.Forms.Button
    Friend WithEvents tbNewModelName As System.Windows.Forms.TextBox
    Friend WithEvents gbCleanup As System.Windows.Forms.GroupBox
    Friend WithEvents bnCleanWkxx As System.Windows.Forms.Button
    Friend WithEvents bnCleanMps As System.Windows.Forms.Button
    Friend WithEvents bnCleanLog As System.Windows.Forms.Button
    Friend WithEvents bnCleanReports As System.Windows.Forms.Button
    Friend WithEvents bnCleanScenarios As System.Windows.Forms.Button
    Friend WithEvents bnCleanCompiled As System.Windows.Forms.Button
    Friend WithEvents bnCleanAll As System.Windows.Forms.Button
    Friend WithEvents ckCleanScenarioOption As System.Windows.Forms.CheckBox
    Friend WithEvents pnNoName As System.Windows.Forms.Panel
    Friend WithEvents tbNoName As System.Windows.Forms.TextBox
    Friend WithEvents lbNoName As System.Windows.Forms.Label
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents ssMain As System.Windows.Forms.StatusStrip
    Friend WithEvents tsbBatch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ssMainLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssMainProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsddbFind As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmiFindReplaceTextWithinWKFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGlobalFileReplaceForFileManagerToolexe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tsmiGlobalWkModelFileReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bnCleanCfg As System.Windows.Forms.Button
    Friend WithEvents tsmiGlobalFileCopyToModelDirectoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bnCleanUserSpecified As System.Windows.Forms.Button
    Friend WithEvents bnBaseDirUpdate As System.Windows.Forms.Button
    Friend WithEvents gbBaseDirNew As System.Windows.Forms.GroupBox
    Friend WithEvents tbBaseDirNew As System.Windows.Forms.TextBox
    Friend WithEvents gbBaseDirOld As System.Windows.Forms.GroupBox
    Friend WithEvents lbBaseDirOld As System.Windows.Forms.TextBox
    Friend WithEvents gbFilePrtyFilter As System.Windows.Forms.GroupBox
    Friend WithEvents dtFilterEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents ckFilterDate As System.Windows.Forms.CheckBox
    Private WithEvents dtFilterStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbFilterDateTO As System.Windows.Forms.Label
    Friend WithEvents pnFilterDate As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tsmiSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmsiSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiSeqRemoveSmallAreas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsddbOpenModel As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbOpenDirInExplorer As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiSeqRemoveDeathActions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiScenRemAllHdrComments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmsiSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmsiFixLineEndingsInWkFiles As System.Windows.Forms.ToolStripMenuItem

End Class
