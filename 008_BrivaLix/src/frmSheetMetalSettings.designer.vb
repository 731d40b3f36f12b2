Partial Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnApplySettings = New System.Windows.Forms.Button()
        Me.ofdCustomLocations = New System.Windows.Forms.OpenFileDialog()
        Me.btnCancelSettings = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkTrimCenterlines = New System.Windows.Forms.CheckBox()
        Me.chkTrimBendLines = New System.Windows.Forms.CheckBox()
        Me.grpLayers = New System.Windows.Forms.GroupBox()
        Me.dgvLayers = New System.Windows.Forms.DataGridView()
        Me.dgvLayersColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvLayersColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvLayersColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvLayersColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpDWGformat = New System.Windows.Forms.GroupBox()
        Me.cboDWGFormat = New System.Windows.Forms.ComboBox()
        Me.grpSplineSim = New System.Windows.Forms.GroupBox()
        Me.cboLinearTol = New System.Windows.Forms.ComboBox()
        Me.picSpline = New System.Windows.Forms.PictureBox()
        Me.grpDXFformat = New System.Windows.Forms.GroupBox()
        Me.cboDXFFormat = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboSTEPFormat = New System.Windows.Forms.ComboBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.grpPartsList = New System.Windows.Forms.GroupBox()
        Me.btnConfigPartsList = New System.Windows.Forms.Button()
        Me.chkOrd = New System.Windows.Forms.CheckBox()
        Me.chkCSV = New System.Windows.Forms.CheckBox()
        Me.grpFileLocationJobs = New System.Windows.Forms.GroupBox()
        Me.btnFileLocationJobsFolder = New System.Windows.Forms.Button()
        Me.txtFileLocationJobs = New System.Windows.Forms.TextBox()
        Me.grp1Tab6 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPrefixSmFileNaming = New System.Windows.Forms.TextBox()
        Me.lblDelimiter = New System.Windows.Forms.Label()
        Me.txtSeparator = New System.Windows.Forms.TextBox()
        Me.btnSmFileNamingRemove = New System.Windows.Forms.Button()
        Me.btnSmFileNamingMoveUp = New System.Windows.Forms.Button()
        Me.btnSmFileNamingMoveDown = New System.Windows.Forms.Button()
        Me.btnSmFileNamingLeft = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtSuffixSmFileNaming = New System.Windows.Forms.TextBox()
        Me.cboPropertySmFileNaming = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lvwSheetMetalFileNaming = New System.Windows.Forms.ListView()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.grpFolderStructure = New System.Windows.Forms.GroupBox()
        Me.chkCreateFoldersSuffix = New System.Windows.Forms.CheckBox()
        Me.lblSubFolder = New System.Windows.Forms.Label()
        Me.cboSubFolder = New System.Windows.Forms.ComboBox()
        Me.lblTopFolder = New System.Windows.Forms.Label()
        Me.cboTopFolder = New System.Windows.Forms.ComboBox()
        Me.chkCreateFolders = New System.Windows.Forms.CheckBox()
        Me.grp2Tab6 = New System.Windows.Forms.GroupBox()
        Me.chkInsertSTEPlink = New System.Windows.Forms.CheckBox()
        Me.chkInsertDXFlink = New System.Windows.Forms.CheckBox()
        Me.chkLinkDXF = New System.Windows.Forms.CheckBox()
        Me.cboPropertyField2 = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.grpPropertiesTextStyle = New System.Windows.Forms.GroupBox()
        Me.cboDXFFont = New System.Windows.Forms.ComboBox()
        Me.txtDXFsize = New System.Windows.Forms.NumericUpDown()
        Me.txtTextHeight = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.grpPropertiesTextPosition = New System.Windows.Forms.GroupBox()
        Me.txtTextPosY = New System.Windows.Forms.TextBox()
        Me.txtTextPosX = New System.Windows.Forms.TextBox()
        Me.lblTextPosY = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chkDXFtextMid = New System.Windows.Forms.CheckBox()
        Me.grpPropertiesText = New System.Windows.Forms.GroupBox()
        Me.txtSuffixOnDXF = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnPropRemove = New System.Windows.Forms.Button()
        Me.btnPropMoveUp = New System.Windows.Forms.Button()
        Me.btnPropMoveDown = New System.Windows.Forms.Button()
        Me.btnPropLeft = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtPrefixOnDXF = New System.Windows.Forms.TextBox()
        Me.cboPropertyOnDXF = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lvwPropertiesText = New System.Windows.Forms.ListView()
        Me.grpBendProperties = New System.Windows.Forms.GroupBox()
        Me.chkKfactor = New System.Windows.Forms.CheckBox()
        Me.chkBendRadius = New System.Windows.Forms.CheckBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.chkBendAngle = New System.Windows.Forms.CheckBox()
        Me.txtPrefixBendUp = New System.Windows.Forms.TextBox()
        Me.txtBendDXFsize = New System.Windows.Forms.NumericUpDown()
        Me.txtPrefixBendDown = New System.Windows.Forms.TextBox()
        Me.chkBendDirection = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pnlThreadHoles = New System.Windows.Forms.Panel()
        Me.rbnThreadHolesMarker34 = New System.Windows.Forms.RadioButton()
        Me.lblClearThreadHolesMax = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtPercentsThreadHoles = New System.Windows.Forms.NumericUpDown()
        Me.rbnThreadHolesMarkerCross = New System.Windows.Forms.RadioButton()
        Me.rbnHolesMarkerDecrease = New System.Windows.Forms.RadioButton()
        Me.txtDecreaseHoleSize = New System.Windows.Forms.NumericUpDown()
        Me.chkHolesCreateMarker = New System.Windows.Forms.CheckBox()
        Me.chkHolesDecreaseSize = New System.Windows.Forms.CheckBox()
        Me.pnlClearHoles = New System.Windows.Forms.Panel()
        Me.lblClearHolesMax = New System.Windows.Forms.Label()
        Me.rbnHolesMarkerCross = New System.Windows.Forms.RadioButton()
        Me.rbnHolesMarkerRound = New System.Windows.Forms.RadioButton()
        Me.txtHolesMarkerSize = New System.Windows.Forms.NumericUpDown()
        Me.lblPercentsHoles = New System.Windows.Forms.Label()
        Me.txtPercentsHoles = New System.Windows.Forms.NumericUpDown()
        Me.chkInsertFileName = New System.Windows.Forms.CheckBox()
        Me.chkInsertBendInfo = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.grpUnfoldCheck = New System.Windows.Forms.GroupBox()
        Me.chkCorrectUnfold = New System.Windows.Forms.CheckBox()
        Me.btnOpenBendFolder = New System.Windows.Forms.Button()
        Me.grpKfactor = New System.Windows.Forms.GroupBox()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.kfactorName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.kfactorValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grpPrintQtyPDF = New System.Windows.Forms.GroupBox()
        Me.btnPrintQtySettings = New System.Windows.Forms.Button()
        Me.chkPrintQTYonPDF = New System.Windows.Forms.CheckBox()
        Me.grpApprenticePrint = New System.Windows.Forms.GroupBox()
        Me.btnPDF24 = New System.Windows.Forms.Button()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtApprenticePDF = New System.Windows.Forms.TextBox()
        Me.lblapprenticePrint = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboPrinter = New System.Windows.Forms.ComboBox()
        Me.grpFolderStructurePDF = New System.Windows.Forms.GroupBox()
        Me.chkFolderStructurePDF1 = New System.Windows.Forms.CheckBox()
        Me.chkFolderStructurePDF2 = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.rbnDrawingProps = New System.Windows.Forms.RadioButton()
        Me.rbnModelProps = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtPrefixPdfFileNaming = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtSeparatorPdf = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtSuffixPdfFileNaming = New System.Windows.Forms.TextBox()
        Me.cboPropertyPdfFileNaming = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.btnPdfFileNamingRemove = New System.Windows.Forms.Button()
        Me.btnPdfFileNamingMoveUp = New System.Windows.Forms.Button()
        Me.btnPdfFileNamingMoveDown = New System.Windows.Forms.Button()
        Me.btnPdfFileNamingLeft = New System.Windows.Forms.Button()
        Me.lvwPdfFileNaming = New System.Windows.Forms.ListView()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chkPDFColors = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkPDFLineWeights = New System.Windows.Forms.CheckBox()
        Me.cboPDFResolution = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbnPDFCurrentSheet = New System.Windows.Forms.RadioButton()
        Me.rbnPDFAllSheets = New System.Windows.Forms.RadioButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grpFlatPatternLimits = New System.Windows.Forms.GroupBox()
        Me.txtMaxDimension = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rbnFractional = New System.Windows.Forms.RadioButton()
        Me.cboExtendsDisplay = New System.Windows.Forms.ComboBox()
        Me.rbnDecimal = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkCreateExtends = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtExtendsExpression = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboPropertyField = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grpAcadTemplateFile = New System.Windows.Forms.GroupBox()
        Me.btnHelpAcadIni = New System.Windows.Forms.Button()
        Me.btnAcadTemplateFile = New System.Windows.Forms.Button()
        Me.txtAcadTemplateFile = New System.Windows.Forms.TextBox()
        Me.grpDrawingNonSheetMetal = New System.Windows.Forms.GroupBox()
        Me.chkRetrieveModelAnnotations2 = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cboDrawingConfig2 = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cboDrawingTemplates2 = New System.Windows.Forms.ComboBox()
        Me.grpFindDrawings = New System.Windows.Forms.GroupBox()
        Me.lblFindDrawings = New System.Windows.Forms.Label()
        Me.chkFindDrawings = New System.Windows.Forms.CheckBox()
        Me.grpipropertyQtyField = New System.Windows.Forms.GroupBox()
        Me.cboQtyPropertyField = New System.Windows.Forms.ComboBox()
        Me.grpDrawingSheetMetal = New System.Windows.Forms.GroupBox()
        Me.chkRetrieveModelAnnotations1 = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cboDrawingConfig1 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkCreateBendLines = New System.Windows.Forms.CheckBox()
        Me.txtInsertSheetMetalPartsList = New System.Windows.Forms.TextBox()
        Me.chkInsertSheetMetalPartsList = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cboDrawingTemplates1 = New System.Windows.Forms.ComboBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkFormTitle = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboJobNumber = New System.Windows.Forms.ComboBox()
        Me.grpWorkCenters = New System.Windows.Forms.GroupBox()
        Me.dgvWorkCenters = New System.Windows.Forms.DataGridView()
        Me.dgvWorkCentersColumnActive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvWorkCentersColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvWorkCentersColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvWorkCentersColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPrefixStepFileNaming = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtSeparatorStp = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtSuffixStepFileNaming = New System.Windows.Forms.TextBox()
        Me.cboPropertyStepFileNaming = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.btnStepFileNamingRemove = New System.Windows.Forms.Button()
        Me.btnStepFileNamingMoveUp = New System.Windows.Forms.Button()
        Me.btnStepFileNamingMoveDown = New System.Windows.Forms.Button()
        Me.btnStepFileNamingLeft = New System.Windows.Forms.Button()
        Me.lvwStepFileNaming = New System.Windows.Forms.ListView()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.cboSTEPFormat2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.chkInsertSTEP2link = New System.Windows.Forms.CheckBox()
        Me.grpFolderStructureSTEP = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboSubFolderSTEP = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboTopFolderSTEP = New System.Windows.Forms.ComboBox()
        Me.chkCreateFoldersSTEP = New System.Windows.Forms.CheckBox()
        Me.fbd1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnImportSettings = New System.Windows.Forms.Button()
        Me.btnExportSettings = New System.Windows.Forms.Button()
        Me.tt2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.fbdApprentice = New System.Windows.Forms.FolderBrowserDialog()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.grpLayerConfig = New System.Windows.Forms.GroupBox()
        Me.lblInvProperty = New System.Windows.Forms.Label()
        Me.btnDesignData = New System.Windows.Forms.Button()
        Me.btnDeleteConfig = New System.Windows.Forms.Button()
        Me.txtLayerConfigName = New System.Windows.Forms.TextBox()
        Me.btnNewConfig = New System.Windows.Forms.Button()
        Me.cboInvPropertyValue = New System.Windows.Forms.ComboBox()
        Me.cboLayerConfig = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpLayers.SuspendLayout()
        CType(Me.dgvLayers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDWGformat.SuspendLayout()
        Me.grpSplineSim.SuspendLayout()
        CType(Me.picSpline, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDXFformat.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.grpPartsList.SuspendLayout()
        Me.grpFileLocationJobs.SuspendLayout()
        Me.grp1Tab6.SuspendLayout()
        Me.grpFolderStructure.SuspendLayout()
        Me.grp2Tab6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.grpPropertiesTextStyle.SuspendLayout()
        CType(Me.txtDXFsize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPropertiesTextPosition.SuspendLayout()
        Me.grpPropertiesText.SuspendLayout()
        Me.grpBendProperties.SuspendLayout()
        CType(Me.txtBendDXFsize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.pnlThreadHoles.SuspendLayout()
        CType(Me.txtPercentsThreadHoles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDecreaseHoleSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlClearHoles.SuspendLayout()
        CType(Me.txtHolesMarkerSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercentsHoles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.grpUnfoldCheck.SuspendLayout()
        Me.grpKfactor.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.grpPrintQtyPDF.SuspendLayout()
        Me.grpApprenticePrint.SuspendLayout()
        Me.grpFolderStructurePDF.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.grpFlatPatternLimits.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.grpAcadTemplateFile.SuspendLayout()
        Me.grpDrawingNonSheetMetal.SuspendLayout()
        Me.grpFindDrawings.SuspendLayout()
        Me.grpipropertyQtyField.SuspendLayout()
        Me.grpDrawingSheetMetal.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.grpWorkCenters.SuspendLayout()
        CType(Me.dgvWorkCenters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage9.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.grpFolderStructureSTEP.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpLayerConfig.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnApplySettings
        '
        Me.btnApplySettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApplySettings.Enabled = False
        Me.btnApplySettings.Location = New System.Drawing.Point(526, 7)
        Me.btnApplySettings.Name = "btnApplySettings"
        Me.btnApplySettings.Size = New System.Drawing.Size(80, 30)
        Me.btnApplySettings.TabIndex = 0
        Me.btnApplySettings.Text = "Apply"
        Me.btnApplySettings.UseVisualStyleBackColor = True
        '
        'ofdCustomLocations
        '
        Me.ofdCustomLocations.ShowReadOnly = True
        Me.ofdCustomLocations.Title = "Open Front Sheet"
        '
        'btnCancelSettings
        '
        Me.btnCancelSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelSettings.Location = New System.Drawing.Point(440, 7)
        Me.btnCancelSettings.Name = "btnCancelSettings"
        Me.btnCancelSettings.Size = New System.Drawing.Size(80, 30)
        Me.btnCancelSettings.TabIndex = 4
        Me.btnCancelSettings.Text = "Cancel"
        Me.btnCancelSettings.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(610, 391)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabControl1.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkTrimCenterlines)
        Me.TabPage1.Controls.Add(Me.chkTrimBendLines)
        Me.TabPage1.Controls.Add(Me.grpLayers)
        Me.TabPage1.Controls.Add(Me.grpDWGformat)
        Me.TabPage1.Controls.Add(Me.grpSplineSim)
        Me.TabPage1.Controls.Add(Me.grpDXFformat)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 49)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage1.Size = New System.Drawing.Size(602, 338)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "DXF Layers"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkTrimCenterlines
        '
        Me.chkTrimCenterlines.AutoSize = True
        Me.chkTrimCenterlines.Location = New System.Drawing.Point(443, 262)
        Me.chkTrimCenterlines.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.chkTrimCenterlines.Name = "chkTrimCenterlines"
        Me.chkTrimCenterlines.Size = New System.Drawing.Size(153, 17)
        Me.chkTrimCenterlines.TabIndex = 41
        Me.chkTrimCenterlines.Text = "Trim Centerlines at Contour"
        Me.chkTrimCenterlines.UseVisualStyleBackColor = True
        '
        'chkTrimBendLines
        '
        Me.chkTrimBendLines.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkTrimBendLines.Location = New System.Drawing.Point(443, 291)
        Me.chkTrimBendLines.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.chkTrimBendLines.Name = "chkTrimBendLines"
        Me.chkTrimBendLines.Size = New System.Drawing.Size(150, 30)
        Me.chkTrimBendLines.TabIndex = 40
        Me.chkTrimBendLines.Text = "Trim Bend Lines"
        Me.chkTrimBendLines.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkTrimBendLines.UseVisualStyleBackColor = True
        '
        'grpLayers
        '
        Me.grpLayers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpLayers.Controls.Add(Me.dgvLayers)
        Me.grpLayers.Location = New System.Drawing.Point(10, 6)
        Me.grpLayers.Name = "grpLayers"
        Me.grpLayers.Size = New System.Drawing.Size(427, 328)
        Me.grpLayers.TabIndex = 31
        Me.grpLayers.TabStop = False
        Me.grpLayers.Text = "Layers"
        '
        'dgvLayers
        '
        Me.dgvLayers.AllowUserToAddRows = False
        Me.dgvLayers.AllowUserToDeleteRows = False
        Me.dgvLayers.AllowUserToResizeColumns = False
        Me.dgvLayers.AllowUserToResizeRows = False
        Me.dgvLayers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLayers.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.dgvLayers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvLayers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLayers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvLayersColumn1, Me.dgvLayersColumn2, Me.dgvLayersColumn3, Me.dgvLayersColumn4})
        Me.dgvLayers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLayers.Location = New System.Drawing.Point(3, 16)
        Me.dgvLayers.MultiSelect = False
        Me.dgvLayers.Name = "dgvLayers"
        Me.dgvLayers.RowHeadersVisible = False
        Me.dgvLayers.RowHeadersWidth = 30
        Me.dgvLayers.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvLayers.RowTemplate.Height = 18
        Me.dgvLayers.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLayers.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvLayers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvLayers.Size = New System.Drawing.Size(421, 309)
        Me.dgvLayers.TabIndex = 31
        '
        'dgvLayersColumn1
        '
        Me.dgvLayersColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.dgvLayersColumn1.HeaderText = "On"
        Me.dgvLayersColumn1.MinimumWidth = 6
        Me.dgvLayersColumn1.Name = "dgvLayersColumn1"
        Me.dgvLayersColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLayersColumn1.Width = 27
        '
        'dgvLayersColumn2
        '
        Me.dgvLayersColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.dgvLayersColumn2.HeaderText = "Description"
        Me.dgvLayersColumn2.MinimumWidth = 110
        Me.dgvLayersColumn2.Name = "dgvLayersColumn2"
        Me.dgvLayersColumn2.ReadOnly = True
        Me.dgvLayersColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvLayersColumn2.Width = 110
        '
        'dgvLayersColumn3
        '
        Me.dgvLayersColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvLayersColumn3.FillWeight = 150.0!
        Me.dgvLayersColumn3.HeaderText = "Layer"
        Me.dgvLayersColumn3.MinimumWidth = 150
        Me.dgvLayersColumn3.Name = "dgvLayersColumn3"
        Me.dgvLayersColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dgvLayersColumn4
        '
        Me.dgvLayersColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvLayersColumn4.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvLayersColumn4.FillWeight = 38.07107!
        Me.dgvLayersColumn4.HeaderText = "Color"
        Me.dgvLayersColumn4.MinimumWidth = 75
        Me.dgvLayersColumn4.Name = "dgvLayersColumn4"
        Me.dgvLayersColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLayersColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvLayersColumn4.Width = 75
        '
        'grpDWGformat
        '
        Me.grpDWGformat.Controls.Add(Me.cboDWGFormat)
        Me.grpDWGformat.Location = New System.Drawing.Point(443, 57)
        Me.grpDWGformat.Name = "grpDWGformat"
        Me.grpDWGformat.Size = New System.Drawing.Size(150, 46)
        Me.grpDWGformat.TabIndex = 26
        Me.grpDWGformat.TabStop = False
        Me.grpDWGformat.Text = "DWG format"
        '
        'cboDWGFormat
        '
        Me.cboDWGFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDWGFormat.FormattingEnabled = True
        Me.cboDWGFormat.Items.AddRange(New Object() {"2013", "2010", "2007", "2004", "2000"})
        Me.cboDWGFormat.Location = New System.Drawing.Point(9, 19)
        Me.cboDWGFormat.Name = "cboDWGFormat"
        Me.cboDWGFormat.Size = New System.Drawing.Size(135, 21)
        Me.cboDWGFormat.TabIndex = 20
        '
        'grpSplineSim
        '
        Me.grpSplineSim.Controls.Add(Me.cboLinearTol)
        Me.grpSplineSim.Controls.Add(Me.picSpline)
        Me.grpSplineSim.Enabled = False
        Me.grpSplineSim.Location = New System.Drawing.Point(443, 160)
        Me.grpSplineSim.Name = "grpSplineSim"
        Me.grpSplineSim.Size = New System.Drawing.Size(150, 89)
        Me.grpSplineSim.TabIndex = 21
        Me.grpSplineSim.TabStop = False
        Me.grpSplineSim.Text = "Spline Simplification"
        '
        'cboLinearTol
        '
        Me.cboLinearTol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLinearTol.FormattingEnabled = True
        Me.cboLinearTol.Items.AddRange(New Object() {"None", "Very Fine", "Fine", "Medium", "Rough", "Very Rough"})
        Me.cboLinearTol.Location = New System.Drawing.Point(7, 19)
        Me.cboLinearTol.Name = "cboLinearTol"
        Me.cboLinearTol.Size = New System.Drawing.Size(137, 21)
        Me.cboLinearTol.TabIndex = 28
        '
        'picSpline
        '
        Me.picSpline.Location = New System.Drawing.Point(49, 43)
        Me.picSpline.Name = "picSpline"
        Me.picSpline.Size = New System.Drawing.Size(57, 39)
        Me.picSpline.TabIndex = 26
        Me.picSpline.TabStop = False
        '
        'grpDXFformat
        '
        Me.grpDXFformat.Controls.Add(Me.cboDXFFormat)
        Me.grpDXFformat.Location = New System.Drawing.Point(443, 6)
        Me.grpDXFformat.Name = "grpDXFformat"
        Me.grpDXFformat.Size = New System.Drawing.Size(150, 46)
        Me.grpDXFformat.TabIndex = 25
        Me.grpDXFformat.TabStop = False
        Me.grpDXFformat.Text = "DXF format"
        '
        'cboDXFFormat
        '
        Me.cboDXFFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDXFFormat.FormattingEnabled = True
        Me.cboDXFFormat.Location = New System.Drawing.Point(9, 19)
        Me.cboDXFFormat.Name = "cboDXFFormat"
        Me.cboDXFFormat.Size = New System.Drawing.Size(135, 21)
        Me.cboDXFFormat.TabIndex = 20
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboSTEPFormat)
        Me.GroupBox1.Location = New System.Drawing.Point(443, 108)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(150, 46)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "STEP format"
        '
        'cboSTEPFormat
        '
        Me.cboSTEPFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSTEPFormat.FormattingEnabled = True
        Me.cboSTEPFormat.Items.AddRange(New Object() {"203", "214", "242"})
        Me.cboSTEPFormat.Location = New System.Drawing.Point(9, 19)
        Me.cboSTEPFormat.Name = "cboSTEPFormat"
        Me.cboSTEPFormat.Size = New System.Drawing.Size(135, 21)
        Me.cboSTEPFormat.TabIndex = 20
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.grpPartsList)
        Me.TabPage6.Controls.Add(Me.grpFileLocationJobs)
        Me.TabPage6.Controls.Add(Me.grp1Tab6)
        Me.TabPage6.Controls.Add(Me.Label21)
        Me.TabPage6.Controls.Add(Me.grpFolderStructure)
        Me.TabPage6.Controls.Add(Me.grp2Tab6)
        Me.TabPage6.Location = New System.Drawing.Point(4, 49)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage6.Size = New System.Drawing.Size(602, 338)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "DXF File Naming"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'grpPartsList
        '
        Me.grpPartsList.Controls.Add(Me.btnConfigPartsList)
        Me.grpPartsList.Controls.Add(Me.chkOrd)
        Me.grpPartsList.Controls.Add(Me.chkCSV)
        Me.grpPartsList.Location = New System.Drawing.Point(11, 205)
        Me.grpPartsList.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.grpPartsList.Name = "grpPartsList"
        Me.grpPartsList.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.grpPartsList.Size = New System.Drawing.Size(283, 65)
        Me.grpPartsList.TabIndex = 48
        Me.grpPartsList.TabStop = False
        Me.grpPartsList.Text = "Include Parts List"
        '
        'btnConfigPartsList
        '
        Me.btnConfigPartsList.Location = New System.Drawing.Point(235, 25)
        Me.btnConfigPartsList.Name = "btnConfigPartsList"
        Me.btnConfigPartsList.Size = New System.Drawing.Size(40, 30)
        Me.btnConfigPartsList.TabIndex = 2
        Me.btnConfigPartsList.Text = "Edit"
        Me.btnConfigPartsList.UseVisualStyleBackColor = True
        '
        'chkOrd
        '
        Me.chkOrd.AutoSize = True
        Me.chkOrd.Location = New System.Drawing.Point(11, 38)
        Me.chkOrd.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.chkOrd.Name = "chkOrd"
        Me.chkOrd.Size = New System.Drawing.Size(43, 17)
        Me.chkOrd.TabIndex = 1
        Me.chkOrd.Text = "Ord"
        Me.chkOrd.UseVisualStyleBackColor = True
        '
        'chkCSV
        '
        Me.chkCSV.AutoSize = True
        Me.chkCSV.Location = New System.Drawing.Point(11, 17)
        Me.chkCSV.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.chkCSV.Name = "chkCSV"
        Me.chkCSV.Size = New System.Drawing.Size(47, 17)
        Me.chkCSV.TabIndex = 0
        Me.chkCSV.Text = "CSV"
        Me.chkCSV.UseVisualStyleBackColor = True
        '
        'grpFileLocationJobs
        '
        Me.grpFileLocationJobs.Controls.Add(Me.btnFileLocationJobsFolder)
        Me.grpFileLocationJobs.Controls.Add(Me.txtFileLocationJobs)
        Me.grpFileLocationJobs.Location = New System.Drawing.Point(11, 275)
        Me.grpFileLocationJobs.Name = "grpFileLocationJobs"
        Me.grpFileLocationJobs.Size = New System.Drawing.Size(283, 51)
        Me.grpFileLocationJobs.TabIndex = 47
        Me.grpFileLocationJobs.TabStop = False
        Me.grpFileLocationJobs.Text = "File Location Jobs"
        Me.grpFileLocationJobs.Visible = False
        '
        'btnFileLocationJobsFolder
        '
        Me.btnFileLocationJobsFolder.Location = New System.Drawing.Point(253, 16)
        Me.btnFileLocationJobsFolder.Name = "btnFileLocationJobsFolder"
        Me.btnFileLocationJobsFolder.Size = New System.Drawing.Size(23, 23)
        Me.btnFileLocationJobsFolder.TabIndex = 80
        Me.btnFileLocationJobsFolder.UseVisualStyleBackColor = True
        '
        'txtFileLocationJobs
        '
        Me.txtFileLocationJobs.Location = New System.Drawing.Point(11, 18)
        Me.txtFileLocationJobs.Name = "txtFileLocationJobs"
        Me.txtFileLocationJobs.Size = New System.Drawing.Size(236, 20)
        Me.txtFileLocationJobs.TabIndex = 68
        '
        'grp1Tab6
        '
        Me.grp1Tab6.Controls.Add(Me.Label7)
        Me.grp1Tab6.Controls.Add(Me.txtPrefixSmFileNaming)
        Me.grp1Tab6.Controls.Add(Me.lblDelimiter)
        Me.grp1Tab6.Controls.Add(Me.txtSeparator)
        Me.grp1Tab6.Controls.Add(Me.btnSmFileNamingRemove)
        Me.grp1Tab6.Controls.Add(Me.btnSmFileNamingMoveUp)
        Me.grp1Tab6.Controls.Add(Me.btnSmFileNamingMoveDown)
        Me.grp1Tab6.Controls.Add(Me.btnSmFileNamingLeft)
        Me.grp1Tab6.Controls.Add(Me.Label19)
        Me.grp1Tab6.Controls.Add(Me.txtSuffixSmFileNaming)
        Me.grp1Tab6.Controls.Add(Me.cboPropertySmFileNaming)
        Me.grp1Tab6.Controls.Add(Me.Label29)
        Me.grp1Tab6.Controls.Add(Me.lvwSheetMetalFileNaming)
        Me.grp1Tab6.Location = New System.Drawing.Point(11, 7)
        Me.grp1Tab6.Name = "grp1Tab6"
        Me.grp1Tab6.Size = New System.Drawing.Size(283, 192)
        Me.grp1Tab6.TabIndex = 45
        Me.grp1Tab6.TabStop = False
        Me.grp1Tab6.Text = "File Naming"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(164, 58)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 68
        Me.Label7.Text = "Prefix"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrefixSmFileNaming
        '
        Me.txtPrefixSmFileNaming.Location = New System.Drawing.Point(161, 75)
        Me.txtPrefixSmFileNaming.Name = "txtPrefixSmFileNaming"
        Me.txtPrefixSmFileNaming.Size = New System.Drawing.Size(114, 20)
        Me.txtPrefixSmFileNaming.TabIndex = 67
        '
        'lblDelimiter
        '
        Me.lblDelimiter.AutoSize = True
        Me.lblDelimiter.Location = New System.Drawing.Point(164, 140)
        Me.lblDelimiter.Name = "lblDelimiter"
        Me.lblDelimiter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDelimiter.Size = New System.Drawing.Size(47, 13)
        Me.lblDelimiter.TabIndex = 66
        Me.lblDelimiter.Text = "Delimiter"
        Me.lblDelimiter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSeparator
        '
        Me.txtSeparator.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSeparator.Location = New System.Drawing.Point(161, 157)
        Me.txtSeparator.Name = "txtSeparator"
        Me.txtSeparator.Size = New System.Drawing.Size(114, 20)
        Me.txtSeparator.TabIndex = 64
        '
        'btnSmFileNamingRemove
        '
        Me.btnSmFileNamingRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSmFileNamingRemove.Location = New System.Drawing.Point(119, 53)
        Me.btnSmFileNamingRemove.Name = "btnSmFileNamingRemove"
        Me.btnSmFileNamingRemove.Size = New System.Drawing.Size(35, 30)
        Me.btnSmFileNamingRemove.TabIndex = 63
        Me.btnSmFileNamingRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSmFileNamingRemove.UseVisualStyleBackColor = True
        '
        'btnSmFileNamingMoveUp
        '
        Me.btnSmFileNamingMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSmFileNamingMoveUp.Location = New System.Drawing.Point(119, 111)
        Me.btnSmFileNamingMoveUp.Name = "btnSmFileNamingMoveUp"
        Me.btnSmFileNamingMoveUp.Size = New System.Drawing.Size(35, 30)
        Me.btnSmFileNamingMoveUp.TabIndex = 62
        Me.btnSmFileNamingMoveUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSmFileNamingMoveUp.UseVisualStyleBackColor = True
        '
        'btnSmFileNamingMoveDown
        '
        Me.btnSmFileNamingMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSmFileNamingMoveDown.Location = New System.Drawing.Point(119, 146)
        Me.btnSmFileNamingMoveDown.Name = "btnSmFileNamingMoveDown"
        Me.btnSmFileNamingMoveDown.Size = New System.Drawing.Size(35, 30)
        Me.btnSmFileNamingMoveDown.TabIndex = 61
        Me.btnSmFileNamingMoveDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSmFileNamingMoveDown.UseVisualStyleBackColor = True
        '
        'btnSmFileNamingLeft
        '
        Me.btnSmFileNamingLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSmFileNamingLeft.Location = New System.Drawing.Point(119, 18)
        Me.btnSmFileNamingLeft.Name = "btnSmFileNamingLeft"
        Me.btnSmFileNamingLeft.Size = New System.Drawing.Size(35, 30)
        Me.btnSmFileNamingLeft.TabIndex = 60
        Me.btnSmFileNamingLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSmFileNamingLeft.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(164, 99)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(33, 13)
        Me.Label19.TabIndex = 59
        Me.Label19.Text = "Suffix"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSuffixSmFileNaming
        '
        Me.txtSuffixSmFileNaming.Location = New System.Drawing.Point(161, 116)
        Me.txtSuffixSmFileNaming.Name = "txtSuffixSmFileNaming"
        Me.txtSuffixSmFileNaming.Size = New System.Drawing.Size(114, 20)
        Me.txtSuffixSmFileNaming.TabIndex = 58
        '
        'cboPropertySmFileNaming
        '
        Me.cboPropertySmFileNaming.FormattingEnabled = True
        Me.cboPropertySmFileNaming.Location = New System.Drawing.Point(161, 34)
        Me.cboPropertySmFileNaming.Name = "cboPropertySmFileNaming"
        Me.cboPropertySmFileNaming.Size = New System.Drawing.Size(114, 21)
        Me.cboPropertySmFileNaming.TabIndex = 56
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(164, 17)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(46, 13)
        Me.Label29.TabIndex = 57
        Me.Label29.Text = "Property"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lvwSheetMetalFileNaming
        '
        Me.lvwSheetMetalFileNaming.GridLines = True
        Me.lvwSheetMetalFileNaming.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwSheetMetalFileNaming.HideSelection = False
        Me.lvwSheetMetalFileNaming.Location = New System.Drawing.Point(11, 18)
        Me.lvwSheetMetalFileNaming.MultiSelect = False
        Me.lvwSheetMetalFileNaming.Name = "lvwSheetMetalFileNaming"
        Me.lvwSheetMetalFileNaming.Size = New System.Drawing.Size(103, 156)
        Me.lvwSheetMetalFileNaming.TabIndex = 52
        Me.lvwSheetMetalFileNaming.UseCompatibleStateImageBehavior = False
        Me.lvwSheetMetalFileNaming.View = System.Windows.Forms.View.List
        '
        'Label21
        '
        Me.Label21.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.BackColor = System.Drawing.Color.LightSalmon
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(300, 260)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(299, 68)
        Me.Label21.TabIndex = 39
        Me.Label21.Text = "These settings are also for STEP-folded and STEP-flat files!"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpFolderStructure
        '
        Me.grpFolderStructure.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFolderStructure.Controls.Add(Me.chkCreateFoldersSuffix)
        Me.grpFolderStructure.Controls.Add(Me.lblSubFolder)
        Me.grpFolderStructure.Controls.Add(Me.cboSubFolder)
        Me.grpFolderStructure.Controls.Add(Me.lblTopFolder)
        Me.grpFolderStructure.Controls.Add(Me.cboTopFolder)
        Me.grpFolderStructure.Controls.Add(Me.chkCreateFolders)
        Me.grpFolderStructure.Enabled = False
        Me.grpFolderStructure.Location = New System.Drawing.Point(300, 126)
        Me.grpFolderStructure.Name = "grpFolderStructure"
        Me.grpFolderStructure.Size = New System.Drawing.Size(298, 122)
        Me.grpFolderStructure.TabIndex = 36
        Me.grpFolderStructure.TabStop = False
        Me.grpFolderStructure.Text = "Folder Structure"
        '
        'chkCreateFoldersSuffix
        '
        Me.chkCreateFoldersSuffix.AutoSize = True
        Me.chkCreateFoldersSuffix.Location = New System.Drawing.Point(112, 92)
        Me.chkCreateFoldersSuffix.Name = "chkCreateFoldersSuffix"
        Me.chkCreateFoldersSuffix.Size = New System.Drawing.Size(141, 17)
        Me.chkCreateFoldersSuffix.TabIndex = 37
        Me.chkCreateFoldersSuffix.Text = "Use Suffix for Thickness"
        Me.chkCreateFoldersSuffix.UseVisualStyleBackColor = True
        '
        'lblSubFolder
        '
        Me.lblSubFolder.Location = New System.Drawing.Point(6, 67)
        Me.lblSubFolder.Name = "lblSubFolder"
        Me.lblSubFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSubFolder.Size = New System.Drawing.Size(92, 20)
        Me.lblSubFolder.TabIndex = 36
        Me.lblSubFolder.Text = "Sub Folder"
        Me.lblSubFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboSubFolder
        '
        Me.cboSubFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubFolder.FormattingEnabled = True
        Me.cboSubFolder.Items.AddRange(New Object() {"Thickness", "Material", "Thickness-Material", "Material-Thickness", "Nothing"})
        Me.cboSubFolder.Location = New System.Drawing.Point(104, 66)
        Me.cboSubFolder.Name = "cboSubFolder"
        Me.cboSubFolder.Size = New System.Drawing.Size(123, 21)
        Me.cboSubFolder.TabIndex = 35
        '
        'lblTopFolder
        '
        Me.lblTopFolder.Location = New System.Drawing.Point(6, 40)
        Me.lblTopFolder.Name = "lblTopFolder"
        Me.lblTopFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTopFolder.Size = New System.Drawing.Size(92, 20)
        Me.lblTopFolder.TabIndex = 34
        Me.lblTopFolder.Text = "Top Folder"
        Me.lblTopFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTopFolder
        '
        Me.cboTopFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTopFolder.FormattingEnabled = True
        Me.cboTopFolder.Location = New System.Drawing.Point(104, 39)
        Me.cboTopFolder.Name = "cboTopFolder"
        Me.cboTopFolder.Size = New System.Drawing.Size(123, 21)
        Me.cboTopFolder.TabIndex = 21
        '
        'chkCreateFolders
        '
        Me.chkCreateFolders.AutoSize = True
        Me.chkCreateFolders.Location = New System.Drawing.Point(26, 18)
        Me.chkCreateFolders.Name = "chkCreateFolders"
        Me.chkCreateFolders.Size = New System.Drawing.Size(135, 17)
        Me.chkCreateFolders.TabIndex = 20
        Me.chkCreateFolders.Text = "Create Folder Structure"
        Me.chkCreateFolders.UseVisualStyleBackColor = True
        '
        'grp2Tab6
        '
        Me.grp2Tab6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp2Tab6.Controls.Add(Me.chkInsertSTEPlink)
        Me.grp2Tab6.Controls.Add(Me.chkInsertDXFlink)
        Me.grp2Tab6.Controls.Add(Me.chkLinkDXF)
        Me.grp2Tab6.Controls.Add(Me.cboPropertyField2)
        Me.grp2Tab6.Controls.Add(Me.Label17)
        Me.grp2Tab6.Location = New System.Drawing.Point(300, 7)
        Me.grp2Tab6.Name = "grp2Tab6"
        Me.grp2Tab6.Size = New System.Drawing.Size(298, 113)
        Me.grp2Tab6.TabIndex = 34
        Me.grp2Tab6.TabStop = False
        Me.grp2Tab6.Text = "Insert File Name on Export"
        '
        'chkInsertSTEPlink
        '
        Me.chkInsertSTEPlink.AutoSize = True
        Me.chkInsertSTEPlink.Location = New System.Drawing.Point(26, 38)
        Me.chkInsertSTEPlink.Name = "chkInsertSTEPlink"
        Me.chkInsertSTEPlink.Size = New System.Drawing.Size(116, 17)
        Me.chkInsertSTEPlink.TabIndex = 36
        Me.chkInsertSTEPlink.Text = "Insert STEP as link"
        Me.chkInsertSTEPlink.UseVisualStyleBackColor = True
        '
        'chkInsertDXFlink
        '
        Me.chkInsertDXFlink.AutoSize = True
        Me.chkInsertDXFlink.Location = New System.Drawing.Point(26, 18)
        Me.chkInsertDXFlink.Name = "chkInsertDXFlink"
        Me.chkInsertDXFlink.Size = New System.Drawing.Size(109, 17)
        Me.chkInsertDXFlink.TabIndex = 35
        Me.chkInsertDXFlink.Text = "Insert DXF as link"
        Me.chkInsertDXFlink.UseVisualStyleBackColor = True
        '
        'chkLinkDXF
        '
        Me.chkLinkDXF.AutoSize = True
        Me.chkLinkDXF.Enabled = False
        Me.chkLinkDXF.Location = New System.Drawing.Point(26, 58)
        Me.chkLinkDXF.Name = "chkLinkDXF"
        Me.chkLinkDXF.Size = New System.Drawing.Size(134, 17)
        Me.chkLinkDXF.TabIndex = 34
        Me.chkLinkDXF.Text = "Insert DXF as iProperty"
        Me.chkLinkDXF.UseVisualStyleBackColor = True
        '
        'cboPropertyField2
        '
        Me.cboPropertyField2.FormattingEnabled = True
        Me.cboPropertyField2.Location = New System.Drawing.Point(104, 81)
        Me.cboPropertyField2.Name = "cboPropertyField2"
        Me.cboPropertyField2.Size = New System.Drawing.Size(151, 21)
        Me.cboPropertyField2.TabIndex = 32
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(34, 82)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(64, 20)
        Me.Label17.TabIndex = 33
        Me.Label17.Text = "iProperty"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.grpPropertiesTextStyle)
        Me.TabPage7.Controls.Add(Me.grpPropertiesTextPosition)
        Me.TabPage7.Controls.Add(Me.grpPropertiesText)
        Me.TabPage7.Controls.Add(Me.grpBendProperties)
        Me.TabPage7.Controls.Add(Me.GroupBox2)
        Me.TabPage7.Controls.Add(Me.chkInsertFileName)
        Me.TabPage7.Controls.Add(Me.chkInsertBendInfo)
        Me.TabPage7.Location = New System.Drawing.Point(4, 49)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage7.Size = New System.Drawing.Size(602, 338)
        Me.TabPage7.TabIndex = 7
        Me.TabPage7.Text = "DXF Post Processor"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'grpPropertiesTextStyle
        '
        Me.grpPropertiesTextStyle.Controls.Add(Me.cboDXFFont)
        Me.grpPropertiesTextStyle.Controls.Add(Me.txtDXFsize)
        Me.grpPropertiesTextStyle.Controls.Add(Me.txtTextHeight)
        Me.grpPropertiesTextStyle.Controls.Add(Me.Label23)
        Me.grpPropertiesTextStyle.Location = New System.Drawing.Point(11, 236)
        Me.grpPropertiesTextStyle.Name = "grpPropertiesTextStyle"
        Me.grpPropertiesTextStyle.Size = New System.Drawing.Size(283, 47)
        Me.grpPropertiesTextStyle.TabIndex = 65
        Me.grpPropertiesTextStyle.TabStop = False
        Me.grpPropertiesTextStyle.Text = "Text Style"
        '
        'cboDXFFont
        '
        Me.cboDXFFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDXFFont.FormattingEnabled = True
        Me.cboDXFFont.Items.AddRange(New Object() {"Arial", "Calibri", "dim", "monotxt", "RomanS", "simplex"})
        Me.cboDXFFont.Location = New System.Drawing.Point(46, 19)
        Me.cboDXFFont.Name = "cboDXFFont"
        Me.cboDXFFont.Size = New System.Drawing.Size(99, 21)
        Me.cboDXFFont.Sorted = True
        Me.cboDXFFont.TabIndex = 54
        '
        'txtDXFsize
        '
        Me.txtDXFsize.DecimalPlaces = 1
        Me.txtDXFsize.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtDXFsize.Location = New System.Drawing.Point(220, 19)
        Me.txtDXFsize.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtDXFsize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDXFsize.Name = "txtDXFsize"
        Me.txtDXFsize.Size = New System.Drawing.Size(53, 20)
        Me.txtDXFsize.TabIndex = 32
        Me.txtDXFsize.Value = New Decimal(New Integer() {30, 0, 0, 65536})
        '
        'txtTextHeight
        '
        Me.txtTextHeight.Location = New System.Drawing.Point(153, 19)
        Me.txtTextHeight.Name = "txtTextHeight"
        Me.txtTextHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTextHeight.Size = New System.Drawing.Size(64, 17)
        Me.txtTextHeight.TabIndex = 15
        Me.txtTextHeight.Text = "Height"
        Me.txtTextHeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(6, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(35, 17)
        Me.Label23.TabIndex = 55
        Me.Label23.Text = "Font"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpPropertiesTextPosition
        '
        Me.grpPropertiesTextPosition.Controls.Add(Me.txtTextPosY)
        Me.grpPropertiesTextPosition.Controls.Add(Me.txtTextPosX)
        Me.grpPropertiesTextPosition.Controls.Add(Me.lblTextPosY)
        Me.grpPropertiesTextPosition.Controls.Add(Me.Label18)
        Me.grpPropertiesTextPosition.Controls.Add(Me.chkDXFtextMid)
        Me.grpPropertiesTextPosition.Location = New System.Drawing.Point(11, 289)
        Me.grpPropertiesTextPosition.Name = "grpPropertiesTextPosition"
        Me.grpPropertiesTextPosition.Size = New System.Drawing.Size(283, 50)
        Me.grpPropertiesTextPosition.TabIndex = 64
        Me.grpPropertiesTextPosition.TabStop = False
        Me.grpPropertiesTextPosition.Text = "Text Position [mm]"
        '
        'txtTextPosY
        '
        Me.txtTextPosY.Location = New System.Drawing.Point(232, 16)
        Me.txtTextPosY.Name = "txtTextPosY"
        Me.txtTextPosY.Size = New System.Drawing.Size(43, 20)
        Me.txtTextPosY.TabIndex = 14
        Me.txtTextPosY.Text = "0"
        '
        'txtTextPosX
        '
        Me.txtTextPosX.Location = New System.Drawing.Point(143, 17)
        Me.txtTextPosX.Name = "txtTextPosX"
        Me.txtTextPosX.Size = New System.Drawing.Size(43, 20)
        Me.txtTextPosX.TabIndex = 16
        Me.txtTextPosX.Text = "0"
        '
        'lblTextPosY
        '
        Me.lblTextPosY.Location = New System.Drawing.Point(190, 16)
        Me.lblTextPosY.Name = "lblTextPosY"
        Me.lblTextPosY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTextPosY.Size = New System.Drawing.Size(38, 17)
        Me.lblTextPosY.TabIndex = 32
        Me.lblTextPosY.Text = "Y"
        Me.lblTextPosY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(98, 17)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(41, 17)
        Me.Label18.TabIndex = 12
        Me.Label18.Text = "X"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkDXFtextMid
        '
        Me.chkDXFtextMid.AutoSize = True
        Me.chkDXFtextMid.Location = New System.Drawing.Point(14, 19)
        Me.chkDXFtextMid.Name = "chkDXFtextMid"
        Me.chkDXFtextMid.Size = New System.Drawing.Size(93, 17)
        Me.chkDXFtextMid.TabIndex = 37
        Me.chkDXFtextMid.Text = "Middle of DXF"
        Me.chkDXFtextMid.UseVisualStyleBackColor = True
        '
        'grpPropertiesText
        '
        Me.grpPropertiesText.Controls.Add(Me.txtSuffixOnDXF)
        Me.grpPropertiesText.Controls.Add(Me.Label10)
        Me.grpPropertiesText.Controls.Add(Me.btnPropRemove)
        Me.grpPropertiesText.Controls.Add(Me.btnPropMoveUp)
        Me.grpPropertiesText.Controls.Add(Me.btnPropMoveDown)
        Me.grpPropertiesText.Controls.Add(Me.btnPropLeft)
        Me.grpPropertiesText.Controls.Add(Me.Label25)
        Me.grpPropertiesText.Controls.Add(Me.txtPrefixOnDXF)
        Me.grpPropertiesText.Controls.Add(Me.cboPropertyOnDXF)
        Me.grpPropertiesText.Controls.Add(Me.Label24)
        Me.grpPropertiesText.Controls.Add(Me.lvwPropertiesText)
        Me.grpPropertiesText.Enabled = False
        Me.grpPropertiesText.Location = New System.Drawing.Point(11, 29)
        Me.grpPropertiesText.Name = "grpPropertiesText"
        Me.grpPropertiesText.Size = New System.Drawing.Size(283, 200)
        Me.grpPropertiesText.TabIndex = 44
        Me.grpPropertiesText.TabStop = False
        Me.grpPropertiesText.Text = "Properties"
        '
        'txtSuffixOnDXF
        '
        Me.txtSuffixOnDXF.Location = New System.Drawing.Point(161, 116)
        Me.txtSuffixOnDXF.Name = "txtSuffixOnDXF"
        Me.txtSuffixOnDXF.Size = New System.Drawing.Size(114, 20)
        Me.txtSuffixOnDXF.TabIndex = 65
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(164, 99)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(33, 13)
        Me.Label10.TabIndex = 64
        Me.Label10.Text = "Suffix"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPropRemove
        '
        Me.btnPropRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPropRemove.Location = New System.Drawing.Point(119, 53)
        Me.btnPropRemove.Name = "btnPropRemove"
        Me.btnPropRemove.Size = New System.Drawing.Size(35, 30)
        Me.btnPropRemove.TabIndex = 63
        Me.btnPropRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPropRemove.UseVisualStyleBackColor = True
        '
        'btnPropMoveUp
        '
        Me.btnPropMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPropMoveUp.Location = New System.Drawing.Point(119, 111)
        Me.btnPropMoveUp.Name = "btnPropMoveUp"
        Me.btnPropMoveUp.Size = New System.Drawing.Size(35, 30)
        Me.btnPropMoveUp.TabIndex = 62
        Me.btnPropMoveUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPropMoveUp.UseVisualStyleBackColor = True
        '
        'btnPropMoveDown
        '
        Me.btnPropMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPropMoveDown.Location = New System.Drawing.Point(119, 146)
        Me.btnPropMoveDown.Name = "btnPropMoveDown"
        Me.btnPropMoveDown.Size = New System.Drawing.Size(35, 30)
        Me.btnPropMoveDown.TabIndex = 61
        Me.btnPropMoveDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPropMoveDown.UseVisualStyleBackColor = True
        '
        'btnPropLeft
        '
        Me.btnPropLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPropLeft.Location = New System.Drawing.Point(119, 18)
        Me.btnPropLeft.Name = "btnPropLeft"
        Me.btnPropLeft.Size = New System.Drawing.Size(35, 30)
        Me.btnPropLeft.TabIndex = 60
        Me.btnPropLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPropLeft.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(164, 58)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(33, 13)
        Me.Label25.TabIndex = 59
        Me.Label25.Text = "Prefix"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrefixOnDXF
        '
        Me.txtPrefixOnDXF.Location = New System.Drawing.Point(161, 75)
        Me.txtPrefixOnDXF.Name = "txtPrefixOnDXF"
        Me.txtPrefixOnDXF.Size = New System.Drawing.Size(114, 20)
        Me.txtPrefixOnDXF.TabIndex = 58
        '
        'cboPropertyOnDXF
        '
        Me.cboPropertyOnDXF.FormattingEnabled = True
        Me.cboPropertyOnDXF.Location = New System.Drawing.Point(161, 34)
        Me.cboPropertyOnDXF.Name = "cboPropertyOnDXF"
        Me.cboPropertyOnDXF.Size = New System.Drawing.Size(114, 21)
        Me.cboPropertyOnDXF.TabIndex = 56
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(164, 17)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(46, 13)
        Me.Label24.TabIndex = 57
        Me.Label24.Text = "Property"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lvwPropertiesText
        '
        Me.lvwPropertiesText.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwPropertiesText.HideSelection = False
        Me.lvwPropertiesText.Location = New System.Drawing.Point(11, 18)
        Me.lvwPropertiesText.MultiSelect = False
        Me.lvwPropertiesText.Name = "lvwPropertiesText"
        Me.lvwPropertiesText.Size = New System.Drawing.Size(103, 156)
        Me.lvwPropertiesText.TabIndex = 52
        Me.lvwPropertiesText.UseCompatibleStateImageBehavior = False
        Me.lvwPropertiesText.View = System.Windows.Forms.View.List
        '
        'grpBendProperties
        '
        Me.grpBendProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpBendProperties.Controls.Add(Me.chkKfactor)
        Me.grpBendProperties.Controls.Add(Me.chkBendRadius)
        Me.grpBendProperties.Controls.Add(Me.Label27)
        Me.grpBendProperties.Controls.Add(Me.Label28)
        Me.grpBendProperties.Controls.Add(Me.chkBendAngle)
        Me.grpBendProperties.Controls.Add(Me.txtPrefixBendUp)
        Me.grpBendProperties.Controls.Add(Me.txtBendDXFsize)
        Me.grpBendProperties.Controls.Add(Me.txtPrefixBendDown)
        Me.grpBendProperties.Controls.Add(Me.chkBendDirection)
        Me.grpBendProperties.Controls.Add(Me.Label26)
        Me.grpBendProperties.Enabled = False
        Me.grpBendProperties.Location = New System.Drawing.Point(298, 29)
        Me.grpBendProperties.Name = "grpBendProperties"
        Me.grpBendProperties.Size = New System.Drawing.Size(299, 93)
        Me.grpBendProperties.TabIndex = 43
        Me.grpBendProperties.TabStop = False
        Me.grpBendProperties.Text = "Bends"
        '
        'chkKfactor
        '
        Me.chkKfactor.AutoSize = True
        Me.chkKfactor.Location = New System.Drawing.Point(93, 38)
        Me.chkKfactor.Name = "chkKfactor"
        Me.chkKfactor.Size = New System.Drawing.Size(65, 17)
        Me.chkKfactor.TabIndex = 46
        Me.chkKfactor.Text = "k-Factor"
        Me.chkKfactor.UseVisualStyleBackColor = True
        '
        'chkBendRadius
        '
        Me.chkBendRadius.AutoSize = True
        Me.chkBendRadius.Location = New System.Drawing.Point(12, 38)
        Me.chkBendRadius.Name = "chkBendRadius"
        Me.chkBendRadius.Size = New System.Drawing.Size(59, 17)
        Me.chkBendRadius.TabIndex = 38
        Me.chkBendRadius.Text = "Radius"
        Me.chkBendRadius.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(142, 63)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(68, 17)
        Me.Label27.TabIndex = 15
        Me.Label27.Text = "Text Height"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(162, 15)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(72, 17)
        Me.Label28.TabIndex = 45
        Me.Label28.Text = "Prefix Down"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkBendAngle
        '
        Me.chkBendAngle.AutoSize = True
        Me.chkBendAngle.Location = New System.Drawing.Point(93, 18)
        Me.chkBendAngle.Name = "chkBendAngle"
        Me.chkBendAngle.Size = New System.Drawing.Size(53, 17)
        Me.chkBendAngle.TabIndex = 37
        Me.chkBendAngle.Text = "Angle"
        Me.chkBendAngle.UseVisualStyleBackColor = True
        '
        'txtPrefixBendUp
        '
        Me.txtPrefixBendUp.Enabled = False
        Me.txtPrefixBendUp.Location = New System.Drawing.Point(240, 38)
        Me.txtPrefixBendUp.Name = "txtPrefixBendUp"
        Me.txtPrefixBendUp.Size = New System.Drawing.Size(50, 20)
        Me.txtPrefixBendUp.TabIndex = 43
        Me.txtPrefixBendUp.Text = "UP"
        '
        'txtBendDXFsize
        '
        Me.txtBendDXFsize.DecimalPlaces = 1
        Me.txtBendDXFsize.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtBendDXFsize.Location = New System.Drawing.Point(215, 63)
        Me.txtBendDXFsize.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtBendDXFsize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtBendDXFsize.Name = "txtBendDXFsize"
        Me.txtBendDXFsize.Size = New System.Drawing.Size(75, 20)
        Me.txtBendDXFsize.TabIndex = 32
        Me.txtBendDXFsize.Value = New Decimal(New Integer() {30, 0, 0, 65536})
        '
        'txtPrefixBendDown
        '
        Me.txtPrefixBendDown.Enabled = False
        Me.txtPrefixBendDown.Location = New System.Drawing.Point(240, 15)
        Me.txtPrefixBendDown.Name = "txtPrefixBendDown"
        Me.txtPrefixBendDown.Size = New System.Drawing.Size(50, 20)
        Me.txtPrefixBendDown.TabIndex = 44
        Me.txtPrefixBendDown.Text = "DOWN"
        '
        'chkBendDirection
        '
        Me.chkBendDirection.AutoSize = True
        Me.chkBendDirection.Location = New System.Drawing.Point(12, 18)
        Me.chkBendDirection.Name = "chkBendDirection"
        Me.chkBendDirection.Size = New System.Drawing.Size(68, 17)
        Me.chkBendDirection.TabIndex = 36
        Me.chkBendDirection.Text = "Direction"
        Me.chkBendDirection.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(173, 38)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(61, 17)
        Me.Label26.TabIndex = 43
        Me.Label26.Text = "Prefix Up"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.pnlThreadHoles)
        Me.GroupBox2.Controls.Add(Me.chkHolesCreateMarker)
        Me.GroupBox2.Controls.Add(Me.chkHolesDecreaseSize)
        Me.GroupBox2.Controls.Add(Me.pnlClearHoles)
        Me.GroupBox2.Location = New System.Drawing.Point(300, 125)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(297, 214)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Holes"
        '
        'pnlThreadHoles
        '
        Me.pnlThreadHoles.Controls.Add(Me.rbnThreadHolesMarker34)
        Me.pnlThreadHoles.Controls.Add(Me.lblClearThreadHolesMax)
        Me.pnlThreadHoles.Controls.Add(Me.Label16)
        Me.pnlThreadHoles.Controls.Add(Me.txtPercentsThreadHoles)
        Me.pnlThreadHoles.Controls.Add(Me.rbnThreadHolesMarkerCross)
        Me.pnlThreadHoles.Controls.Add(Me.rbnHolesMarkerDecrease)
        Me.pnlThreadHoles.Controls.Add(Me.txtDecreaseHoleSize)
        Me.pnlThreadHoles.Enabled = False
        Me.pnlThreadHoles.Location = New System.Drawing.Point(22, 134)
        Me.pnlThreadHoles.Name = "pnlThreadHoles"
        Me.pnlThreadHoles.Size = New System.Drawing.Size(269, 80)
        Me.pnlThreadHoles.TabIndex = 49
        '
        'rbnThreadHolesMarker34
        '
        Me.rbnThreadHolesMarker34.AutoSize = True
        Me.rbnThreadHolesMarker34.Location = New System.Drawing.Point(17, 63)
        Me.rbnThreadHolesMarker34.Name = "rbnThreadHolesMarker34"
        Me.rbnThreadHolesMarker34.Size = New System.Drawing.Size(70, 17)
        Me.rbnThreadHolesMarker34.TabIndex = 53
        Me.rbnThreadHolesMarker34.TabStop = True
        Me.rbnThreadHolesMarker34.Text = "3/4 circle"
        Me.rbnThreadHolesMarker34.UseVisualStyleBackColor = True
        Me.rbnThreadHolesMarker34.Visible = False
        '
        'lblClearThreadHolesMax
        '
        Me.lblClearThreadHolesMax.AutoSize = True
        Me.lblClearThreadHolesMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClearThreadHolesMax.Location = New System.Drawing.Point(217, 5)
        Me.lblClearThreadHolesMax.Name = "lblClearThreadHolesMax"
        Me.lblClearThreadHolesMax.Size = New System.Drawing.Size(29, 13)
        Me.lblClearThreadHolesMax.TabIndex = 52
        Me.lblClearThreadHolesMax.Text = "ALL"
        Me.lblClearThreadHolesMax.Visible = False
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(5, 5)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(144, 13)
        Me.Label16.TabIndex = 51
        Me.Label16.Text = "Ø < percentage (%):"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPercentsThreadHoles
        '
        Me.txtPercentsThreadHoles.Location = New System.Drawing.Point(155, 3)
        Me.txtPercentsThreadHoles.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.txtPercentsThreadHoles.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtPercentsThreadHoles.Name = "txtPercentsThreadHoles"
        Me.txtPercentsThreadHoles.Size = New System.Drawing.Size(52, 20)
        Me.txtPercentsThreadHoles.TabIndex = 50
        Me.txtPercentsThreadHoles.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'rbnThreadHolesMarkerCross
        '
        Me.rbnThreadHolesMarkerCross.AutoSize = True
        Me.rbnThreadHolesMarkerCross.Location = New System.Drawing.Point(17, 45)
        Me.rbnThreadHolesMarkerCross.Name = "rbnThreadHolesMarkerCross"
        Me.rbnThreadHolesMarkerCross.Size = New System.Drawing.Size(86, 17)
        Me.rbnThreadHolesMarkerCross.TabIndex = 49
        Me.rbnThreadHolesMarkerCross.TabStop = True
        Me.rbnThreadHolesMarkerCross.Text = "Cross marker"
        Me.rbnThreadHolesMarkerCross.UseVisualStyleBackColor = True
        '
        'rbnHolesMarkerDecrease
        '
        Me.rbnHolesMarkerDecrease.AutoSize = True
        Me.rbnHolesMarkerDecrease.Location = New System.Drawing.Point(17, 26)
        Me.rbnHolesMarkerDecrease.Name = "rbnHolesMarkerDecrease"
        Me.rbnHolesMarkerDecrease.Size = New System.Drawing.Size(121, 17)
        Me.rbnHolesMarkerDecrease.TabIndex = 48
        Me.rbnHolesMarkerDecrease.TabStop = True
        Me.rbnHolesMarkerDecrease.Text = "Decrease with (mm):"
        Me.rbnHolesMarkerDecrease.UseVisualStyleBackColor = True
        '
        'txtDecreaseHoleSize
        '
        Me.txtDecreaseHoleSize.DecimalPlaces = 1
        Me.txtDecreaseHoleSize.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtDecreaseHoleSize.Location = New System.Drawing.Point(155, 25)
        Me.txtDecreaseHoleSize.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.txtDecreaseHoleSize.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtDecreaseHoleSize.Name = "txtDecreaseHoleSize"
        Me.txtDecreaseHoleSize.Size = New System.Drawing.Size(52, 20)
        Me.txtDecreaseHoleSize.TabIndex = 46
        Me.txtDecreaseHoleSize.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'chkHolesCreateMarker
        '
        Me.chkHolesCreateMarker.AutoSize = True
        Me.chkHolesCreateMarker.Location = New System.Drawing.Point(6, 19)
        Me.chkHolesCreateMarker.Name = "chkHolesCreateMarker"
        Me.chkHolesCreateMarker.Size = New System.Drawing.Size(235, 17)
        Me.chkHolesCreateMarker.TabIndex = 44
        Me.chkHolesCreateMarker.Text = "Edit Clear Holes at Percentage of Thickness"
        Me.chkHolesCreateMarker.UseVisualStyleBackColor = True
        '
        'chkHolesDecreaseSize
        '
        Me.chkHolesDecreaseSize.AutoSize = True
        Me.chkHolesDecreaseSize.Location = New System.Drawing.Point(6, 115)
        Me.chkHolesDecreaseSize.Name = "chkHolesDecreaseSize"
        Me.chkHolesDecreaseSize.Size = New System.Drawing.Size(245, 17)
        Me.chkHolesDecreaseSize.TabIndex = 45
        Me.chkHolesDecreaseSize.Text = "Edit Thread Holes at Percentage of Thickness"
        Me.chkHolesDecreaseSize.UseVisualStyleBackColor = True
        '
        'pnlClearHoles
        '
        Me.pnlClearHoles.Controls.Add(Me.lblClearHolesMax)
        Me.pnlClearHoles.Controls.Add(Me.rbnHolesMarkerCross)
        Me.pnlClearHoles.Controls.Add(Me.rbnHolesMarkerRound)
        Me.pnlClearHoles.Controls.Add(Me.txtHolesMarkerSize)
        Me.pnlClearHoles.Controls.Add(Me.lblPercentsHoles)
        Me.pnlClearHoles.Controls.Add(Me.txtPercentsHoles)
        Me.pnlClearHoles.Enabled = False
        Me.pnlClearHoles.Location = New System.Drawing.Point(21, 38)
        Me.pnlClearHoles.Name = "pnlClearHoles"
        Me.pnlClearHoles.Size = New System.Drawing.Size(269, 66)
        Me.pnlClearHoles.TabIndex = 48
        '
        'lblClearHolesMax
        '
        Me.lblClearHolesMax.AutoSize = True
        Me.lblClearHolesMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClearHolesMax.Location = New System.Drawing.Point(218, 6)
        Me.lblClearHolesMax.Name = "lblClearHolesMax"
        Me.lblClearHolesMax.Size = New System.Drawing.Size(29, 13)
        Me.lblClearHolesMax.TabIndex = 43
        Me.lblClearHolesMax.Text = "ALL"
        Me.lblClearHolesMax.Visible = False
        '
        'rbnHolesMarkerCross
        '
        Me.rbnHolesMarkerCross.AutoSize = True
        Me.rbnHolesMarkerCross.Location = New System.Drawing.Point(17, 45)
        Me.rbnHolesMarkerCross.Name = "rbnHolesMarkerCross"
        Me.rbnHolesMarkerCross.Size = New System.Drawing.Size(86, 17)
        Me.rbnHolesMarkerCross.TabIndex = 42
        Me.rbnHolesMarkerCross.TabStop = True
        Me.rbnHolesMarkerCross.Text = "Cross marker"
        Me.rbnHolesMarkerCross.UseVisualStyleBackColor = True
        '
        'rbnHolesMarkerRound
        '
        Me.rbnHolesMarkerRound.AutoSize = True
        Me.rbnHolesMarkerRound.Location = New System.Drawing.Point(17, 26)
        Me.rbnHolesMarkerRound.Name = "rbnHolesMarkerRound"
        Me.rbnHolesMarkerRound.Size = New System.Drawing.Size(116, 17)
        Me.rbnHolesMarkerRound.TabIndex = 41
        Me.rbnHolesMarkerRound.TabStop = True
        Me.rbnHolesMarkerRound.Text = "Round marker size:"
        Me.rbnHolesMarkerRound.UseVisualStyleBackColor = True
        '
        'txtHolesMarkerSize
        '
        Me.txtHolesMarkerSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtHolesMarkerSize.DecimalPlaces = 2
        Me.txtHolesMarkerSize.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.txtHolesMarkerSize.Location = New System.Drawing.Point(155, 25)
        Me.txtHolesMarkerSize.Maximum = New Decimal(New Integer() {500, 0, 0, 131072})
        Me.txtHolesMarkerSize.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.txtHolesMarkerSize.Name = "txtHolesMarkerSize"
        Me.txtHolesMarkerSize.Size = New System.Drawing.Size(52, 20)
        Me.txtHolesMarkerSize.TabIndex = 40
        Me.txtHolesMarkerSize.Value = New Decimal(New Integer() {5, 0, 0, 131072})
        '
        'lblPercentsHoles
        '
        Me.lblPercentsHoles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPercentsHoles.Location = New System.Drawing.Point(3, 6)
        Me.lblPercentsHoles.Name = "lblPercentsHoles"
        Me.lblPercentsHoles.Size = New System.Drawing.Size(147, 13)
        Me.lblPercentsHoles.TabIndex = 36
        Me.lblPercentsHoles.Text = "Ø < percentage (%):"
        Me.lblPercentsHoles.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPercentsHoles
        '
        Me.txtPercentsHoles.Location = New System.Drawing.Point(155, 3)
        Me.txtPercentsHoles.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.txtPercentsHoles.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtPercentsHoles.Name = "txtPercentsHoles"
        Me.txtPercentsHoles.Size = New System.Drawing.Size(52, 20)
        Me.txtPercentsHoles.TabIndex = 35
        Me.txtPercentsHoles.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'chkInsertFileName
        '
        Me.chkInsertFileName.AutoSize = True
        Me.chkInsertFileName.Location = New System.Drawing.Point(23, 6)
        Me.chkInsertFileName.Name = "chkInsertFileName"
        Me.chkInsertFileName.Size = New System.Drawing.Size(102, 17)
        Me.chkInsertFileName.TabIndex = 39
        Me.chkInsertFileName.Text = "Insert Properties"
        Me.chkInsertFileName.UseVisualStyleBackColor = True
        '
        'chkInsertBendInfo
        '
        Me.chkInsertBendInfo.AutoSize = True
        Me.chkInsertBendInfo.Enabled = False
        Me.chkInsertBendInfo.Location = New System.Drawing.Point(306, 6)
        Me.chkInsertBendInfo.Name = "chkInsertBendInfo"
        Me.chkInsertBendInfo.Size = New System.Drawing.Size(138, 17)
        Me.chkInsertBendInfo.TabIndex = 40
        Me.chkInsertBendInfo.Text = "Insert Bend Information "
        Me.chkInsertBendInfo.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.grpUnfoldCheck)
        Me.TabPage5.Controls.Add(Me.btnOpenBendFolder)
        Me.TabPage5.Controls.Add(Me.grpKfactor)
        Me.TabPage5.Location = New System.Drawing.Point(4, 49)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(602, 338)
        Me.TabPage5.TabIndex = 6
        Me.TabPage5.Text = "Unfold Methods"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'grpUnfoldCheck
        '
        Me.grpUnfoldCheck.Controls.Add(Me.chkCorrectUnfold)
        Me.grpUnfoldCheck.Enabled = False
        Me.grpUnfoldCheck.Location = New System.Drawing.Point(370, 7)
        Me.grpUnfoldCheck.Name = "grpUnfoldCheck"
        Me.grpUnfoldCheck.Size = New System.Drawing.Size(223, 83)
        Me.grpUnfoldCheck.TabIndex = 45
        Me.grpUnfoldCheck.TabStop = False
        Me.grpUnfoldCheck.Text = "Check"
        '
        'chkCorrectUnfold
        '
        Me.chkCorrectUnfold.AutoSize = True
        Me.chkCorrectUnfold.Location = New System.Drawing.Point(19, 19)
        Me.chkCorrectUnfold.Name = "chkCorrectUnfold"
        Me.chkCorrectUnfold.Size = New System.Drawing.Size(148, 17)
        Me.chkCorrectUnfold.TabIndex = 44
        Me.chkCorrectUnfold.Text = "Check for Correct k-factor"
        Me.chkCorrectUnfold.UseVisualStyleBackColor = True
        '
        'btnOpenBendFolder
        '
        Me.btnOpenBendFolder.Location = New System.Drawing.Point(389, 298)
        Me.btnOpenBendFolder.Name = "btnOpenBendFolder"
        Me.btnOpenBendFolder.Size = New System.Drawing.Size(107, 40)
        Me.btnOpenBendFolder.TabIndex = 27
        Me.btnOpenBendFolder.Text = "Open Bend Folder"
        Me.btnOpenBendFolder.UseVisualStyleBackColor = True
        '
        'grpKfactor
        '
        Me.grpKfactor.Controls.Add(Me.DataGridView2)
        Me.grpKfactor.Location = New System.Drawing.Point(10, 7)
        Me.grpKfactor.Name = "grpKfactor"
        Me.grpKfactor.Size = New System.Drawing.Size(353, 334)
        Me.grpKfactor.TabIndex = 26
        Me.grpKfactor.TabStop = False
        Me.grpKfactor.Text = "Linear k-factor (Read Only)"
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToOrderColumns = True
        Me.DataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView2.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.kfactorName, Me.kfactorValue})
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.Location = New System.Drawing.Point(3, 16)
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowHeadersWidth = 30
        Me.DataGridView2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView2.RowTemplate.Height = 18
        Me.DataGridView2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView2.Size = New System.Drawing.Size(347, 315)
        Me.DataGridView2.TabIndex = 18
        '
        'kfactorName
        '
        Me.kfactorName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.kfactorName.FillWeight = 111.9289!
        Me.kfactorName.HeaderText = "Name"
        Me.kfactorName.MinimumWidth = 6
        Me.kfactorName.Name = "kfactorName"
        Me.kfactorName.ReadOnly = True
        '
        'kfactorValue
        '
        Me.kfactorValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.kfactorValue.FillWeight = 38.07107!
        Me.kfactorValue.HeaderText = "Value"
        Me.kfactorValue.MinimumWidth = 120
        Me.kfactorValue.Name = "kfactorValue"
        Me.kfactorValue.ReadOnly = True
        Me.kfactorValue.Width = 120
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpPrintQtyPDF)
        Me.TabPage2.Controls.Add(Me.grpApprenticePrint)
        Me.TabPage2.Controls.Add(Me.grpFolderStructurePDF)
        Me.TabPage2.Controls.Add(Me.GroupBox9)
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 49)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage2.Size = New System.Drawing.Size(602, 338)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "PDF"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grpPrintQtyPDF
        '
        Me.grpPrintQtyPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPrintQtyPDF.Controls.Add(Me.btnPrintQtySettings)
        Me.grpPrintQtyPDF.Controls.Add(Me.chkPrintQTYonPDF)
        Me.grpPrintQtyPDF.Location = New System.Drawing.Point(392, 243)
        Me.grpPrintQtyPDF.Name = "grpPrintQtyPDF"
        Me.grpPrintQtyPDF.Size = New System.Drawing.Size(206, 67)
        Me.grpPrintQtyPDF.TabIndex = 76
        Me.grpPrintQtyPDF.TabStop = False
        Me.grpPrintQtyPDF.Text = "Misc"
        Me.grpPrintQtyPDF.Visible = False
        '
        'btnPrintQtySettings
        '
        Me.btnPrintQtySettings.Location = New System.Drawing.Point(129, 18)
        Me.btnPrintQtySettings.Name = "btnPrintQtySettings"
        Me.btnPrintQtySettings.Size = New System.Drawing.Size(23, 23)
        Me.btnPrintQtySettings.TabIndex = 80
        Me.btnPrintQtySettings.UseVisualStyleBackColor = True
        '
        'chkPrintQTYonPDF
        '
        Me.chkPrintQTYonPDF.AutoSize = True
        Me.chkPrintQTYonPDF.Location = New System.Drawing.Point(13, 24)
        Me.chkPrintQTYonPDF.Name = "chkPrintQTYonPDF"
        Me.chkPrintQTYonPDF.Size = New System.Drawing.Size(78, 17)
        Me.chkPrintQTYonPDF.TabIndex = 29
        Me.chkPrintQTYonPDF.Text = "PDF Notes"
        Me.chkPrintQTYonPDF.UseVisualStyleBackColor = True
        '
        'grpApprenticePrint
        '
        Me.grpApprenticePrint.Controls.Add(Me.btnPDF24)
        Me.grpApprenticePrint.Controls.Add(Me.btnBrowse)
        Me.grpApprenticePrint.Controls.Add(Me.txtApprenticePDF)
        Me.grpApprenticePrint.Controls.Add(Me.lblapprenticePrint)
        Me.grpApprenticePrint.Controls.Add(Me.Label14)
        Me.grpApprenticePrint.Controls.Add(Me.cboPrinter)
        Me.grpApprenticePrint.Location = New System.Drawing.Point(11, 243)
        Me.grpApprenticePrint.Name = "grpApprenticePrint"
        Me.grpApprenticePrint.Size = New System.Drawing.Size(371, 67)
        Me.grpApprenticePrint.TabIndex = 75
        Me.grpApprenticePrint.TabStop = False
        Me.grpApprenticePrint.Text = "Apprentice Print"
        Me.grpApprenticePrint.Visible = False
        '
        'btnPDF24
        '
        Me.btnPDF24.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnPDF24.Location = New System.Drawing.Point(342, 41)
        Me.btnPDF24.Name = "btnPDF24"
        Me.btnPDF24.Size = New System.Drawing.Size(23, 23)
        Me.btnPDF24.TabIndex = 80
        Me.btnPDF24.UseVisualStyleBackColor = True
        Me.btnPDF24.Visible = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(313, 41)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(23, 23)
        Me.btnBrowse.TabIndex = 79
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtApprenticePDF
        '
        Me.txtApprenticePDF.Location = New System.Drawing.Point(145, 43)
        Me.txtApprenticePDF.Name = "txtApprenticePDF"
        Me.txtApprenticePDF.Size = New System.Drawing.Size(158, 20)
        Me.txtApprenticePDF.TabIndex = 78
        '
        'lblapprenticePrint
        '
        Me.lblapprenticePrint.AutoSize = True
        Me.lblapprenticePrint.Location = New System.Drawing.Point(142, 24)
        Me.lblapprenticePrint.Name = "lblapprenticePrint"
        Me.lblapprenticePrint.Size = New System.Drawing.Size(74, 13)
        Me.lblapprenticePrint.TabIndex = 77
        Me.lblapprenticePrint.Text = "Output Folder:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(9, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 13)
        Me.Label14.TabIndex = 76
        Me.Label14.Text = "PDF Printer:"
        '
        'cboPrinter
        '
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.FormattingEnabled = True
        Me.cboPrinter.Location = New System.Drawing.Point(7, 43)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(131, 21)
        Me.cboPrinter.TabIndex = 19
        '
        'grpFolderStructurePDF
        '
        Me.grpFolderStructurePDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFolderStructurePDF.Controls.Add(Me.chkFolderStructurePDF1)
        Me.grpFolderStructurePDF.Controls.Add(Me.chkFolderStructurePDF2)
        Me.grpFolderStructurePDF.Enabled = False
        Me.grpFolderStructurePDF.Location = New System.Drawing.Point(418, 138)
        Me.grpFolderStructurePDF.Name = "grpFolderStructurePDF"
        Me.grpFolderStructurePDF.Size = New System.Drawing.Size(181, 98)
        Me.grpFolderStructurePDF.TabIndex = 31
        Me.grpFolderStructurePDF.TabStop = False
        Me.grpFolderStructurePDF.Text = "Folder Structure"
        '
        'chkFolderStructurePDF1
        '
        Me.chkFolderStructurePDF1.AutoSize = True
        Me.chkFolderStructurePDF1.Location = New System.Drawing.Point(21, 21)
        Me.chkFolderStructurePDF1.Name = "chkFolderStructurePDF1"
        Me.chkFolderStructurePDF1.Size = New System.Drawing.Size(130, 17)
        Me.chkFolderStructurePDF1.TabIndex = 0
        Me.chkFolderStructurePDF1.Text = "Sheet Metal Drawings"
        Me.chkFolderStructurePDF1.UseVisualStyleBackColor = True
        '
        'chkFolderStructurePDF2
        '
        Me.chkFolderStructurePDF2.AutoSize = True
        Me.chkFolderStructurePDF2.Location = New System.Drawing.Point(21, 44)
        Me.chkFolderStructurePDF2.Name = "chkFolderStructurePDF2"
        Me.chkFolderStructurePDF2.Size = New System.Drawing.Size(99, 17)
        Me.chkFolderStructurePDF2.TabIndex = 1
        Me.chkFolderStructurePDF2.Text = "Other Drawings"
        Me.chkFolderStructurePDF2.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.rbnDrawingProps)
        Me.GroupBox9.Controls.Add(Me.rbnModelProps)
        Me.GroupBox9.Controls.Add(Me.Label15)
        Me.GroupBox9.Controls.Add(Me.txtPrefixPdfFileNaming)
        Me.GroupBox9.Controls.Add(Me.Label36)
        Me.GroupBox9.Controls.Add(Me.txtSeparatorPdf)
        Me.GroupBox9.Controls.Add(Me.Label37)
        Me.GroupBox9.Controls.Add(Me.txtSuffixPdfFileNaming)
        Me.GroupBox9.Controls.Add(Me.cboPropertyPdfFileNaming)
        Me.GroupBox9.Controls.Add(Me.Label38)
        Me.GroupBox9.Controls.Add(Me.btnPdfFileNamingRemove)
        Me.GroupBox9.Controls.Add(Me.btnPdfFileNamingMoveUp)
        Me.GroupBox9.Controls.Add(Me.btnPdfFileNamingMoveDown)
        Me.GroupBox9.Controls.Add(Me.btnPdfFileNamingLeft)
        Me.GroupBox9.Controls.Add(Me.lvwPdfFileNaming)
        Me.GroupBox9.Location = New System.Drawing.Point(11, 7)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(283, 229)
        Me.GroupBox9.TabIndex = 29
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "File Naming"
        '
        'rbnDrawingProps
        '
        Me.rbnDrawingProps.AutoSize = True
        Me.rbnDrawingProps.Location = New System.Drawing.Point(21, 203)
        Me.rbnDrawingProps.Name = "rbnDrawingProps"
        Me.rbnDrawingProps.Size = New System.Drawing.Size(114, 17)
        Me.rbnDrawingProps.TabIndex = 78
        Me.rbnDrawingProps.Text = "Drawing Properties"
        Me.rbnDrawingProps.UseVisualStyleBackColor = True
        '
        'rbnModelProps
        '
        Me.rbnModelProps.AutoSize = True
        Me.rbnModelProps.Checked = True
        Me.rbnModelProps.Location = New System.Drawing.Point(21, 180)
        Me.rbnModelProps.Name = "rbnModelProps"
        Me.rbnModelProps.Size = New System.Drawing.Size(104, 17)
        Me.rbnModelProps.TabIndex = 77
        Me.rbnModelProps.TabStop = True
        Me.rbnModelProps.Text = "Model Properties"
        Me.rbnModelProps.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(164, 58)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(33, 13)
        Me.Label15.TabIndex = 76
        Me.Label15.Text = "Prefix"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrefixPdfFileNaming
        '
        Me.txtPrefixPdfFileNaming.Location = New System.Drawing.Point(161, 75)
        Me.txtPrefixPdfFileNaming.Name = "txtPrefixPdfFileNaming"
        Me.txtPrefixPdfFileNaming.Size = New System.Drawing.Size(114, 20)
        Me.txtPrefixPdfFileNaming.TabIndex = 75
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(164, 140)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(47, 13)
        Me.Label36.TabIndex = 74
        Me.Label36.Text = "Delimiter"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSeparatorPdf
        '
        Me.txtSeparatorPdf.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSeparatorPdf.Location = New System.Drawing.Point(161, 157)
        Me.txtSeparatorPdf.Name = "txtSeparatorPdf"
        Me.txtSeparatorPdf.Size = New System.Drawing.Size(114, 20)
        Me.txtSeparatorPdf.TabIndex = 73
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(164, 99)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(33, 13)
        Me.Label37.TabIndex = 72
        Me.Label37.Text = "Suffix"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSuffixPdfFileNaming
        '
        Me.txtSuffixPdfFileNaming.Location = New System.Drawing.Point(161, 116)
        Me.txtSuffixPdfFileNaming.Name = "txtSuffixPdfFileNaming"
        Me.txtSuffixPdfFileNaming.Size = New System.Drawing.Size(114, 20)
        Me.txtSuffixPdfFileNaming.TabIndex = 71
        '
        'cboPropertyPdfFileNaming
        '
        Me.cboPropertyPdfFileNaming.FormattingEnabled = True
        Me.cboPropertyPdfFileNaming.Location = New System.Drawing.Point(161, 34)
        Me.cboPropertyPdfFileNaming.Name = "cboPropertyPdfFileNaming"
        Me.cboPropertyPdfFileNaming.Size = New System.Drawing.Size(114, 21)
        Me.cboPropertyPdfFileNaming.TabIndex = 69
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(164, 17)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label38.Size = New System.Drawing.Size(46, 13)
        Me.Label38.TabIndex = 70
        Me.Label38.Text = "Property"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPdfFileNamingRemove
        '
        Me.btnPdfFileNamingRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPdfFileNamingRemove.Location = New System.Drawing.Point(119, 53)
        Me.btnPdfFileNamingRemove.Name = "btnPdfFileNamingRemove"
        Me.btnPdfFileNamingRemove.Size = New System.Drawing.Size(35, 30)
        Me.btnPdfFileNamingRemove.TabIndex = 67
        Me.btnPdfFileNamingRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPdfFileNamingRemove.UseVisualStyleBackColor = True
        '
        'btnPdfFileNamingMoveUp
        '
        Me.btnPdfFileNamingMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPdfFileNamingMoveUp.Location = New System.Drawing.Point(119, 111)
        Me.btnPdfFileNamingMoveUp.Name = "btnPdfFileNamingMoveUp"
        Me.btnPdfFileNamingMoveUp.Size = New System.Drawing.Size(35, 30)
        Me.btnPdfFileNamingMoveUp.TabIndex = 66
        Me.btnPdfFileNamingMoveUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPdfFileNamingMoveUp.UseVisualStyleBackColor = True
        '
        'btnPdfFileNamingMoveDown
        '
        Me.btnPdfFileNamingMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPdfFileNamingMoveDown.Location = New System.Drawing.Point(119, 146)
        Me.btnPdfFileNamingMoveDown.Name = "btnPdfFileNamingMoveDown"
        Me.btnPdfFileNamingMoveDown.Size = New System.Drawing.Size(35, 30)
        Me.btnPdfFileNamingMoveDown.TabIndex = 65
        Me.btnPdfFileNamingMoveDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPdfFileNamingMoveDown.UseVisualStyleBackColor = True
        '
        'btnPdfFileNamingLeft
        '
        Me.btnPdfFileNamingLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPdfFileNamingLeft.Location = New System.Drawing.Point(119, 18)
        Me.btnPdfFileNamingLeft.Name = "btnPdfFileNamingLeft"
        Me.btnPdfFileNamingLeft.Size = New System.Drawing.Size(35, 30)
        Me.btnPdfFileNamingLeft.TabIndex = 64
        Me.btnPdfFileNamingLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPdfFileNamingLeft.UseVisualStyleBackColor = True
        '
        'lvwPdfFileNaming
        '
        Me.lvwPdfFileNaming.GridLines = True
        Me.lvwPdfFileNaming.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwPdfFileNaming.HideSelection = False
        Me.lvwPdfFileNaming.Location = New System.Drawing.Point(11, 18)
        Me.lvwPdfFileNaming.MultiSelect = False
        Me.lvwPdfFileNaming.Name = "lvwPdfFileNaming"
        Me.lvwPdfFileNaming.Size = New System.Drawing.Size(103, 156)
        Me.lvwPdfFileNaming.TabIndex = 53
        Me.lvwPdfFileNaming.UseCompatibleStateImageBehavior = False
        Me.lvwPdfFileNaming.View = System.Windows.Forms.View.List
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.chkPDFColors)
        Me.GroupBox8.Controls.Add(Me.Label3)
        Me.GroupBox8.Controls.Add(Me.chkPDFLineWeights)
        Me.GroupBox8.Controls.Add(Me.cboPDFResolution)
        Me.GroupBox8.Location = New System.Drawing.Point(300, 7)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(298, 124)
        Me.GroupBox8.TabIndex = 28
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "General"
        '
        'chkPDFColors
        '
        Me.chkPDFColors.AutoSize = True
        Me.chkPDFColors.Location = New System.Drawing.Point(21, 21)
        Me.chkPDFColors.Name = "chkPDFColors"
        Me.chkPDFColors.Size = New System.Drawing.Size(111, 17)
        Me.chkPDFColors.TabIndex = 0
        Me.chkPDFColors.Text = "All colors as black"
        Me.chkPDFColors.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Vector resolution:"
        '
        'chkPDFLineWeights
        '
        Me.chkPDFLineWeights.AutoSize = True
        Me.chkPDFLineWeights.Location = New System.Drawing.Point(21, 44)
        Me.chkPDFLineWeights.Name = "chkPDFLineWeights"
        Me.chkPDFLineWeights.Size = New System.Drawing.Size(156, 17)
        Me.chkPDFLineWeights.TabIndex = 1
        Me.chkPDFLineWeights.Text = "Remove object line weights"
        Me.chkPDFLineWeights.UseVisualStyleBackColor = True
        '
        'cboPDFResolution
        '
        Me.cboPDFResolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPDFResolution.FormattingEnabled = True
        Me.cboPDFResolution.Items.AddRange(New Object() {"150 DPI", "200 DPI", "300 DPI", "400 DPI", "600 DPI", "720 DPI", "1200 DPI", "2400 DPI", "4800 DPI"})
        Me.cboPDFResolution.Location = New System.Drawing.Point(21, 89)
        Me.cboPDFResolution.Name = "cboPDFResolution"
        Me.cboPDFResolution.Size = New System.Drawing.Size(129, 21)
        Me.cboPDFResolution.TabIndex = 2
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbnPDFCurrentSheet)
        Me.GroupBox3.Controls.Add(Me.rbnPDFAllSheets)
        Me.GroupBox3.Location = New System.Drawing.Point(300, 138)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(112, 98)
        Me.GroupBox3.TabIndex = 27
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Print Range"
        '
        'rbnPDFCurrentSheet
        '
        Me.rbnPDFCurrentSheet.AutoSize = True
        Me.rbnPDFCurrentSheet.Checked = True
        Me.rbnPDFCurrentSheet.Location = New System.Drawing.Point(19, 19)
        Me.rbnPDFCurrentSheet.Name = "rbnPDFCurrentSheet"
        Me.rbnPDFCurrentSheet.Size = New System.Drawing.Size(88, 17)
        Me.rbnPDFCurrentSheet.TabIndex = 22
        Me.rbnPDFCurrentSheet.TabStop = True
        Me.rbnPDFCurrentSheet.Text = "Current sheet"
        Me.rbnPDFCurrentSheet.UseVisualStyleBackColor = True
        '
        'rbnPDFAllSheets
        '
        Me.rbnPDFAllSheets.AutoSize = True
        Me.rbnPDFAllSheets.Location = New System.Drawing.Point(19, 42)
        Me.rbnPDFAllSheets.Name = "rbnPDFAllSheets"
        Me.rbnPDFAllSheets.Size = New System.Drawing.Size(70, 17)
        Me.rbnPDFAllSheets.TabIndex = 23
        Me.rbnPDFAllSheets.Text = "All sheets"
        Me.rbnPDFAllSheets.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grpFlatPatternLimits)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 49)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage3.Size = New System.Drawing.Size(602, 338)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "Extents"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grpFlatPatternLimits
        '
        Me.grpFlatPatternLimits.Controls.Add(Me.txtMaxDimension)
        Me.grpFlatPatternLimits.Controls.Add(Me.Label34)
        Me.grpFlatPatternLimits.Location = New System.Drawing.Point(10, 216)
        Me.grpFlatPatternLimits.Name = "grpFlatPatternLimits"
        Me.grpFlatPatternLimits.Size = New System.Drawing.Size(423, 80)
        Me.grpFlatPatternLimits.TabIndex = 30
        Me.grpFlatPatternLimits.TabStop = False
        Me.grpFlatPatternLimits.Text = "Flat Pattern Limits"
        '
        'txtMaxDimension
        '
        Me.txtMaxDimension.Location = New System.Drawing.Point(21, 43)
        Me.txtMaxDimension.Name = "txtMaxDimension"
        Me.txtMaxDimension.Size = New System.Drawing.Size(121, 20)
        Me.txtMaxDimension.TabIndex = 34
        Me.txtMaxDimension.Text = "0"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(15, 20)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(107, 20)
        Me.Label34.TabIndex = 31
        Me.Label34.Text = "Max. Dimension:"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.rbnFractional)
        Me.GroupBox5.Controls.Add(Me.cboExtendsDisplay)
        Me.GroupBox5.Controls.Add(Me.rbnDecimal)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Location = New System.Drawing.Point(10, 124)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(424, 86)
        Me.GroupBox5.TabIndex = 29
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Dimension Format"
        '
        'rbnFractional
        '
        Me.rbnFractional.AutoSize = True
        Me.rbnFractional.Location = New System.Drawing.Point(168, 50)
        Me.rbnFractional.Name = "rbnFractional"
        Me.rbnFractional.Size = New System.Drawing.Size(71, 17)
        Me.rbnFractional.TabIndex = 29
        Me.rbnFractional.Text = "Fractional"
        Me.rbnFractional.UseVisualStyleBackColor = True
        '
        'cboExtendsDisplay
        '
        Me.cboExtendsDisplay.AutoCompleteCustomSource.AddRange(New String() {"0", "1,1", "2,12"})
        Me.cboExtendsDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtendsDisplay.FormattingEnabled = True
        Me.cboExtendsDisplay.Items.AddRange(New Object() {"0", "1,1", "2,12"})
        Me.cboExtendsDisplay.Location = New System.Drawing.Point(21, 46)
        Me.cboExtendsDisplay.Name = "cboExtendsDisplay"
        Me.cboExtendsDisplay.Size = New System.Drawing.Size(121, 21)
        Me.cboExtendsDisplay.TabIndex = 26
        '
        'rbnDecimal
        '
        Me.rbnDecimal.AutoSize = True
        Me.rbnDecimal.Checked = True
        Me.rbnDecimal.Location = New System.Drawing.Point(168, 23)
        Me.rbnDecimal.Name = "rbnDecimal"
        Me.rbnDecimal.Size = New System.Drawing.Size(63, 17)
        Me.rbnDecimal.TabIndex = 28
        Me.rbnDecimal.TabStop = True
        Me.rbnDecimal.Text = "Decimal"
        Me.rbnDecimal.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(147, 20)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Extents Display Precision:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkCreateExtends)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.txtExtendsExpression)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.cboPropertyField)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 7)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(424, 111)
        Me.GroupBox4.TabIndex = 28
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Expression"
        '
        'chkCreateExtends
        '
        Me.chkCreateExtends.AutoSize = True
        Me.chkCreateExtends.Enabled = False
        Me.chkCreateExtends.Location = New System.Drawing.Point(119, 80)
        Me.chkCreateExtends.Name = "chkCreateExtends"
        Me.chkCreateExtends.Size = New System.Drawing.Size(176, 17)
        Me.chkCreateExtends.TabIndex = 30
        Me.chkCreateExtends.Text = "Create/update Extents on Save"
        Me.chkCreateExtends.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(107, 20)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "iProperty:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExtendsExpression
        '
        Me.txtExtendsExpression.Location = New System.Drawing.Point(119, 46)
        Me.txtExtendsExpression.Name = "txtExtendsExpression"
        Me.txtExtendsExpression.Size = New System.Drawing.Size(221, 20)
        Me.txtExtendsExpression.TabIndex = 22
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(107, 20)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Extents expression:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboPropertyField
        '
        Me.cboPropertyField.FormattingEnabled = True
        Me.cboPropertyField.Location = New System.Drawing.Point(119, 19)
        Me.cboPropertyField.Name = "cboPropertyField"
        Me.cboPropertyField.Size = New System.Drawing.Size(221, 21)
        Me.cboPropertyField.TabIndex = 24
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grpAcadTemplateFile)
        Me.TabPage4.Controls.Add(Me.grpDrawingNonSheetMetal)
        Me.TabPage4.Controls.Add(Me.grpFindDrawings)
        Me.TabPage4.Controls.Add(Me.grpipropertyQtyField)
        Me.TabPage4.Controls.Add(Me.grpDrawingSheetMetal)
        Me.TabPage4.Location = New System.Drawing.Point(4, 49)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage4.Size = New System.Drawing.Size(602, 338)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Drawings"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grpAcadTemplateFile
        '
        Me.grpAcadTemplateFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAcadTemplateFile.Controls.Add(Me.btnHelpAcadIni)
        Me.grpAcadTemplateFile.Controls.Add(Me.btnAcadTemplateFile)
        Me.grpAcadTemplateFile.Controls.Add(Me.txtAcadTemplateFile)
        Me.grpAcadTemplateFile.Location = New System.Drawing.Point(306, 167)
        Me.grpAcadTemplateFile.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.grpAcadTemplateFile.Name = "grpAcadTemplateFile"
        Me.grpAcadTemplateFile.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.grpAcadTemplateFile.Size = New System.Drawing.Size(290, 68)
        Me.grpAcadTemplateFile.TabIndex = 34
        Me.grpAcadTemplateFile.TabStop = False
        Me.grpAcadTemplateFile.Text = "AutoCAD ini File"
        '
        'btnHelpAcadIni
        '
        Me.btnHelpAcadIni.Location = New System.Drawing.Point(262, 26)
        Me.btnHelpAcadIni.Name = "btnHelpAcadIni"
        Me.btnHelpAcadIni.Size = New System.Drawing.Size(23, 23)
        Me.btnHelpAcadIni.TabIndex = 82
        Me.btnHelpAcadIni.UseVisualStyleBackColor = True
        '
        'btnAcadTemplateFile
        '
        Me.btnAcadTemplateFile.Location = New System.Drawing.Point(235, 26)
        Me.btnAcadTemplateFile.Name = "btnAcadTemplateFile"
        Me.btnAcadTemplateFile.Size = New System.Drawing.Size(23, 23)
        Me.btnAcadTemplateFile.TabIndex = 81
        Me.btnAcadTemplateFile.UseVisualStyleBackColor = True
        '
        'txtAcadTemplateFile
        '
        Me.txtAcadTemplateFile.Location = New System.Drawing.Point(19, 28)
        Me.txtAcadTemplateFile.Name = "txtAcadTemplateFile"
        Me.txtAcadTemplateFile.Size = New System.Drawing.Size(213, 20)
        Me.txtAcadTemplateFile.TabIndex = 27
        '
        'grpDrawingNonSheetMetal
        '
        Me.grpDrawingNonSheetMetal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDrawingNonSheetMetal.Controls.Add(Me.chkRetrieveModelAnnotations2)
        Me.grpDrawingNonSheetMetal.Controls.Add(Me.Label32)
        Me.grpDrawingNonSheetMetal.Controls.Add(Me.cboDrawingConfig2)
        Me.grpDrawingNonSheetMetal.Controls.Add(Me.Label33)
        Me.grpDrawingNonSheetMetal.Controls.Add(Me.cboDrawingTemplates2)
        Me.grpDrawingNonSheetMetal.Location = New System.Drawing.Point(306, 7)
        Me.grpDrawingNonSheetMetal.Name = "grpDrawingNonSheetMetal"
        Me.grpDrawingNonSheetMetal.Size = New System.Drawing.Size(290, 154)
        Me.grpDrawingNonSheetMetal.TabIndex = 33
        Me.grpDrawingNonSheetMetal.TabStop = False
        Me.grpDrawingNonSheetMetal.Text = "Non Sheet Metal"
        '
        'chkRetrieveModelAnnotations2
        '
        Me.chkRetrieveModelAnnotations2.AutoSize = True
        Me.chkRetrieveModelAnnotations2.Location = New System.Drawing.Point(21, 128)
        Me.chkRetrieveModelAnnotations2.Name = "chkRetrieveModelAnnotations2"
        Me.chkRetrieveModelAnnotations2.Size = New System.Drawing.Size(157, 17)
        Me.chkRetrieveModelAnnotations2.TabIndex = 36
        Me.chkRetrieveModelAnnotations2.Text = "Retrieve Model Annotations"
        Me.chkRetrieveModelAnnotations2.UseVisualStyleBackColor = True
        Me.chkRetrieveModelAnnotations2.Visible = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(22, 76)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(69, 13)
        Me.Label32.TabIndex = 35
        Me.Label32.Text = "Configuration"
        '
        'cboDrawingConfig2
        '
        Me.cboDrawingConfig2.AutoCompleteCustomSource.AddRange(New String() {"Sheet Metal Parts", "All Parts", "All Parts (no Sheet Metal)", "Library Parts", "Sheet Metal iParts"})
        Me.cboDrawingConfig2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDrawingConfig2.FormattingEnabled = True
        Me.cboDrawingConfig2.Location = New System.Drawing.Point(19, 96)
        Me.cboDrawingConfig2.Name = "cboDrawingConfig2"
        Me.cboDrawingConfig2.Size = New System.Drawing.Size(200, 21)
        Me.cboDrawingConfig2.TabIndex = 34
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(24, 26)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(51, 13)
        Me.Label33.TabIndex = 33
        Me.Label33.Text = "Template"
        '
        'cboDrawingTemplates2
        '
        Me.cboDrawingTemplates2.AutoCompleteCustomSource.AddRange(New String() {"Sheet Metal Parts", "All Parts", "All Parts (no Sheet Metal)", "Library Parts", "Sheet Metal iParts"})
        Me.cboDrawingTemplates2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDrawingTemplates2.FormattingEnabled = True
        Me.cboDrawingTemplates2.Location = New System.Drawing.Point(21, 46)
        Me.cboDrawingTemplates2.Name = "cboDrawingTemplates2"
        Me.cboDrawingTemplates2.Size = New System.Drawing.Size(200, 21)
        Me.cboDrawingTemplates2.TabIndex = 32
        '
        'grpFindDrawings
        '
        Me.grpFindDrawings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFindDrawings.Controls.Add(Me.lblFindDrawings)
        Me.grpFindDrawings.Controls.Add(Me.chkFindDrawings)
        Me.grpFindDrawings.Location = New System.Drawing.Point(306, 241)
        Me.grpFindDrawings.Name = "grpFindDrawings"
        Me.grpFindDrawings.Size = New System.Drawing.Size(290, 83)
        Me.grpFindDrawings.TabIndex = 32
        Me.grpFindDrawings.TabStop = False
        Me.grpFindDrawings.Text = "Find Drawings"
        '
        'lblFindDrawings
        '
        Me.lblFindDrawings.AutoSize = True
        Me.lblFindDrawings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFindDrawings.Location = New System.Drawing.Point(12, 43)
        Me.lblFindDrawings.MaximumSize = New System.Drawing.Size(220, 39)
        Me.lblFindDrawings.Name = "lblFindDrawings"
        Me.lblFindDrawings.Size = New System.Drawing.Size(198, 26)
        Me.lblFindDrawings.TabIndex = 31
        Me.lblFindDrawings.Text = "Use this function if your drawings are not" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in the same folder as you" & _
    "r ipt/iam files."
        '
        'chkFindDrawings
        '
        Me.chkFindDrawings.AutoSize = True
        Me.chkFindDrawings.Location = New System.Drawing.Point(13, 23)
        Me.chkFindDrawings.Name = "chkFindDrawings"
        Me.chkFindDrawings.Size = New System.Drawing.Size(137, 17)
        Me.chkFindDrawings.TabIndex = 30
        Me.chkFindDrawings.Text = "Search within all folders"
        Me.chkFindDrawings.UseVisualStyleBackColor = True
        '
        'grpipropertyQtyField
        '
        Me.grpipropertyQtyField.Controls.Add(Me.cboQtyPropertyField)
        Me.grpipropertyQtyField.Location = New System.Drawing.Point(10, 241)
        Me.grpipropertyQtyField.Name = "grpipropertyQtyField"
        Me.grpipropertyQtyField.Size = New System.Drawing.Size(290, 83)
        Me.grpipropertyQtyField.TabIndex = 28
        Me.grpipropertyQtyField.TabStop = False
        Me.grpipropertyQtyField.Text = "iProperty Qty field"
        '
        'cboQtyPropertyField
        '
        Me.cboQtyPropertyField.FormattingEnabled = True
        Me.cboQtyPropertyField.Location = New System.Drawing.Point(20, 19)
        Me.cboQtyPropertyField.Name = "cboQtyPropertyField"
        Me.cboQtyPropertyField.Size = New System.Drawing.Size(200, 21)
        Me.cboQtyPropertyField.TabIndex = 27
        '
        'grpDrawingSheetMetal
        '
        Me.grpDrawingSheetMetal.Controls.Add(Me.chkRetrieveModelAnnotations1)
        Me.grpDrawingSheetMetal.Controls.Add(Me.Label31)
        Me.grpDrawingSheetMetal.Controls.Add(Me.cboDrawingConfig1)
        Me.grpDrawingSheetMetal.Controls.Add(Me.Label9)
        Me.grpDrawingSheetMetal.Controls.Add(Me.chkCreateBendLines)
        Me.grpDrawingSheetMetal.Controls.Add(Me.txtInsertSheetMetalPartsList)
        Me.grpDrawingSheetMetal.Controls.Add(Me.chkInsertSheetMetalPartsList)
        Me.grpDrawingSheetMetal.Controls.Add(Me.Label30)
        Me.grpDrawingSheetMetal.Controls.Add(Me.cboDrawingTemplates1)
        Me.grpDrawingSheetMetal.Location = New System.Drawing.Point(10, 7)
        Me.grpDrawingSheetMetal.Name = "grpDrawingSheetMetal"
        Me.grpDrawingSheetMetal.Size = New System.Drawing.Size(290, 228)
        Me.grpDrawingSheetMetal.TabIndex = 24
        Me.grpDrawingSheetMetal.TabStop = False
        Me.grpDrawingSheetMetal.Text = "Sheet Metal"
        '
        'chkRetrieveModelAnnotations1
        '
        Me.chkRetrieveModelAnnotations1.AutoSize = True
        Me.chkRetrieveModelAnnotations1.Location = New System.Drawing.Point(20, 128)
        Me.chkRetrieveModelAnnotations1.Name = "chkRetrieveModelAnnotations1"
        Me.chkRetrieveModelAnnotations1.Size = New System.Drawing.Size(157, 17)
        Me.chkRetrieveModelAnnotations1.TabIndex = 37
        Me.chkRetrieveModelAnnotations1.Text = "Retrieve Model Annotations"
        Me.chkRetrieveModelAnnotations1.UseVisualStyleBackColor = True
        Me.chkRetrieveModelAnnotations1.Visible = False
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(22, 76)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(69, 13)
        Me.Label31.TabIndex = 31
        Me.Label31.Text = "Configuration"
        '
        'cboDrawingConfig1
        '
        Me.cboDrawingConfig1.AutoCompleteCustomSource.AddRange(New String() {"Sheet Metal Parts", "All Parts", "All Parts (no Sheet Metal)", "Library Parts", "Sheet Metal iParts"})
        Me.cboDrawingConfig1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDrawingConfig1.FormattingEnabled = True
        Me.cboDrawingConfig1.Location = New System.Drawing.Point(19, 96)
        Me.cboDrawingConfig1.Name = "cboDrawingConfig1"
        Me.cboDrawingConfig1.Size = New System.Drawing.Size(200, 21)
        Me.cboDrawingConfig1.TabIndex = 30
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(27, 192)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(58, 17)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Name:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkCreateBendLines
        '
        Me.chkCreateBendLines.AutoSize = True
        Me.chkCreateBendLines.Location = New System.Drawing.Point(21, 149)
        Me.chkCreateBendLines.Name = "chkCreateBendLines"
        Me.chkCreateBendLines.Size = New System.Drawing.Size(116, 17)
        Me.chkCreateBendLines.TabIndex = 29
        Me.chkCreateBendLines.Text = "Create Bend Notes"
        Me.chkCreateBendLines.UseVisualStyleBackColor = True
        '
        'txtInsertSheetMetalPartsList
        '
        Me.txtInsertSheetMetalPartsList.Enabled = False
        Me.txtInsertSheetMetalPartsList.Location = New System.Drawing.Point(85, 192)
        Me.txtInsertSheetMetalPartsList.Name = "txtInsertSheetMetalPartsList"
        Me.txtInsertSheetMetalPartsList.Size = New System.Drawing.Size(136, 20)
        Me.txtInsertSheetMetalPartsList.TabIndex = 26
        '
        'chkInsertSheetMetalPartsList
        '
        Me.chkInsertSheetMetalPartsList.AutoSize = True
        Me.chkInsertSheetMetalPartsList.Location = New System.Drawing.Point(21, 170)
        Me.chkInsertSheetMetalPartsList.Name = "chkInsertSheetMetalPartsList"
        Me.chkInsertSheetMetalPartsList.Size = New System.Drawing.Size(93, 17)
        Me.chkInsertSheetMetalPartsList.TabIndex = 25
        Me.chkInsertSheetMetalPartsList.Text = "Insert Part List"
        Me.chkInsertSheetMetalPartsList.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(24, 26)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(51, 13)
        Me.Label30.TabIndex = 23
        Me.Label30.Text = "Template"
        '
        'cboDrawingTemplates1
        '
        Me.cboDrawingTemplates1.AutoCompleteCustomSource.AddRange(New String() {"Sheet Metal Parts", "All Parts", "All Parts (no Sheet Metal)", "Library Parts", "Sheet Metal iParts"})
        Me.cboDrawingTemplates1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDrawingTemplates1.FormattingEnabled = True
        Me.cboDrawingTemplates1.Location = New System.Drawing.Point(21, 46)
        Me.cboDrawingTemplates1.Name = "cboDrawingTemplates1"
        Me.cboDrawingTemplates1.Size = New System.Drawing.Size(200, 21)
        Me.cboDrawingTemplates1.TabIndex = 22
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.GroupBox6)
        Me.TabPage8.Controls.Add(Me.grpWorkCenters)
        Me.TabPage8.Location = New System.Drawing.Point(4, 49)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(602, 338)
        Me.TabPage8.TabIndex = 8
        Me.TabPage8.Text = "Work Centers"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.chkFormTitle)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.cboJobNumber)
        Me.GroupBox6.Location = New System.Drawing.Point(13, 265)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(584, 70)
        Me.GroupBox6.TabIndex = 29
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Job Info iProperties"
        '
        'chkFormTitle
        '
        Me.chkFormTitle.AutoSize = True
        Me.chkFormTitle.Location = New System.Drawing.Point(37, 48)
        Me.chkFormTitle.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.chkFormTitle.Name = "chkFormTitle"
        Me.chkFormTitle.Size = New System.Drawing.Size(206, 17)
        Me.chkFormTitle.TabIndex = 36
        Me.chkFormTitle.Text = "Show Job Number in top of Main Form"
        Me.chkFormTitle.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(80, 20)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Job Number"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboJobNumber
        '
        Me.cboJobNumber.FormattingEnabled = True
        Me.cboJobNumber.Location = New System.Drawing.Point(92, 23)
        Me.cboJobNumber.Name = "cboJobNumber"
        Me.cboJobNumber.Size = New System.Drawing.Size(107, 21)
        Me.cboJobNumber.TabIndex = 28
        '
        'grpWorkCenters
        '
        Me.grpWorkCenters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpWorkCenters.Controls.Add(Me.dgvWorkCenters)
        Me.grpWorkCenters.Location = New System.Drawing.Point(10, 7)
        Me.grpWorkCenters.Name = "grpWorkCenters"
        Me.grpWorkCenters.Size = New System.Drawing.Size(587, 252)
        Me.grpWorkCenters.TabIndex = 27
        Me.grpWorkCenters.TabStop = False
        Me.grpWorkCenters.Text = "Work Centers"
        '
        'dgvWorkCenters
        '
        Me.dgvWorkCenters.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvWorkCenters.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvWorkCenters.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvWorkCenters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvWorkCenters.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvWorkCentersColumnActive, Me.Column1, Me.dgvWorkCentersColumn1, Me.dgvWorkCentersColumn2, Me.dgvWorkCentersColumn3})
        Me.dgvWorkCenters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvWorkCenters.Location = New System.Drawing.Point(3, 16)
        Me.dgvWorkCenters.MultiSelect = False
        Me.dgvWorkCenters.Name = "dgvWorkCenters"
        Me.dgvWorkCenters.RowHeadersVisible = False
        Me.dgvWorkCenters.RowHeadersWidth = 30
        Me.dgvWorkCenters.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvWorkCenters.RowTemplate.Height = 18
        Me.dgvWorkCenters.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWorkCenters.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvWorkCenters.Size = New System.Drawing.Size(581, 233)
        Me.dgvWorkCenters.TabIndex = 18
        '
        'dgvWorkCentersColumnActive
        '
        Me.dgvWorkCentersColumnActive.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.dgvWorkCentersColumnActive.HeaderText = "Active"
        Me.dgvWorkCentersColumnActive.MinimumWidth = 55
        Me.dgvWorkCentersColumnActive.Name = "dgvWorkCentersColumnActive"
        Me.dgvWorkCentersColumnActive.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWorkCentersColumnActive.Width = 55
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column1.HeaderText = "Default"
        Me.Column1.MinimumWidth = 6
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.Width = 47
        '
        'dgvWorkCentersColumn1
        '
        Me.dgvWorkCentersColumn1.HeaderText = "Name"
        Me.dgvWorkCentersColumn1.MinimumWidth = 120
        Me.dgvWorkCentersColumn1.Name = "dgvWorkCentersColumn1"
        '
        'dgvWorkCentersColumn2
        '
        Me.dgvWorkCentersColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvWorkCentersColumn2.FillWeight = 38.07107!
        Me.dgvWorkCentersColumn2.HeaderText = "Edit"
        Me.dgvWorkCentersColumn2.MinimumWidth = 150
        Me.dgvWorkCentersColumn2.Name = "dgvWorkCentersColumn2"
        Me.dgvWorkCentersColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWorkCentersColumn2.Width = 150
        '
        'dgvWorkCentersColumn3
        '
        Me.dgvWorkCentersColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvWorkCentersColumn3.FillWeight = 150.0!
        Me.dgvWorkCentersColumn3.HeaderText = "Document Type"
        Me.dgvWorkCentersColumn3.MinimumWidth = 150
        Me.dgvWorkCentersColumn3.Name = "dgvWorkCentersColumn3"
        Me.dgvWorkCentersColumn3.ReadOnly = True
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.GroupBox12)
        Me.TabPage9.Controls.Add(Me.GroupBox11)
        Me.TabPage9.Controls.Add(Me.GroupBox10)
        Me.TabPage9.Controls.Add(Me.grpFolderStructureSTEP)
        Me.TabPage9.Location = New System.Drawing.Point(4, 49)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(602, 338)
        Me.TabPage9.TabIndex = 9
        Me.TabPage9.Text = "STEP"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox12.Controls.Add(Me.Label6)
        Me.GroupBox12.Controls.Add(Me.txtPrefixStepFileNaming)
        Me.GroupBox12.Controls.Add(Me.Label12)
        Me.GroupBox12.Controls.Add(Me.txtSeparatorStp)
        Me.GroupBox12.Controls.Add(Me.Label20)
        Me.GroupBox12.Controls.Add(Me.txtSuffixStepFileNaming)
        Me.GroupBox12.Controls.Add(Me.cboPropertyStepFileNaming)
        Me.GroupBox12.Controls.Add(Me.Label22)
        Me.GroupBox12.Controls.Add(Me.btnStepFileNamingRemove)
        Me.GroupBox12.Controls.Add(Me.btnStepFileNamingMoveUp)
        Me.GroupBox12.Controls.Add(Me.btnStepFileNamingMoveDown)
        Me.GroupBox12.Controls.Add(Me.btnStepFileNamingLeft)
        Me.GroupBox12.Controls.Add(Me.lvwStepFileNaming)
        Me.GroupBox12.Location = New System.Drawing.Point(11, 7)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(283, 205)
        Me.GroupBox12.TabIndex = 42
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "File Naming"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(164, 58)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(33, 13)
        Me.Label6.TabIndex = 76
        Me.Label6.Text = "Prefix"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrefixStepFileNaming
        '
        Me.txtPrefixStepFileNaming.Location = New System.Drawing.Point(161, 75)
        Me.txtPrefixStepFileNaming.Name = "txtPrefixStepFileNaming"
        Me.txtPrefixStepFileNaming.Size = New System.Drawing.Size(114, 20)
        Me.txtPrefixStepFileNaming.TabIndex = 75
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(164, 140)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(47, 13)
        Me.Label12.TabIndex = 74
        Me.Label12.Text = "Delimiter"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSeparatorStp
        '
        Me.txtSeparatorStp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSeparatorStp.Location = New System.Drawing.Point(161, 157)
        Me.txtSeparatorStp.Name = "txtSeparatorStp"
        Me.txtSeparatorStp.Size = New System.Drawing.Size(114, 20)
        Me.txtSeparatorStp.TabIndex = 73
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(164, 99)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(33, 13)
        Me.Label20.TabIndex = 72
        Me.Label20.Text = "Suffix"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSuffixStepFileNaming
        '
        Me.txtSuffixStepFileNaming.Location = New System.Drawing.Point(161, 116)
        Me.txtSuffixStepFileNaming.Name = "txtSuffixStepFileNaming"
        Me.txtSuffixStepFileNaming.Size = New System.Drawing.Size(114, 20)
        Me.txtSuffixStepFileNaming.TabIndex = 71
        '
        'cboPropertyStepFileNaming
        '
        Me.cboPropertyStepFileNaming.FormattingEnabled = True
        Me.cboPropertyStepFileNaming.Location = New System.Drawing.Point(161, 34)
        Me.cboPropertyStepFileNaming.Name = "cboPropertyStepFileNaming"
        Me.cboPropertyStepFileNaming.Size = New System.Drawing.Size(114, 21)
        Me.cboPropertyStepFileNaming.TabIndex = 69
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(164, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(46, 13)
        Me.Label22.TabIndex = 70
        Me.Label22.Text = "Property"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnStepFileNamingRemove
        '
        Me.btnStepFileNamingRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStepFileNamingRemove.Location = New System.Drawing.Point(119, 53)
        Me.btnStepFileNamingRemove.Name = "btnStepFileNamingRemove"
        Me.btnStepFileNamingRemove.Size = New System.Drawing.Size(35, 30)
        Me.btnStepFileNamingRemove.TabIndex = 67
        Me.btnStepFileNamingRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStepFileNamingRemove.UseVisualStyleBackColor = True
        '
        'btnStepFileNamingMoveUp
        '
        Me.btnStepFileNamingMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStepFileNamingMoveUp.Location = New System.Drawing.Point(119, 111)
        Me.btnStepFileNamingMoveUp.Name = "btnStepFileNamingMoveUp"
        Me.btnStepFileNamingMoveUp.Size = New System.Drawing.Size(35, 30)
        Me.btnStepFileNamingMoveUp.TabIndex = 66
        Me.btnStepFileNamingMoveUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStepFileNamingMoveUp.UseVisualStyleBackColor = True
        '
        'btnStepFileNamingMoveDown
        '
        Me.btnStepFileNamingMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStepFileNamingMoveDown.Location = New System.Drawing.Point(119, 146)
        Me.btnStepFileNamingMoveDown.Name = "btnStepFileNamingMoveDown"
        Me.btnStepFileNamingMoveDown.Size = New System.Drawing.Size(35, 30)
        Me.btnStepFileNamingMoveDown.TabIndex = 65
        Me.btnStepFileNamingMoveDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStepFileNamingMoveDown.UseVisualStyleBackColor = True
        '
        'btnStepFileNamingLeft
        '
        Me.btnStepFileNamingLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStepFileNamingLeft.Location = New System.Drawing.Point(119, 18)
        Me.btnStepFileNamingLeft.Name = "btnStepFileNamingLeft"
        Me.btnStepFileNamingLeft.Size = New System.Drawing.Size(35, 30)
        Me.btnStepFileNamingLeft.TabIndex = 64
        Me.btnStepFileNamingLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStepFileNamingLeft.UseVisualStyleBackColor = True
        '
        'lvwStepFileNaming
        '
        Me.lvwStepFileNaming.GridLines = True
        Me.lvwStepFileNaming.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwStepFileNaming.HideSelection = False
        Me.lvwStepFileNaming.Location = New System.Drawing.Point(11, 18)
        Me.lvwStepFileNaming.MultiSelect = False
        Me.lvwStepFileNaming.Name = "lvwStepFileNaming"
        Me.lvwStepFileNaming.Size = New System.Drawing.Size(103, 156)
        Me.lvwStepFileNaming.TabIndex = 53
        Me.lvwStepFileNaming.UseCompatibleStateImageBehavior = False
        Me.lvwStepFileNaming.View = System.Windows.Forms.View.List
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.cboSTEPFormat2)
        Me.GroupBox11.Location = New System.Drawing.Point(300, 166)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(296, 46)
        Me.GroupBox11.TabIndex = 41
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "STEP format"
        '
        'cboSTEPFormat2
        '
        Me.cboSTEPFormat2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSTEPFormat2.FormattingEnabled = True
        Me.cboSTEPFormat2.Items.AddRange(New Object() {"203", "214", "242"})
        Me.cboSTEPFormat2.Location = New System.Drawing.Point(9, 19)
        Me.cboSTEPFormat2.Name = "cboSTEPFormat2"
        Me.cboSTEPFormat2.Size = New System.Drawing.Size(135, 21)
        Me.cboSTEPFormat2.TabIndex = 20
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkInsertSTEP2link)
        Me.GroupBox10.Location = New System.Drawing.Point(300, 110)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(296, 50)
        Me.GroupBox10.TabIndex = 40
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Insert File Name on Export"
        '
        'chkInsertSTEP2link
        '
        Me.chkInsertSTEP2link.AutoSize = True
        Me.chkInsertSTEP2link.Location = New System.Drawing.Point(26, 18)
        Me.chkInsertSTEP2link.Name = "chkInsertSTEP2link"
        Me.chkInsertSTEP2link.Size = New System.Drawing.Size(116, 17)
        Me.chkInsertSTEP2link.TabIndex = 39
        Me.chkInsertSTEP2link.Text = "Insert STEP as link"
        Me.chkInsertSTEP2link.UseVisualStyleBackColor = True
        '
        'grpFolderStructureSTEP
        '
        Me.grpFolderStructureSTEP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFolderStructureSTEP.Controls.Add(Me.Label8)
        Me.grpFolderStructureSTEP.Controls.Add(Me.cboSubFolderSTEP)
        Me.grpFolderStructureSTEP.Controls.Add(Me.Label11)
        Me.grpFolderStructureSTEP.Controls.Add(Me.cboTopFolderSTEP)
        Me.grpFolderStructureSTEP.Controls.Add(Me.chkCreateFoldersSTEP)
        Me.grpFolderStructureSTEP.Enabled = False
        Me.grpFolderStructureSTEP.Location = New System.Drawing.Point(300, 7)
        Me.grpFolderStructureSTEP.Name = "grpFolderStructureSTEP"
        Me.grpFolderStructureSTEP.Size = New System.Drawing.Size(296, 97)
        Me.grpFolderStructureSTEP.TabIndex = 37
        Me.grpFolderStructureSTEP.TabStop = False
        Me.grpFolderStructureSTEP.Text = "Folder Structure"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 67)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(92, 20)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Sub Folder"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboSubFolderSTEP
        '
        Me.cboSubFolderSTEP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubFolderSTEP.FormattingEnabled = True
        Me.cboSubFolderSTEP.Items.AddRange(New Object() {"Material", "Nothing"})
        Me.cboSubFolderSTEP.Location = New System.Drawing.Point(104, 66)
        Me.cboSubFolderSTEP.Name = "cboSubFolderSTEP"
        Me.cboSubFolderSTEP.Size = New System.Drawing.Size(123, 21)
        Me.cboSubFolderSTEP.TabIndex = 35
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(92, 20)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "Top Folder"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTopFolderSTEP
        '
        Me.cboTopFolderSTEP.FormattingEnabled = True
        Me.cboTopFolderSTEP.Location = New System.Drawing.Point(104, 39)
        Me.cboTopFolderSTEP.Name = "cboTopFolderSTEP"
        Me.cboTopFolderSTEP.Size = New System.Drawing.Size(123, 21)
        Me.cboTopFolderSTEP.TabIndex = 21
        '
        'chkCreateFoldersSTEP
        '
        Me.chkCreateFoldersSTEP.AutoSize = True
        Me.chkCreateFoldersSTEP.Location = New System.Drawing.Point(26, 18)
        Me.chkCreateFoldersSTEP.Name = "chkCreateFoldersSTEP"
        Me.chkCreateFoldersSTEP.Size = New System.Drawing.Size(135, 17)
        Me.chkCreateFoldersSTEP.TabIndex = 20
        Me.chkCreateFoldersSTEP.Text = "Create Folder Structure"
        Me.chkCreateFoldersSTEP.UseVisualStyleBackColor = True
        '
        'btnImportSettings
        '
        Me.btnImportSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImportSettings.Location = New System.Drawing.Point(182, 7)
        Me.btnImportSettings.Name = "btnImportSettings"
        Me.btnImportSettings.Size = New System.Drawing.Size(80, 30)
        Me.btnImportSettings.TabIndex = 9
        Me.btnImportSettings.Text = "Import..."
        Me.btnImportSettings.UseVisualStyleBackColor = True
        '
        'btnExportSettings
        '
        Me.btnExportSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExportSettings.Location = New System.Drawing.Point(268, 7)
        Me.btnExportSettings.Name = "btnExportSettings"
        Me.btnExportSettings.Size = New System.Drawing.Size(80, 30)
        Me.btnExportSettings.TabIndex = 10
        Me.btnExportSettings.Text = "Export..."
        Me.btnExportSettings.UseVisualStyleBackColor = True
        '
        'tt2
        '
        Me.tt2.AutoPopDelay = 500000
        Me.tt2.InitialDelay = 500
        Me.tt2.IsBalloon = True
        Me.tt2.ReshowDelay = 100
        Me.tt2.ShowAlways = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancelSettings)
        Me.Panel1.Controls.Add(Me.btnExportSettings)
        Me.Panel1.Controls.Add(Me.btnApplySettings)
        Me.Panel1.Controls.Add(Me.btnImportSettings)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 468)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(620, 47)
        Me.Panel1.TabIndex = 11
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Location = New System.Drawing.Point(6, 12)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(610, 391)
        Me.Panel2.TabIndex = 12
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewCheckBoxColumn1.HeaderText = "On"
        Me.DataGridViewCheckBoxColumn1.MinimumWidth = 6
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'DataGridViewCheckBoxColumn2
        '
        Me.DataGridViewCheckBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewCheckBoxColumn2.HeaderText = "Default"
        Me.DataGridViewCheckBoxColumn2.MinimumWidth = 6
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'DataGridViewCheckBoxColumn3
        '
        Me.DataGridViewCheckBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewCheckBoxColumn3.HeaderText = "Default"
        Me.DataGridViewCheckBoxColumn3.MinimumWidth = 6
        Me.DataGridViewCheckBoxColumn3.Name = "DataGridViewCheckBoxColumn3"
        Me.DataGridViewCheckBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'grpLayerConfig
        '
        Me.grpLayerConfig.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLayerConfig.Controls.Add(Me.lblInvProperty)
        Me.grpLayerConfig.Controls.Add(Me.btnDesignData)
        Me.grpLayerConfig.Controls.Add(Me.btnDeleteConfig)
        Me.grpLayerConfig.Controls.Add(Me.txtLayerConfigName)
        Me.grpLayerConfig.Controls.Add(Me.btnNewConfig)
        Me.grpLayerConfig.Controls.Add(Me.cboInvPropertyValue)
        Me.grpLayerConfig.Controls.Add(Me.cboLayerConfig)
        Me.grpLayerConfig.Location = New System.Drawing.Point(0, 1)
        Me.grpLayerConfig.Name = "grpLayerConfig"
        Me.grpLayerConfig.Size = New System.Drawing.Size(604, 51)
        Me.grpLayerConfig.TabIndex = 38
        Me.grpLayerConfig.TabStop = False
        Me.grpLayerConfig.Text = "Configurations"
        '
        'lblInvProperty
        '
        Me.lblInvProperty.AutoSize = True
        Me.lblInvProperty.Location = New System.Drawing.Point(291, 7)
        Me.lblInvProperty.Name = "lblInvProperty"
        Me.lblInvProperty.Size = New System.Drawing.Size(35, 13)
        Me.lblInvProperty.TabIndex = 66
        Me.lblInvProperty.Text = "Name"
        Me.lblInvProperty.Visible = False
        '
        'btnDesignData
        '
        Me.btnDesignData.Location = New System.Drawing.Point(477, 12)
        Me.btnDesignData.Name = "btnDesignData"
        Me.btnDesignData.Size = New System.Drawing.Size(116, 30)
        Me.btnDesignData.TabIndex = 37
        Me.btnDesignData.Text = "Open Eldevo Folder"
        Me.btnDesignData.UseVisualStyleBackColor = True
        '
        'btnDeleteConfig
        '
        Me.btnDeleteConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteConfig.Enabled = False
        Me.btnDeleteConfig.Location = New System.Drawing.Point(389, 13)
        Me.btnDeleteConfig.Name = "btnDeleteConfig"
        Me.btnDeleteConfig.Size = New System.Drawing.Size(35, 30)
        Me.btnDeleteConfig.TabIndex = 64
        Me.btnDeleteConfig.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDeleteConfig.UseVisualStyleBackColor = True
        '
        'txtLayerConfigName
        '
        Me.txtLayerConfigName.Enabled = False
        Me.txtLayerConfigName.Location = New System.Drawing.Point(154, 20)
        Me.txtLayerConfigName.Name = "txtLayerConfigName"
        Me.txtLayerConfigName.Size = New System.Drawing.Size(128, 20)
        Me.txtLayerConfigName.TabIndex = 35
        '
        'btnNewConfig
        '
        Me.btnNewConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNewConfig.Location = New System.Drawing.Point(430, 12)
        Me.btnNewConfig.Name = "btnNewConfig"
        Me.btnNewConfig.Size = New System.Drawing.Size(40, 30)
        Me.btnNewConfig.TabIndex = 38
        Me.btnNewConfig.Text = "New"
        Me.btnNewConfig.UseVisualStyleBackColor = True
        '
        'cboInvPropertyValue
        '
        Me.cboInvPropertyValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInvPropertyValue.FormattingEnabled = True
        Me.cboInvPropertyValue.Location = New System.Drawing.Point(288, 20)
        Me.cboInvPropertyValue.Name = "cboInvPropertyValue"
        Me.cboInvPropertyValue.Size = New System.Drawing.Size(98, 21)
        Me.cboInvPropertyValue.TabIndex = 33
        Me.cboInvPropertyValue.Visible = False
        '
        'cboLayerConfig
        '
        Me.cboLayerConfig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLayerConfig.Enabled = False
        Me.cboLayerConfig.FormattingEnabled = True
        Me.cboLayerConfig.Location = New System.Drawing.Point(6, 20)
        Me.cboLayerConfig.Name = "cboLayerConfig"
        Me.cboLayerConfig.Size = New System.Drawing.Size(143, 21)
        Me.cboLayerConfig.TabIndex = 32
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.grpLayerConfig)
        Me.Panel3.Location = New System.Drawing.Point(9, 406)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(604, 52)
        Me.Panel3.TabIndex = 39
        '
        'frmSheetMetalSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(628, 515)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(644, 736)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(644, 553)
        Me.Name = "frmSheetMetalSettings"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Publish Tool Settings"
        Me.TopMost = True
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.grpLayers.ResumeLayout(False)
        CType(Me.dgvLayers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDWGformat.ResumeLayout(False)
        Me.grpSplineSim.ResumeLayout(False)
        CType(Me.picSpline, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDXFformat.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.grpPartsList.ResumeLayout(False)
        Me.grpPartsList.PerformLayout()
        Me.grpFileLocationJobs.ResumeLayout(False)
        Me.grpFileLocationJobs.PerformLayout()
        Me.grp1Tab6.ResumeLayout(False)
        Me.grp1Tab6.PerformLayout()
        Me.grpFolderStructure.ResumeLayout(False)
        Me.grpFolderStructure.PerformLayout()
        Me.grp2Tab6.ResumeLayout(False)
        Me.grp2Tab6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.grpPropertiesTextStyle.ResumeLayout(False)
        CType(Me.txtDXFsize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPropertiesTextPosition.ResumeLayout(False)
        Me.grpPropertiesTextPosition.PerformLayout()
        Me.grpPropertiesText.ResumeLayout(False)
        Me.grpPropertiesText.PerformLayout()
        Me.grpBendProperties.ResumeLayout(False)
        Me.grpBendProperties.PerformLayout()
        CType(Me.txtBendDXFsize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlThreadHoles.ResumeLayout(False)
        Me.pnlThreadHoles.PerformLayout()
        CType(Me.txtPercentsThreadHoles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDecreaseHoleSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlClearHoles.ResumeLayout(False)
        Me.pnlClearHoles.PerformLayout()
        CType(Me.txtHolesMarkerSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercentsHoles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.grpUnfoldCheck.ResumeLayout(False)
        Me.grpUnfoldCheck.PerformLayout()
        Me.grpKfactor.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.grpPrintQtyPDF.ResumeLayout(False)
        Me.grpPrintQtyPDF.PerformLayout()
        Me.grpApprenticePrint.ResumeLayout(False)
        Me.grpApprenticePrint.PerformLayout()
        Me.grpFolderStructurePDF.ResumeLayout(False)
        Me.grpFolderStructurePDF.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.grpFlatPatternLimits.ResumeLayout(False)
        Me.grpFlatPatternLimits.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.grpAcadTemplateFile.ResumeLayout(False)
        Me.grpAcadTemplateFile.PerformLayout()
        Me.grpDrawingNonSheetMetal.ResumeLayout(False)
        Me.grpDrawingNonSheetMetal.PerformLayout()
        Me.grpFindDrawings.ResumeLayout(False)
        Me.grpFindDrawings.PerformLayout()
        Me.grpipropertyQtyField.ResumeLayout(False)
        Me.grpDrawingSheetMetal.ResumeLayout(False)
        Me.grpDrawingSheetMetal.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.grpWorkCenters.ResumeLayout(False)
        CType(Me.dgvWorkCenters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.grpFolderStructureSTEP.ResumeLayout(False)
        Me.grpFolderStructureSTEP.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.grpLayerConfig.ResumeLayout(False)
        Me.grpLayerConfig.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
