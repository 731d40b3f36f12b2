Partial Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.fdbFlatPatternExport = New System.Windows.Forms.FolderBrowserDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TSFileStatusExport = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.grpExportProperties = New System.Windows.Forms.GroupBox()
        Me.chkEnableTangentLines = New System.Windows.Forms.CheckBox()
        Me.chkExceptFromExport = New System.Windows.Forms.CheckBox()
        Me.chkPolyLine = New System.Windows.Forms.CheckBox()
        Me.chkEnableFeatureLines = New System.Windows.Forms.CheckBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.chkEnableBendLines = New System.Windows.Forms.CheckBox()
        Me.lblProgressExport = New System.Windows.Forms.Label()
        Me.rbnExportOptionsGEO = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsSTEPflat = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsBatch = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptions3DPDF = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsPDF = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsSTEP = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsDWG = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsDXF = New System.Windows.Forms.RadioButton()
        Me.btnExpand = New System.Windows.Forms.Button()
        Me.grpFileLocations = New System.Windows.Forms.GroupBox()
        Me.btnFlatPatternMap = New System.Windows.Forms.Button()
        Me.lblDaysRemaining = New System.Windows.Forms.LinkLabel()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.cboFlatPatternMap = New System.Windows.Forms.ComboBox()
        Me.cmsCustomLocations = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsiAddToFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsiDeleteFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsiOpenFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtFlatPatternSubFolder = New System.Windows.Forms.TextBox()
        Me.chkFlatPatternSubFolders = New System.Windows.Forms.CheckBox()
        Me.rbnFlatPatternLocation = New System.Windows.Forms.RadioButton()
        Me.rbnFlatPatternFolder = New System.Windows.Forms.RadioButton()
        Me.cmsFlatPatternCheck = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmFlatPattern1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.cmsSheetMetal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiOpenPart = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOpenFileLocation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiOpenDrawing = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCreateDrawing = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPrintDrawing = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDeleteDrawing = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiWhereUsed = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFindInWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnExportFlatPattern = New System.Windows.Forms.Button()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.btnOpenFlatPatternFolder = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsImage1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsCB0 = New System.Windows.Forms.ToolStripComboBox()
        Me.tsmiSetFilter = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiPartsListExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSetDim = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCreateDrawings = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiQtyField = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmResetDisplayName = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAddToVault = New System.Windows.Forms.ToolStripMenuItem()
        Me.BatchEditorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiChangeLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiModal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbUpdateQty = New System.Windows.Forms.ToolStripButton()
        Me.tsmUpdateQty = New System.Windows.Forms.ToolStripTextBox()
        Me.tsLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.tsSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmJobNumber = New System.Windows.Forms.ToolStripTextBox()
        Me.tsLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tsSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsCB1 = New System.Windows.Forms.ToolStripComboBox()
        Me.tslCB1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.tslVersion = New System.Windows.Forms.ToolStripLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ofdFrontSheetFolder = New System.Windows.Forms.OpenFileDialog()
        Me.mnuColumn = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiRowsVisibility = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWithoutFlat = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiExcludedParts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiReference = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiInseparable = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPhantom = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiColumnsVisibility = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiCheckMarkColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCheckPolyColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSaveLineSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiModelStates = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOverwriteFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDefaulSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.tt1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuColumn2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiRowsVisibility2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiReference2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiInseparable2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPhantom2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPurchased2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiColumnsVisibility2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiMergeModelState2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDefaulSort2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboChangeColumnVendor = New System.Windows.Forms.ToolStripComboBox()
        Me.pnlDatagridview = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelSingleMass = New System.Windows.Forms.Label()
        Me.LabelMass = New System.Windows.Forms.Label()
        Me.btnToggle = New System.Windows.Forms.Button()
        Me.lblDescription = New System.Windows.Forms.TextBox()
        Me.TabControlExport = New System.Windows.Forms.TabControl()
        Me.TabModel = New System.Windows.Forms.TabPage()
        Me.rbnExportOptionsIGES = New System.Windows.Forms.RadioButton()
        Me.TabDrawing = New System.Windows.Forms.TabPage()
        Me.chkMergerPDF = New System.Windows.Forms.CheckBox()
        Me.rbnPrint = New System.Windows.Forms.RadioButton()
        Me.chkInclMasterDrawing = New System.Windows.Forms.CheckBox()
        Me.rbnExportDrawingDXF = New System.Windows.Forms.RadioButton()
        Me.rbnExportDrawingDWG = New System.Windows.Forms.RadioButton()
        Me.TabBatch = New System.Windows.Forms.TabPage()
        Me.rbnCreateView = New System.Windows.Forms.RadioButton()
        Me.rbnExportBOM_CSV = New System.Windows.Forms.RadioButton()
        Me.rbnExportBOM_XML = New System.Windows.Forms.RadioButton()
        Me.mnuColumn3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiInverseCutAngle = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiResetColumns = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.grpVault = New System.Windows.Forms.GroupBox()
        Me.btnSettings = New System.Windows.Forms.Button()
        Me.btnBatchTool = New System.Windows.Forms.Button()
        Me.btnReadVault = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1.SuspendLayout()
        Me.grpExportProperties.SuspendLayout()
        Me.grpFileLocations.SuspendLayout()
        Me.cmsCustomLocations.SuspendLayout()
        Me.cmsFlatPatternCheck.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsSheetMetal.SuspendLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.mnuColumn.SuspendLayout()
        Me.mnuColumn2.SuspendLayout()
        Me.pnlDatagridview.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControlExport.SuspendLayout()
        Me.TabModel.SuspendLayout()
        Me.TabDrawing.SuspendLayout()
        Me.TabBatch.SuspendLayout()
        Me.mnuColumn3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpVault.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSFileStatusExport, Me.TSProgressBar1, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 417)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(892, 23)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 53
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TSFileStatusExport
        '
        Me.TSFileStatusExport.AutoSize = False
        Me.TSFileStatusExport.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.TSFileStatusExport.Name = "TSFileStatusExport"
        Me.TSFileStatusExport.Size = New System.Drawing.Size(150, 18)
        Me.TSFileStatusExport.Text = "Status"
        Me.TSFileStatusExport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TSProgressBar1
        '
        Me.TSProgressBar1.Name = "TSProgressBar1"
        Me.TSProgressBar1.Size = New System.Drawing.Size(300, 17)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(20, 18)
        '
        'grpExportProperties
        '
        Me.grpExportProperties.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpExportProperties.Controls.Add(Me.chkEnableTangentLines)
        Me.grpExportProperties.Controls.Add(Me.chkExceptFromExport)
        Me.grpExportProperties.Controls.Add(Me.chkPolyLine)
        Me.grpExportProperties.Controls.Add(Me.chkEnableFeatureLines)
        Me.grpExportProperties.Controls.Add(Me.btnApply)
        Me.grpExportProperties.Controls.Add(Me.chkEnableBendLines)
        Me.grpExportProperties.Location = New System.Drawing.Point(12, 147)
        Me.grpExportProperties.Name = "grpExportProperties"
        Me.grpExportProperties.Size = New System.Drawing.Size(293, 128)
        Me.grpExportProperties.TabIndex = 61
        Me.grpExportProperties.TabStop = False
        Me.grpExportProperties.Text = "Export properties"
        '
        'chkEnableTangentLines
        '
        Me.chkEnableTangentLines.AutoSize = True
        Me.chkEnableTangentLines.Location = New System.Drawing.Point(12, 58)
        Me.chkEnableTangentLines.Name = "chkEnableTangentLines"
        Me.chkEnableTangentLines.Size = New System.Drawing.Size(130, 17)
        Me.chkEnableTangentLines.TabIndex = 66
        Me.chkEnableTangentLines.Text = "Enable Tangent Lines"
        Me.chkEnableTangentLines.UseVisualStyleBackColor = True
        '
        'chkExceptFromExport
        '
        Me.chkExceptFromExport.AutoSize = True
        Me.chkExceptFromExport.Location = New System.Drawing.Point(12, 98)
        Me.chkExceptFromExport.Name = "chkExceptFromExport"
        Me.chkExceptFromExport.Size = New System.Drawing.Size(167, 17)
        Me.chkExceptFromExport.TabIndex = 3
        Me.chkExceptFromExport.Text = "Exclude from Assembly Export"
        Me.chkExceptFromExport.UseVisualStyleBackColor = True
        '
        'chkPolyLine
        '
        Me.chkPolyLine.AutoSize = True
        Me.chkPolyLine.Location = New System.Drawing.Point(12, 78)
        Me.chkPolyLine.Name = "chkPolyLine"
        Me.chkPolyLine.Size = New System.Drawing.Size(152, 17)
        Me.chkPolyLine.TabIndex = 2
        Me.chkPolyLine.Text = "Merge Profiles into Polyline"
        Me.chkPolyLine.UseVisualStyleBackColor = True
        '
        'chkEnableFeatureLines
        '
        Me.chkEnableFeatureLines.AutoSize = True
        Me.chkEnableFeatureLines.Location = New System.Drawing.Point(12, 38)
        Me.chkEnableFeatureLines.Name = "chkEnableFeatureLines"
        Me.chkEnableFeatureLines.Size = New System.Drawing.Size(126, 17)
        Me.chkEnableFeatureLines.TabIndex = 1
        Me.chkEnableFeatureLines.Text = "Enable Feature Lines"
        Me.chkEnableFeatureLines.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(192, 79)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(95, 43)
        Me.btnApply.TabIndex = 65
        Me.btnApply.Text = "Apply "
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'chkEnableBendLines
        '
        Me.chkEnableBendLines.AutoSize = True
        Me.chkEnableBendLines.Location = New System.Drawing.Point(12, 18)
        Me.chkEnableBendLines.Name = "chkEnableBendLines"
        Me.chkEnableBendLines.Size = New System.Drawing.Size(115, 17)
        Me.chkEnableBendLines.TabIndex = 0
        Me.chkEnableBendLines.Text = "Enable Bend Lines"
        Me.chkEnableBendLines.UseVisualStyleBackColor = True
        '
        'lblProgressExport
        '
        Me.lblProgressExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblProgressExport.AutoSize = True
        Me.lblProgressExport.Location = New System.Drawing.Point(477, 419)
        Me.lblProgressExport.Name = "lblProgressExport"
        Me.lblProgressExport.Size = New System.Drawing.Size(78, 13)
        Me.lblProgressExport.TabIndex = 58
        Me.lblProgressExport.Text = "ProgressExport"
        Me.lblProgressExport.Visible = False
        '
        'rbnExportOptionsGEO
        '
        Me.rbnExportOptionsGEO.AutoSize = True
        Me.rbnExportOptionsGEO.Location = New System.Drawing.Point(202, 27)
        Me.rbnExportOptionsGEO.Name = "rbnExportOptionsGEO"
        Me.rbnExportOptionsGEO.Size = New System.Drawing.Size(48, 17)
        Me.rbnExportOptionsGEO.TabIndex = 57
        Me.rbnExportOptionsGEO.Text = "GEO"
        Me.rbnExportOptionsGEO.UseVisualStyleBackColor = True
        Me.rbnExportOptionsGEO.Visible = False
        '
        'rbnExportOptionsSTEPflat
        '
        Me.rbnExportOptionsSTEPflat.AutoSize = True
        Me.rbnExportOptionsSTEPflat.Location = New System.Drawing.Point(68, 27)
        Me.rbnExportOptionsSTEPflat.Name = "rbnExportOptionsSTEPflat"
        Me.rbnExportOptionsSTEPflat.Size = New System.Drawing.Size(70, 17)
        Me.rbnExportOptionsSTEPflat.TabIndex = 56
        Me.rbnExportOptionsSTEPflat.Text = "STEP flat"
        Me.rbnExportOptionsSTEPflat.UseVisualStyleBackColor = True
        Me.rbnExportOptionsSTEPflat.Visible = False
        '
        'rbnExportOptionsBatch
        '
        Me.rbnExportOptionsBatch.AutoSize = True
        Me.rbnExportOptionsBatch.Enabled = False
        Me.rbnExportOptionsBatch.Location = New System.Drawing.Point(8, 27)
        Me.rbnExportOptionsBatch.Name = "rbnExportOptionsBatch"
        Me.rbnExportOptionsBatch.Size = New System.Drawing.Size(53, 17)
        Me.rbnExportOptionsBatch.TabIndex = 54
        Me.rbnExportOptionsBatch.Text = "Batch"
        Me.rbnExportOptionsBatch.UseVisualStyleBackColor = True
        '
        'rbnExportOptions3DPDF
        '
        Me.rbnExportOptions3DPDF.AutoSize = True
        Me.rbnExportOptions3DPDF.Enabled = False
        Me.rbnExportOptions3DPDF.Location = New System.Drawing.Point(135, 27)
        Me.rbnExportOptions3DPDF.Name = "rbnExportOptions3DPDF"
        Me.rbnExportOptions3DPDF.Size = New System.Drawing.Size(46, 17)
        Me.rbnExportOptions3DPDF.TabIndex = 53
        Me.rbnExportOptions3DPDF.Text = "PDF"
        Me.rbnExportOptions3DPDF.UseVisualStyleBackColor = True
        Me.rbnExportOptions3DPDF.Visible = False
        '
        'rbnExportOptionsPDF
        '
        Me.rbnExportOptionsPDF.AutoSize = True
        Me.rbnExportOptionsPDF.Checked = True
        Me.rbnExportOptionsPDF.Location = New System.Drawing.Point(8, 6)
        Me.rbnExportOptionsPDF.Name = "rbnExportOptionsPDF"
        Me.rbnExportOptionsPDF.Size = New System.Drawing.Size(46, 17)
        Me.rbnExportOptionsPDF.TabIndex = 52
        Me.rbnExportOptionsPDF.TabStop = True
        Me.rbnExportOptionsPDF.Text = "PDF"
        Me.rbnExportOptionsPDF.UseVisualStyleBackColor = True
        '
        'rbnExportOptionsSTEP
        '
        Me.rbnExportOptionsSTEP.AutoSize = True
        Me.rbnExportOptionsSTEP.Location = New System.Drawing.Point(68, 6)
        Me.rbnExportOptionsSTEP.Name = "rbnExportOptionsSTEP"
        Me.rbnExportOptionsSTEP.Size = New System.Drawing.Size(53, 17)
        Me.rbnExportOptionsSTEP.TabIndex = 44
        Me.rbnExportOptionsSTEP.Text = "STEP"
        Me.rbnExportOptionsSTEP.UseVisualStyleBackColor = True
        '
        'rbnExportOptionsDWG
        '
        Me.rbnExportOptionsDWG.AutoSize = True
        Me.rbnExportOptionsDWG.Location = New System.Drawing.Point(8, 27)
        Me.rbnExportOptionsDWG.Name = "rbnExportOptionsDWG"
        Me.rbnExportOptionsDWG.Size = New System.Drawing.Size(52, 17)
        Me.rbnExportOptionsDWG.TabIndex = 43
        Me.rbnExportOptionsDWG.Text = "DWG"
        Me.rbnExportOptionsDWG.UseVisualStyleBackColor = True
        '
        'rbnExportOptionsDXF
        '
        Me.rbnExportOptionsDXF.AutoSize = True
        Me.rbnExportOptionsDXF.Checked = True
        Me.rbnExportOptionsDXF.Location = New System.Drawing.Point(8, 6)
        Me.rbnExportOptionsDXF.Name = "rbnExportOptionsDXF"
        Me.rbnExportOptionsDXF.Size = New System.Drawing.Size(46, 17)
        Me.rbnExportOptionsDXF.TabIndex = 42
        Me.rbnExportOptionsDXF.TabStop = True
        Me.rbnExportOptionsDXF.Text = "DXF"
        Me.rbnExportOptionsDXF.UseVisualStyleBackColor = True
        '
        'btnExpand
        '
        Me.btnExpand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExpand.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExpand.Location = New System.Drawing.Point(950, 162)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(31, 76)
        Me.btnExpand.TabIndex = 71
        Me.btnExpand.Text = ">>"
        Me.btnExpand.UseVisualStyleBackColor = True
        Me.btnExpand.Visible = False
        '
        'grpFileLocations
        '
        Me.grpFileLocations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFileLocations.Controls.Add(Me.btnFlatPatternMap)
        Me.grpFileLocations.Controls.Add(Me.lblDaysRemaining)
        Me.grpFileLocations.Controls.Add(Me.btnHelp)
        Me.grpFileLocations.Controls.Add(Me.cboFlatPatternMap)
        Me.grpFileLocations.Controls.Add(Me.txtFlatPatternSubFolder)
        Me.grpFileLocations.Controls.Add(Me.chkFlatPatternSubFolders)
        Me.grpFileLocations.Controls.Add(Me.rbnFlatPatternLocation)
        Me.grpFileLocations.Controls.Add(Me.rbnFlatPatternFolder)
        Me.grpFileLocations.Location = New System.Drawing.Point(12, 281)
        Me.grpFileLocations.Name = "grpFileLocations"
        Me.grpFileLocations.Size = New System.Drawing.Size(356, 124)
        Me.grpFileLocations.TabIndex = 56
        Me.grpFileLocations.TabStop = False
        Me.grpFileLocations.Text = "File locations"
        '
        'btnFlatPatternMap
        '
        Me.btnFlatPatternMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFlatPatternMap.Enabled = False
        Me.btnFlatPatternMap.Location = New System.Drawing.Point(326, 12)
        Me.btnFlatPatternMap.Name = "btnFlatPatternMap"
        Me.btnFlatPatternMap.Size = New System.Drawing.Size(24, 24)
        Me.btnFlatPatternMap.TabIndex = 98
        Me.btnFlatPatternMap.UseVisualStyleBackColor = True
        '
        'lblDaysRemaining
        '
        Me.lblDaysRemaining.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDaysRemaining.LinkColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(98, Byte), Integer))
        Me.lblDaysRemaining.Location = New System.Drawing.Point(189, 104)
        Me.lblDaysRemaining.Name = "lblDaysRemaining"
        Me.lblDaysRemaining.Size = New System.Drawing.Size(161, 13)
        Me.lblDaysRemaining.TabIndex = 97
        Me.lblDaysRemaining.TabStop = True
        Me.lblDaysRemaining.Text = "Powered by Eldevo"
        Me.lblDaysRemaining.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(6, 94)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(24, 24)
        Me.btnHelp.TabIndex = 70
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'cboFlatPatternMap
        '
        Me.cboFlatPatternMap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFlatPatternMap.ContextMenuStrip = Me.cmsCustomLocations
        Me.cboFlatPatternMap.Enabled = False
        Me.cboFlatPatternMap.FormattingEnabled = True
        Me.cboFlatPatternMap.Location = New System.Drawing.Point(103, 16)
        Me.cboFlatPatternMap.Name = "cboFlatPatternMap"
        Me.cboFlatPatternMap.Size = New System.Drawing.Size(218, 21)
        Me.cboFlatPatternMap.TabIndex = 69
        '
        'cmsCustomLocations
        '
        Me.cmsCustomLocations.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsCustomLocations.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsiAddToFile, Me.cmsiDeleteFromFile, Me.ToolStripSeparator6, Me.cmsiOpenFile})
        Me.cmsCustomLocations.Name = "cmsCustomLocations"
        Me.cmsCustomLocations.Size = New System.Drawing.Size(197, 76)
        '
        'cmsiAddToFile
        '
        Me.cmsiAddToFile.Enabled = False
        Me.cmsiAddToFile.Name = "cmsiAddToFile"
        Me.cmsiAddToFile.Size = New System.Drawing.Size(196, 22)
        Me.cmsiAddToFile.Text = "Save to Favorites"
        '
        'cmsiDeleteFromFile
        '
        Me.cmsiDeleteFromFile.Enabled = False
        Me.cmsiDeleteFromFile.Name = "cmsiDeleteFromFile"
        Me.cmsiDeleteFromFile.Size = New System.Drawing.Size(196, 22)
        Me.cmsiDeleteFromFile.Text = "Remove from Favorites"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(193, 6)
        '
        'cmsiOpenFile
        '
        Me.cmsiOpenFile.Enabled = False
        Me.cmsiOpenFile.Name = "cmsiOpenFile"
        Me.cmsiOpenFile.Size = New System.Drawing.Size(196, 22)
        Me.cmsiOpenFile.Text = "Open Favorites List"
        '
        'txtFlatPatternSubFolder
        '
        Me.txtFlatPatternSubFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFlatPatternSubFolder.Enabled = False
        Me.txtFlatPatternSubFolder.Location = New System.Drawing.Point(103, 65)
        Me.txtFlatPatternSubFolder.Name = "txtFlatPatternSubFolder"
        Me.txtFlatPatternSubFolder.Size = New System.Drawing.Size(218, 20)
        Me.txtFlatPatternSubFolder.TabIndex = 9
        '
        'chkFlatPatternSubFolders
        '
        Me.chkFlatPatternSubFolders.AutoSize = True
        Me.chkFlatPatternSubFolders.Location = New System.Drawing.Point(28, 68)
        Me.chkFlatPatternSubFolders.Name = "chkFlatPatternSubFolders"
        Me.chkFlatPatternSubFolders.Size = New System.Drawing.Size(74, 17)
        Me.chkFlatPatternSubFolders.TabIndex = 8
        Me.chkFlatPatternSubFolders.Text = "Sub folder"
        Me.chkFlatPatternSubFolders.UseVisualStyleBackColor = True
        '
        'rbnFlatPatternLocation
        '
        Me.rbnFlatPatternLocation.AutoSize = True
        Me.rbnFlatPatternLocation.Checked = True
        Me.rbnFlatPatternLocation.Location = New System.Drawing.Point(6, 42)
        Me.rbnFlatPatternLocation.Name = "rbnFlatPatternLocation"
        Me.rbnFlatPatternLocation.Size = New System.Drawing.Size(84, 17)
        Me.rbnFlatPatternLocation.TabIndex = 7
        Me.rbnFlatPatternLocation.TabStop = True
        Me.rbnFlatPatternLocation.Text = "Part location"
        Me.rbnFlatPatternLocation.UseVisualStyleBackColor = True
        '
        'rbnFlatPatternFolder
        '
        Me.rbnFlatPatternFolder.AutoSize = True
        Me.rbnFlatPatternFolder.Location = New System.Drawing.Point(6, 19)
        Me.rbnFlatPatternFolder.Name = "rbnFlatPatternFolder"
        Me.rbnFlatPatternFolder.Size = New System.Drawing.Size(54, 17)
        Me.rbnFlatPatternFolder.TabIndex = 6
        Me.rbnFlatPatternFolder.Text = "Folder"
        Me.rbnFlatPatternFolder.UseVisualStyleBackColor = True
        '
        'cmsFlatPatternCheck
        '
        Me.cmsFlatPatternCheck.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsFlatPatternCheck.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFlatPattern1})
        Me.cmsFlatPatternCheck.Name = "cmsFlatPatternCheck"
        Me.cmsFlatPatternCheck.Size = New System.Drawing.Size(201, 26)
        '
        'tsmFlatPattern1
        '
        Me.tsmFlatPattern1.Name = "tsmFlatPattern1"
        Me.tsmFlatPattern1.Size = New System.Drawing.Size(200, 22)
        Me.tsmFlatPattern1.Text = "No flat pattern available"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.ShowRowErrors = False
        Me.DataGridView1.Size = New System.Drawing.Size(880, 243)
        Me.DataGridView1.TabIndex = 55
        '
        'cmsSheetMetal
        '
        Me.cmsSheetMetal.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsSheetMetal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOpenPart, Me.tsmiOpenFileLocation, Me.ToolStripSeparator8, Me.tsmiOpenDrawing, Me.tsmiCreateDrawing, Me.tsmiPrintDrawing, Me.tsmiDeleteDrawing, Me.ToolStripSeparator11, Me.tsmiWhereUsed, Me.tsmiFindInWindow})
        Me.cmsSheetMetal.Name = "cmsSheetMetal"
        Me.cmsSheetMetal.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.cmsSheetMetal.Size = New System.Drawing.Size(185, 192)
        '
        'tsmiOpenPart
        '
        Me.tsmiOpenPart.Name = "tsmiOpenPart"
        Me.tsmiOpenPart.Size = New System.Drawing.Size(184, 22)
        Me.tsmiOpenPart.Text = "Open Part"
        '
        'tsmiOpenFileLocation
        '
        Me.tsmiOpenFileLocation.Name = "tsmiOpenFileLocation"
        Me.tsmiOpenFileLocation.Size = New System.Drawing.Size(184, 22)
        Me.tsmiOpenFileLocation.Text = "Open File Location"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(181, 6)
        '
        'tsmiOpenDrawing
        '
        Me.tsmiOpenDrawing.Enabled = False
        Me.tsmiOpenDrawing.Name = "tsmiOpenDrawing"
        Me.tsmiOpenDrawing.Size = New System.Drawing.Size(184, 22)
        Me.tsmiOpenDrawing.Text = "Open Drawing"
        '
        'tsmiCreateDrawing
        '
        Me.tsmiCreateDrawing.Enabled = False
        Me.tsmiCreateDrawing.Name = "tsmiCreateDrawing"
        Me.tsmiCreateDrawing.Size = New System.Drawing.Size(184, 22)
        Me.tsmiCreateDrawing.Text = "Create Drawing"
        '
        'tsmiPrintDrawing
        '
        Me.tsmiPrintDrawing.Enabled = False
        Me.tsmiPrintDrawing.Name = "tsmiPrintDrawing"
        Me.tsmiPrintDrawing.Size = New System.Drawing.Size(184, 22)
        Me.tsmiPrintDrawing.Text = "Print Drawing"
        '
        'tsmiDeleteDrawing
        '
        Me.tsmiDeleteDrawing.Enabled = False
        Me.tsmiDeleteDrawing.Name = "tsmiDeleteDrawing"
        Me.tsmiDeleteDrawing.Size = New System.Drawing.Size(184, 22)
        Me.tsmiDeleteDrawing.Text = "Delete Drawing"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(181, 6)
        '
        'tsmiWhereUsed
        '
        Me.tsmiWhereUsed.Enabled = False
        Me.tsmiWhereUsed.Name = "tsmiWhereUsed"
        Me.tsmiWhereUsed.Size = New System.Drawing.Size(184, 22)
        Me.tsmiWhereUsed.Text = "Where Used..."
        '
        'tsmiFindInWindow
        '
        Me.tsmiFindInWindow.CheckOnClick = True
        Me.tsmiFindInWindow.Name = "tsmiFindInWindow"
        Me.tsmiFindInWindow.Size = New System.Drawing.Size(184, 22)
        Me.tsmiFindInWindow.Text = "Highlight in Window"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(802, 365)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 40)
        Me.btnCancel.TabIndex = 64
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnExportFlatPattern
        '
        Me.btnExportFlatPattern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExportFlatPattern.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExportFlatPattern.Location = New System.Drawing.Point(708, 365)
        Me.btnExportFlatPattern.Name = "btnExportFlatPattern"
        Me.btnExportFlatPattern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnExportFlatPattern.Size = New System.Drawing.Size(88, 40)
        Me.btnExportFlatPattern.TabIndex = 63
        Me.btnExportFlatPattern.Text = "Export"
        Me.btnExportFlatPattern.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExportFlatPattern.UseVisualStyleBackColor = True
        '
        'picPreview
        '
        Me.picPreview.Dock = System.Windows.Forms.DockStyle.Top
        Me.picPreview.Location = New System.Drawing.Point(0, 0)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(175, 100)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPreview.TabIndex = 52
        Me.picPreview.TabStop = False
        '
        'btnOpenFlatPatternFolder
        '
        Me.btnOpenFlatPatternFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenFlatPatternFolder.Enabled = False
        Me.btnOpenFlatPatternFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOpenFlatPatternFolder.Location = New System.Drawing.Point(614, 365)
        Me.btnOpenFlatPatternFolder.Name = "btnOpenFlatPatternFolder"
        Me.btnOpenFlatPatternFolder.Size = New System.Drawing.Size(88, 40)
        Me.btnOpenFlatPatternFolder.TabIndex = 2
        Me.btnOpenFlatPatternFolder.Text = "Open..."
        Me.btnOpenFlatPatternFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOpenFlatPatternFolder.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator12, Me.tsImage1, Me.tsCB0, Me.tsmiSetFilter, Me.ToolStripSeparator10, Me.TSDropDownButton1, Me.ToolStripSeparator3, Me.TSDropDownButton2, Me.tsbUpdateQty, Me.tsmUpdateQty, Me.tsLabel3, Me.tsSeparator3, Me.tsmJobNumber, Me.tsLabel2, Me.tsSeparator2, Me.tsCB1, Me.tslCB1, Me.tsSeparator20, Me.tslVersion})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(892, 25)
        Me.ToolStrip1.TabIndex = 69
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'tsImage1
        '
        Me.tsImage1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsImage1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsImage1.Name = "tsImage1"
        Me.tsImage1.Size = New System.Drawing.Size(0, 22)
        Me.tsImage1.Text = "ToolStripButton1"
        '
        'tsCB0
        '
        Me.tsCB0.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsCB0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tsCB0.MaxDropDownItems = 10
        Me.tsCB0.Name = "tsCB0"
        Me.tsCB0.Size = New System.Drawing.Size(150, 25)
        '
        'tsmiSetFilter
        '
        Me.tsmiSetFilter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsmiSetFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsmiSetFilter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiSetFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiSetFilter.Name = "tsmiSetFilter"
        Me.tsmiSetFilter.Size = New System.Drawing.Size(23, 22)
        Me.tsmiSetFilter.ToolTipText = "Configure work centers"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'TSDropDownButton1
        '
        Me.TSDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPartsListExcel, Me.tsmSeparator4, Me.tsmSetDim, Me.tsmiCreateDrawings, Me.tsmiQtyField, Me.tsmSeparator3, Me.tsmResetDisplayName, Me.tsmSeparator2, Me.tsmAddToVault, Me.BatchEditorToolStripMenuItem})
        Me.TSDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSDropDownButton1.Name = "TSDropDownButton1"
        Me.TSDropDownButton1.Size = New System.Drawing.Size(48, 22)
        Me.TSDropDownButton1.Text = "Tools"
        '
        'tsmiPartsListExcel
        '
        Me.tsmiPartsListExcel.Name = "tsmiPartsListExcel"
        Me.tsmiPartsListExcel.Size = New System.Drawing.Size(225, 22)
        Me.tsmiPartsListExcel.Text = "Parts Lists Excel"
        '
        'tsmSeparator4
        '
        Me.tsmSeparator4.Name = "tsmSeparator4"
        Me.tsmSeparator4.Size = New System.Drawing.Size(222, 6)
        '
        'tsmSetDim
        '
        Me.tsmSetDim.Name = "tsmSetDim"
        Me.tsmSetDim.Size = New System.Drawing.Size(225, 22)
        Me.tsmSetDim.Text = "Create Flat Pattern Extents"
        '
        'tsmiCreateDrawings
        '
        Me.tsmiCreateDrawings.Name = "tsmiCreateDrawings"
        Me.tsmiCreateDrawings.Size = New System.Drawing.Size(225, 22)
        Me.tsmiCreateDrawings.Text = "Create Sheet Metal Drawings"
        '
        'tsmiQtyField
        '
        Me.tsmiQtyField.Name = "tsmiQtyField"
        Me.tsmiQtyField.Size = New System.Drawing.Size(225, 22)
        Me.tsmiQtyField.Text = "Write Qty to iProperty Field"
        '
        'tsmSeparator3
        '
        Me.tsmSeparator3.Name = "tsmSeparator3"
        Me.tsmSeparator3.Size = New System.Drawing.Size(222, 6)
        '
        'tsmResetDisplayName
        '
        Me.tsmResetDisplayName.Name = "tsmResetDisplayName"
        Me.tsmResetDisplayName.Size = New System.Drawing.Size(225, 22)
        Me.tsmResetDisplayName.Text = "Synchronize Part Numbers"
        '
        'tsmSeparator2
        '
        Me.tsmSeparator2.Name = "tsmSeparator2"
        Me.tsmSeparator2.Size = New System.Drawing.Size(222, 6)
        Me.tsmSeparator2.Visible = False
        '
        'tsmAddToVault
        '
        Me.tsmAddToVault.Name = "tsmAddToVault"
        Me.tsmAddToVault.Size = New System.Drawing.Size(225, 22)
        Me.tsmAddToVault.Text = "Add Drawings to Vault"
        Me.tsmAddToVault.Visible = False
        '
        'BatchEditorToolStripMenuItem
        '
        Me.BatchEditorToolStripMenuItem.Name = "BatchEditorToolStripMenuItem"
        Me.BatchEditorToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.BatchEditorToolStripMenuItem.Text = "Batch Editor"
        Me.BatchEditorToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'TSDropDownButton2
        '
        Me.TSDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiHelp, Me.ToolStripSeparator5, Me.tsmiChangeLanguage, Me.tsmiModal, Me.tsmiSettings, Me.ToolStripSeparator7, Me.tsmiAbout})
        Me.TSDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSDropDownButton2.Name = "TSDropDownButton2"
        Me.TSDropDownButton2.Size = New System.Drawing.Size(45, 22)
        Me.TSDropDownButton2.Text = "Help"
        '
        'tsmiHelp
        '
        Me.tsmiHelp.Name = "tsmiHelp"
        Me.tsmiHelp.Size = New System.Drawing.Size(186, 22)
        Me.tsmiHelp.Text = "EldeVo Online Help"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(183, 6)
        '
        'tsmiChangeLanguage
        '
        Me.tsmiChangeLanguage.Name = "tsmiChangeLanguage"
        Me.tsmiChangeLanguage.Size = New System.Drawing.Size(186, 22)
        Me.tsmiChangeLanguage.Text = "Change Language"
        '
        'tsmiModal
        '
        Me.tsmiModal.Checked = True
        Me.tsmiModal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiModal.Name = "tsmiModal"
        Me.tsmiModal.Size = New System.Drawing.Size(186, 22)
        Me.tsmiModal.Text = "Start Dialog Modal"
        '
        'tsmiSettings
        '
        Me.tsmiSettings.ImageTransparentColor = System.Drawing.Color.White
        Me.tsmiSettings.Name = "tsmiSettings"
        Me.tsmiSettings.Size = New System.Drawing.Size(186, 22)
        Me.tsmiSettings.Text = "Settings"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(183, 6)
        '
        'tsmiAbout
        '
        Me.tsmiAbout.Name = "tsmiAbout"
        Me.tsmiAbout.Size = New System.Drawing.Size(186, 22)
        Me.tsmiAbout.Text = "License Publish Tool"
        '
        'tsbUpdateQty
        '
        Me.tsbUpdateQty.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbUpdateQty.CheckOnClick = True
        Me.tsbUpdateQty.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbUpdateQty.Enabled = False
        Me.tsbUpdateQty.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUpdateQty.Name = "tsbUpdateQty"
        Me.tsbUpdateQty.Size = New System.Drawing.Size(49, 22)
        Me.tsbUpdateQty.Text = "Update"
        '
        'tsmUpdateQty
        '
        Me.tsmUpdateQty.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsmUpdateQty.Name = "tsmUpdateQty"
        Me.tsmUpdateQty.Size = New System.Drawing.Size(20, 25)
        Me.tsmUpdateQty.Text = "1"
        Me.tsmUpdateQty.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tsLabel3
        '
        Me.tsLabel3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsLabel3.Name = "tsLabel3"
        Me.tsLabel3.Size = New System.Drawing.Size(29, 22)
        Me.tsLabel3.Text = "Qty:"
        '
        'tsSeparator3
        '
        Me.tsSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsSeparator3.Name = "tsSeparator3"
        Me.tsSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsmJobNumber
        '
        Me.tsmJobNumber.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsmJobNumber.Name = "tsmJobNumber"
        Me.tsmJobNumber.Size = New System.Drawing.Size(114, 25)
        '
        'tsLabel2
        '
        Me.tsLabel2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsLabel2.Name = "tsLabel2"
        Me.tsLabel2.Size = New System.Drawing.Size(75, 22)
        Me.tsLabel2.Text = "Job Number:"
        '
        'tsSeparator2
        '
        Me.tsSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsSeparator2.Name = "tsSeparator2"
        Me.tsSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsCB1
        '
        Me.tsCB1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsCB1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tsCB1.Enabled = False
        Me.tsCB1.Name = "tsCB1"
        Me.tsCB1.Size = New System.Drawing.Size(75, 25)
        '
        'tslCB1
        '
        Me.tslCB1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tslCB1.Name = "tslCB1"
        Me.tslCB1.Size = New System.Drawing.Size(46, 22)
        Me.tslCB1.Text = "Config:"
        '
        'tsSeparator20
        '
        Me.tsSeparator20.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsSeparator20.Name = "tsSeparator20"
        Me.tsSeparator20.Size = New System.Drawing.Size(6, 25)
        '
        'tslVersion
        '
        Me.tslVersion.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tslVersion.Name = "tslVersion"
        Me.tslVersion.Size = New System.Drawing.Size(88, 22)
        Me.tslVersion.Text = "ToolStripLabel1"
        Me.tslVersion.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 2000
        '
        'ofdFrontSheetFolder
        '
        Me.ofdFrontSheetFolder.ShowReadOnly = True
        Me.ofdFrontSheetFolder.Title = "Open Front Sheet"
        '
        'mnuColumn
        '
        Me.mnuColumn.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuColumn.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiRowsVisibility, Me.tsmiColumnsVisibility, Me.ToolStripSeparator2, Me.tsmiCheckMarkColumn, Me.tsmiCheckPolyColumn, Me.tsmiSaveLineSettings, Me.ToolStripSeparator4, Me.tsmiModelStates, Me.tsmiOverwriteFiles, Me.tsmiDefaulSort})
        Me.mnuColumn.Name = "mnuCell"
        Me.mnuColumn.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuColumn.ShowCheckMargin = True
        Me.mnuColumn.ShowImageMargin = False
        Me.mnuColumn.Size = New System.Drawing.Size(231, 192)
        '
        'tsmiRowsVisibility
        '
        Me.tsmiRowsVisibility.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiWithoutFlat, Me.tsmiExcludedParts, Me.ToolStripSeparator1, Me.tsmiReference, Me.tsmiInseparable, Me.tsmiPhantom})
        Me.tsmiRowsVisibility.Name = "tsmiRowsVisibility"
        Me.tsmiRowsVisibility.Size = New System.Drawing.Size(230, 22)
        Me.tsmiRowsVisibility.Text = "Rows Visibility"
        '
        'tsmiWithoutFlat
        '
        Me.tsmiWithoutFlat.Checked = True
        Me.tsmiWithoutFlat.CheckOnClick = True
        Me.tsmiWithoutFlat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiWithoutFlat.Name = "tsmiWithoutFlat"
        Me.tsmiWithoutFlat.Size = New System.Drawing.Size(209, 22)
        Me.tsmiWithoutFlat.Text = "Parts Without Flat Pattern"
        '
        'tsmiExcludedParts
        '
        Me.tsmiExcludedParts.CheckOnClick = True
        Me.tsmiExcludedParts.Name = "tsmiExcludedParts"
        Me.tsmiExcludedParts.Size = New System.Drawing.Size(209, 22)
        Me.tsmiExcludedParts.Text = "Excluded Parts"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(206, 6)
        '
        'tsmiReference
        '
        Me.tsmiReference.CheckOnClick = True
        Me.tsmiReference.Name = "tsmiReference"
        Me.tsmiReference.Size = New System.Drawing.Size(209, 22)
        Me.tsmiReference.Text = "Reference Parts"
        '
        'tsmiInseparable
        '
        Me.tsmiInseparable.Checked = True
        Me.tsmiInseparable.CheckOnClick = True
        Me.tsmiInseparable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiInseparable.Enabled = False
        Me.tsmiInseparable.Name = "tsmiInseparable"
        Me.tsmiInseparable.Size = New System.Drawing.Size(209, 22)
        Me.tsmiInseparable.Text = "Inseparable Parts"
        '
        'tsmiPhantom
        '
        Me.tsmiPhantom.CheckOnClick = True
        Me.tsmiPhantom.Name = "tsmiPhantom"
        Me.tsmiPhantom.Size = New System.Drawing.Size(209, 22)
        Me.tsmiPhantom.Text = "Phantom Parts"
        '
        'tsmiColumnsVisibility
        '
        Me.tsmiColumnsVisibility.Name = "tsmiColumnsVisibility"
        Me.tsmiColumnsVisibility.Size = New System.Drawing.Size(230, 22)
        Me.tsmiColumnsVisibility.Text = "Columns Visibility"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(227, 6)
        '
        'tsmiCheckMarkColumn
        '
        Me.tsmiCheckMarkColumn.CheckOnClick = True
        Me.tsmiCheckMarkColumn.Name = "tsmiCheckMarkColumn"
        Me.tsmiCheckMarkColumn.Size = New System.Drawing.Size(230, 22)
        Me.tsmiCheckMarkColumn.Text = "Check Marks by default"
        '
        'tsmiCheckPolyColumn
        '
        Me.tsmiCheckPolyColumn.CheckOnClick = True
        Me.tsmiCheckPolyColumn.Enabled = False
        Me.tsmiCheckPolyColumn.Name = "tsmiCheckPolyColumn"
        Me.tsmiCheckPolyColumn.Size = New System.Drawing.Size(230, 22)
        Me.tsmiCheckPolyColumn.Text = "Check Poly Lines by default"
        '
        'tsmiSaveLineSettings
        '
        Me.tsmiSaveLineSettings.Name = "tsmiSaveLineSettings"
        Me.tsmiSaveLineSettings.Size = New System.Drawing.Size(230, 22)
        Me.tsmiSaveLineSettings.Text = "Save Line Settings"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(227, 6)
        '
        'tsmiModelStates
        '
        Me.tsmiModelStates.CheckOnClick = True
        Me.tsmiModelStates.Name = "tsmiModelStates"
        Me.tsmiModelStates.Size = New System.Drawing.Size(230, 22)
        Me.tsmiModelStates.Text = "Merge Model States"
        Me.tsmiModelStates.Visible = False
        '
        'tsmiOverwriteFiles
        '
        Me.tsmiOverwriteFiles.Checked = True
        Me.tsmiOverwriteFiles.CheckOnClick = True
        Me.tsmiOverwriteFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiOverwriteFiles.Name = "tsmiOverwriteFiles"
        Me.tsmiOverwriteFiles.Size = New System.Drawing.Size(230, 22)
        Me.tsmiOverwriteFiles.Text = "Only Overwrite Changed Files"
        '
        'tsmiDefaulSort
        '
        Me.tsmiDefaulSort.Name = "tsmiDefaulSort"
        Me.tsmiDefaulSort.Size = New System.Drawing.Size(230, 22)
        Me.tsmiDefaulSort.Text = "Default sort column"
        '
        'tt1
        '
        Me.tt1.AutoPopDelay = 500000
        Me.tt1.InitialDelay = 500
        Me.tt1.IsBalloon = True
        Me.tt1.ReshowDelay = 100
        Me.tt1.ShowAlways = True
        '
        'mnuColumn2
        '
        Me.mnuColumn2.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuColumn2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiRowsVisibility2, Me.tsmiColumnsVisibility2, Me.ToolStripSeparator9, Me.tsmiMergeModelState2, Me.tsmiDefaulSort2, Me.cboChangeColumnVendor})
        Me.mnuColumn2.Name = "mnuCell"
        Me.mnuColumn2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuColumn2.ShowCheckMargin = True
        Me.mnuColumn2.ShowImageMargin = False
        Me.mnuColumn2.Size = New System.Drawing.Size(182, 125)
        '
        'tsmiRowsVisibility2
        '
        Me.tsmiRowsVisibility2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiReference2, Me.tsmiInseparable2, Me.tsmiPhantom2, Me.tsmiPurchased2})
        Me.tsmiRowsVisibility2.Name = "tsmiRowsVisibility2"
        Me.tsmiRowsVisibility2.Size = New System.Drawing.Size(181, 22)
        Me.tsmiRowsVisibility2.Text = "Rows Visibility"
        '
        'tsmiReference2
        '
        Me.tsmiReference2.CheckOnClick = True
        Me.tsmiReference2.Name = "tsmiReference2"
        Me.tsmiReference2.Size = New System.Drawing.Size(177, 22)
        Me.tsmiReference2.Text = "Reference Parts"
        '
        'tsmiInseparable2
        '
        Me.tsmiInseparable2.CheckOnClick = True
        Me.tsmiInseparable2.Enabled = False
        Me.tsmiInseparable2.Name = "tsmiInseparable2"
        Me.tsmiInseparable2.Size = New System.Drawing.Size(177, 22)
        Me.tsmiInseparable2.Text = "Inseparable Parts"
        '
        'tsmiPhantom2
        '
        Me.tsmiPhantom2.CheckOnClick = True
        Me.tsmiPhantom2.Name = "tsmiPhantom2"
        Me.tsmiPhantom2.Size = New System.Drawing.Size(177, 22)
        Me.tsmiPhantom2.Text = "Phantom Parts"
        '
        'tsmiPurchased2
        '
        Me.tsmiPurchased2.CheckOnClick = True
        Me.tsmiPurchased2.Name = "tsmiPurchased2"
        Me.tsmiPurchased2.Size = New System.Drawing.Size(177, 22)
        Me.tsmiPurchased2.Text = "Purchased Children"
        '
        'tsmiColumnsVisibility2
        '
        Me.tsmiColumnsVisibility2.Name = "tsmiColumnsVisibility2"
        Me.tsmiColumnsVisibility2.Size = New System.Drawing.Size(181, 22)
        Me.tsmiColumnsVisibility2.Text = "Columns Visibility"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(178, 6)
        '
        'tsmiMergeModelState2
        '
        Me.tsmiMergeModelState2.CheckOnClick = True
        Me.tsmiMergeModelState2.Name = "tsmiMergeModelState2"
        Me.tsmiMergeModelState2.Size = New System.Drawing.Size(181, 22)
        Me.tsmiMergeModelState2.Text = "Merge Model State"
        Me.tsmiMergeModelState2.Visible = False
        '
        'tsmiDefaulSort2
        '
        Me.tsmiDefaulSort2.Name = "tsmiDefaulSort2"
        Me.tsmiDefaulSort2.Size = New System.Drawing.Size(181, 22)
        Me.tsmiDefaulSort2.Text = "Default sort column"
        '
        'cboChangeColumnVendor
        '
        Me.cboChangeColumnVendor.Items.AddRange(New Object() {"Description", "Category", "Vendor"})
        Me.cboChangeColumnVendor.Name = "cboChangeColumnVendor"
        Me.cboChangeColumnVendor.Size = New System.Drawing.Size(121, 23)
        Me.cboChangeColumnVendor.Visible = False
        '
        'pnlDatagridview
        '
        Me.pnlDatagridview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDatagridview.Controls.Add(Me.DataGridView1)
        Me.pnlDatagridview.Location = New System.Drawing.Point(12, 30)
        Me.pnlDatagridview.Name = "pnlDatagridview"
        Me.pnlDatagridview.Size = New System.Drawing.Size(880, 243)
        Me.pnlDatagridview.TabIndex = 75
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.LabelSingleMass)
        Me.Panel1.Controls.Add(Me.LabelMass)
        Me.Panel1.Controls.Add(Me.btnToggle)
        Me.Panel1.Controls.Add(Me.lblDescription)
        Me.Panel1.Controls.Add(Me.picPreview)
        Me.Panel1.Location = New System.Drawing.Point(374, 288)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(177, 117)
        Me.Panel1.TabIndex = 71
        '
        'LabelSingleMass
        '
        Me.LabelSingleMass.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSingleMass.BackColor = System.Drawing.Color.Transparent
        Me.LabelSingleMass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSingleMass.Location = New System.Drawing.Point(33, 16)
        Me.LabelSingleMass.Name = "LabelSingleMass"
        Me.LabelSingleMass.Size = New System.Drawing.Size(142, 13)
        Me.LabelSingleMass.TabIndex = 101
        Me.LabelSingleMass.Text = "SingleMass"
        Me.LabelSingleMass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelMass
        '
        Me.LabelMass.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelMass.BackColor = System.Drawing.Color.Transparent
        Me.LabelMass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMass.Location = New System.Drawing.Point(33, 0)
        Me.LabelMass.Name = "LabelMass"
        Me.LabelMass.Size = New System.Drawing.Size(142, 13)
        Me.LabelMass.TabIndex = 100
        Me.LabelMass.Text = "TotalMass"
        Me.LabelMass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.BackColor = System.Drawing.SystemColors.Window
        Me.btnToggle.FlatAppearance.BorderSize = 0
        Me.btnToggle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnToggle.Location = New System.Drawing.Point(154, 79)
        Me.btnToggle.Name = "btnToggle"
        Me.btnToggle.Size = New System.Drawing.Size(20, 20)
        Me.btnToggle.TabIndex = 55
        Me.btnToggle.UseVisualStyleBackColor = False
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Window
        Me.lblDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblDescription.Location = New System.Drawing.Point(0, 102)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.ReadOnly = True
        Me.lblDescription.Size = New System.Drawing.Size(175, 13)
        Me.lblDescription.TabIndex = 53
        '
        'TabControlExport
        '
        Me.TabControlExport.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControlExport.Controls.Add(Me.TabModel)
        Me.TabControlExport.Controls.Add(Me.TabDrawing)
        Me.TabControlExport.Controls.Add(Me.TabBatch)
        Me.TabControlExport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlExport.Location = New System.Drawing.Point(0, 0)
        Me.TabControlExport.Multiline = True
        Me.TabControlExport.Name = "TabControlExport"
        Me.TabControlExport.SelectedIndex = 0
        Me.TabControlExport.Size = New System.Drawing.Size(276, 78)
        Me.TabControlExport.TabIndex = 76
        '
        'TabModel
        '
        Me.TabModel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabModel.Controls.Add(Me.rbnExportOptionsIGES)
        Me.TabModel.Controls.Add(Me.rbnExportOptionsGEO)
        Me.TabModel.Controls.Add(Me.rbnExportOptionsSTEP)
        Me.TabModel.Controls.Add(Me.rbnExportOptionsDXF)
        Me.TabModel.Controls.Add(Me.rbnExportOptionsSTEPflat)
        Me.TabModel.Controls.Add(Me.rbnExportOptions3DPDF)
        Me.TabModel.Controls.Add(Me.rbnExportOptionsDWG)
        Me.TabModel.Location = New System.Drawing.Point(4, 25)
        Me.TabModel.Name = "TabModel"
        Me.TabModel.Padding = New System.Windows.Forms.Padding(3)
        Me.TabModel.Size = New System.Drawing.Size(268, 49)
        Me.TabModel.TabIndex = 0
        Me.TabModel.Text = "Models"
        Me.TabModel.UseVisualStyleBackColor = True
        '
        'rbnExportOptionsIGES
        '
        Me.rbnExportOptionsIGES.AutoSize = True
        Me.rbnExportOptionsIGES.Location = New System.Drawing.Point(135, 6)
        Me.rbnExportOptionsIGES.Name = "rbnExportOptionsIGES"
        Me.rbnExportOptionsIGES.Size = New System.Drawing.Size(50, 17)
        Me.rbnExportOptionsIGES.TabIndex = 58
        Me.rbnExportOptionsIGES.Text = "IGES"
        Me.rbnExportOptionsIGES.UseVisualStyleBackColor = True
        Me.rbnExportOptionsIGES.Visible = False
        '
        'TabDrawing
        '
        Me.TabDrawing.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabDrawing.Controls.Add(Me.chkMergerPDF)
        Me.TabDrawing.Controls.Add(Me.rbnPrint)
        Me.TabDrawing.Controls.Add(Me.chkInclMasterDrawing)
        Me.TabDrawing.Controls.Add(Me.rbnExportDrawingDXF)
        Me.TabDrawing.Controls.Add(Me.rbnExportDrawingDWG)
        Me.TabDrawing.Controls.Add(Me.rbnExportOptionsPDF)
        Me.TabDrawing.Location = New System.Drawing.Point(4, 25)
        Me.TabDrawing.Name = "TabDrawing"
        Me.TabDrawing.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDrawing.Size = New System.Drawing.Size(268, 49)
        Me.TabDrawing.TabIndex = 1
        Me.TabDrawing.Text = "Drawings"
        Me.TabDrawing.UseVisualStyleBackColor = True
        '
        'chkMergerPDF
        '
        Me.chkMergerPDF.AutoSize = True
        Me.chkMergerPDF.Location = New System.Drawing.Point(8, 27)
        Me.chkMergerPDF.Name = "chkMergerPDF"
        Me.chkMergerPDF.Size = New System.Drawing.Size(56, 17)
        Me.chkMergerPDF.TabIndex = 57
        Me.chkMergerPDF.Text = "Merge"
        Me.chkMergerPDF.UseVisualStyleBackColor = True
        '
        'rbnPrint
        '
        Me.rbnPrint.AutoSize = True
        Me.rbnPrint.Location = New System.Drawing.Point(202, 6)
        Me.rbnPrint.Name = "rbnPrint"
        Me.rbnPrint.Size = New System.Drawing.Size(46, 17)
        Me.rbnPrint.TabIndex = 56
        Me.rbnPrint.Text = "Print"
        Me.rbnPrint.UseVisualStyleBackColor = True
        '
        'chkInclMasterDrawing
        '
        Me.chkInclMasterDrawing.AutoSize = True
        Me.chkInclMasterDrawing.Location = New System.Drawing.Point(68, 27)
        Me.chkInclMasterDrawing.Name = "chkInclMasterDrawing"
        Me.chkInclMasterDrawing.Size = New System.Drawing.Size(129, 17)
        Me.chkInclMasterDrawing.TabIndex = 55
        Me.chkInclMasterDrawing.Text = "Include Main Drawing"
        Me.chkInclMasterDrawing.UseVisualStyleBackColor = True
        '
        'rbnExportDrawingDXF
        '
        Me.rbnExportDrawingDXF.AutoSize = True
        Me.rbnExportDrawingDXF.Location = New System.Drawing.Point(68, 6)
        Me.rbnExportDrawingDXF.Name = "rbnExportDrawingDXF"
        Me.rbnExportDrawingDXF.Size = New System.Drawing.Size(46, 17)
        Me.rbnExportDrawingDXF.TabIndex = 53
        Me.rbnExportDrawingDXF.Text = "DXF"
        Me.rbnExportDrawingDXF.UseVisualStyleBackColor = True
        '
        'rbnExportDrawingDWG
        '
        Me.rbnExportDrawingDWG.AutoSize = True
        Me.rbnExportDrawingDWG.Location = New System.Drawing.Point(135, 6)
        Me.rbnExportDrawingDWG.Name = "rbnExportDrawingDWG"
        Me.rbnExportDrawingDWG.Size = New System.Drawing.Size(52, 17)
        Me.rbnExportDrawingDWG.TabIndex = 54
        Me.rbnExportDrawingDWG.Text = "DWG"
        Me.rbnExportDrawingDWG.UseVisualStyleBackColor = True
        '
        'TabBatch
        '
        Me.TabBatch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabBatch.Controls.Add(Me.rbnCreateView)
        Me.TabBatch.Controls.Add(Me.rbnExportBOM_CSV)
        Me.TabBatch.Controls.Add(Me.rbnExportBOM_XML)
        Me.TabBatch.Controls.Add(Me.rbnExportOptionsBatch)
        Me.TabBatch.Location = New System.Drawing.Point(4, 25)
        Me.TabBatch.Name = "TabBatch"
        Me.TabBatch.Padding = New System.Windows.Forms.Padding(3)
        Me.TabBatch.Size = New System.Drawing.Size(268, 49)
        Me.TabBatch.TabIndex = 2
        Me.TabBatch.Text = "BOM"
        Me.TabBatch.UseVisualStyleBackColor = True
        '
        'rbnCreateView
        '
        Me.rbnCreateView.AutoSize = True
        Me.rbnCreateView.Location = New System.Drawing.Point(68, 27)
        Me.rbnCreateView.Name = "rbnCreateView"
        Me.rbnCreateView.Size = New System.Drawing.Size(82, 17)
        Me.rbnCreateView.TabIndex = 58
        Me.rbnCreateView.Text = "Create View"
        Me.rbnCreateView.UseVisualStyleBackColor = True
        '
        'rbnExportBOM_CSV
        '
        Me.rbnExportBOM_CSV.AutoSize = True
        Me.rbnExportBOM_CSV.Location = New System.Drawing.Point(68, 6)
        Me.rbnExportBOM_CSV.Name = "rbnExportBOM_CSV"
        Me.rbnExportBOM_CSV.Size = New System.Drawing.Size(46, 17)
        Me.rbnExportBOM_CSV.TabIndex = 56
        Me.rbnExportBOM_CSV.Text = "CSV"
        Me.rbnExportBOM_CSV.UseVisualStyleBackColor = True
        '
        'rbnExportBOM_XML
        '
        Me.rbnExportBOM_XML.AutoSize = True
        Me.rbnExportBOM_XML.Checked = True
        Me.rbnExportBOM_XML.Location = New System.Drawing.Point(8, 6)
        Me.rbnExportBOM_XML.Name = "rbnExportBOM_XML"
        Me.rbnExportBOM_XML.Size = New System.Drawing.Size(47, 17)
        Me.rbnExportBOM_XML.TabIndex = 55
        Me.rbnExportBOM_XML.TabStop = True
        Me.rbnExportBOM_XML.Text = "XML"
        Me.rbnExportBOM_XML.UseVisualStyleBackColor = True
        '
        'mnuColumn3
        '
        Me.mnuColumn3.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuColumn3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiInverseCutAngle, Me.tsmiResetColumns})
        Me.mnuColumn3.Name = "mnuCell"
        Me.mnuColumn3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuColumn3.ShowCheckMargin = True
        Me.mnuColumn3.ShowImageMargin = False
        Me.mnuColumn3.Size = New System.Drawing.Size(168, 48)
        '
        'tsmiInverseCutAngle
        '
        Me.tsmiInverseCutAngle.CheckOnClick = True
        Me.tsmiInverseCutAngle.Name = "tsmiInverseCutAngle"
        Me.tsmiInverseCutAngle.Size = New System.Drawing.Size(167, 22)
        Me.tsmiInverseCutAngle.Text = "Inverse Cut Angle"
        '
        'tsmiResetColumns
        '
        Me.tsmiResetColumns.Name = "tsmiResetColumns"
        Me.tsmiResetColumns.Size = New System.Drawing.Size(167, 22)
        Me.tsmiResetColumns.Text = "Reset Columns"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.TabControlExport)
        Me.Panel2.Location = New System.Drawing.Point(614, 281)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(276, 78)
        Me.Panel2.TabIndex = 99
        '
        'grpVault
        '
        Me.grpVault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpVault.Controls.Add(Me.btnSettings)
        Me.grpVault.Controls.Add(Me.btnBatchTool)
        Me.grpVault.Controls.Add(Me.btnReadVault)
        Me.grpVault.Location = New System.Drawing.Point(556, 281)
        Me.grpVault.Margin = New System.Windows.Forms.Padding(2)
        Me.grpVault.Name = "grpVault"
        Me.grpVault.Padding = New System.Windows.Forms.Padding(2)
        Me.grpVault.Size = New System.Drawing.Size(51, 124)
        Me.grpVault.TabIndex = 100
        Me.grpVault.TabStop = False
        '
        'btnSettings
        '
        Me.btnSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnSettings.Location = New System.Drawing.Point(9, 12)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(34, 34)
        Me.btnSettings.TabIndex = 104
        Me.btnSettings.UseVisualStyleBackColor = True
        '
        'btnBatchTool
        '
        Me.btnBatchTool.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnBatchTool.Location = New System.Drawing.Point(9, 80)
        Me.btnBatchTool.Name = "btnBatchTool"
        Me.btnBatchTool.Size = New System.Drawing.Size(34, 34)
        Me.btnBatchTool.TabIndex = 103
        Me.btnBatchTool.UseVisualStyleBackColor = True
        Me.btnBatchTool.Visible = False
        '
        'btnReadVault
        '
        Me.btnReadVault.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnReadVault.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnReadVault.Enabled = False
        Me.btnReadVault.Location = New System.Drawing.Point(9, 46)
        Me.btnReadVault.Name = "btnReadVault"
        Me.btnReadVault.Size = New System.Drawing.Size(34, 34)
        Me.btnReadVault.TabIndex = 100
        Me.btnReadVault.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnReadVault.UseVisualStyleBackColor = True
        '
        'frmSheetMetalExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 440)
        Me.Controls.Add(Me.grpVault)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlDatagridview)
        Me.Controls.Add(Me.btnExpand)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.grpExportProperties)
        Me.Controls.Add(Me.lblProgressExport)
        Me.Controls.Add(Me.btnOpenFlatPatternFolder)
        Me.Controls.Add(Me.grpFileLocations)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnExportFlatPattern)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(830, 453)
        Me.Name = "frmSheetMetalExport"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.Text = "Sheet Metal Export Tool"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.grpExportProperties.ResumeLayout(False)
        Me.grpExportProperties.PerformLayout()
        Me.grpFileLocations.ResumeLayout(False)
        Me.grpFileLocations.PerformLayout()
        Me.cmsCustomLocations.ResumeLayout(False)
        Me.cmsFlatPatternCheck.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsSheetMetal.ResumeLayout(False)
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.mnuColumn.ResumeLayout(False)
        Me.mnuColumn2.ResumeLayout(False)
        Me.pnlDatagridview.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControlExport.ResumeLayout(False)
        Me.TabModel.ResumeLayout(False)
        Me.TabModel.PerformLayout()
        Me.TabDrawing.ResumeLayout(False)
        Me.TabDrawing.PerformLayout()
        Me.TabBatch.ResumeLayout(False)
        Me.TabBatch.PerformLayout()
        Me.mnuColumn3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.grpVault.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ' Controls created above that no other piece declares.
    Friend WithEvents rbnExportOptionsGEO As System.Windows.Forms.RadioButton
    Friend WithEvents lblDaysRemaining As System.Windows.Forms.LinkLabel
    Friend WithEvents tsmiOpenFileLocation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFindInWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BatchEditorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tslCB1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiPurchased2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabModel As System.Windows.Forms.TabPage
    Friend WithEvents TabDrawing As System.Windows.Forms.TabPage
    Friend WithEvents TabBatch As System.Windows.Forms.TabPage
    Friend WithEvents rbnPrint As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCreateView As System.Windows.Forms.RadioButton
    Friend WithEvents rbnExportBOM_CSV As System.Windows.Forms.RadioButton
    Friend WithEvents tsmiResetColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents grpVault As System.Windows.Forms.GroupBox
    Friend WithEvents btnSettings As System.Windows.Forms.Button
    Friend WithEvents btnBatchTool As System.Windows.Forms.Button
End Class
