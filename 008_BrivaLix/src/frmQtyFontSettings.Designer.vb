<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQtyFontSettings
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
        Me.btnCancelFont = New System.Windows.Forms.Button()
        Me.btnOkFont = New System.Windows.Forms.Button()
        Me.grpWorkCenters = New System.Windows.Forms.GroupBox()
        Me.dgvPdfInfo = New System.Windows.Forms.DataGridView()
        Me.Active = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TextProperty = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.FontSize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FontColor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FontPosX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FontPosY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TextPrefix = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TextSuffix = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TextAlignment = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.FontFamily = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.grpWorkCenters.SuspendLayout()
        CType(Me.dgvPdfInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancelFont
        '
        Me.btnCancelFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelFont.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelFont.Location = New System.Drawing.Point(833, 236)
        Me.btnCancelFont.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancelFont.Name = "btnCancelFont"
        Me.btnCancelFont.Size = New System.Drawing.Size(107, 37)
        Me.btnCancelFont.TabIndex = 23
        Me.btnCancelFont.Text = "Cancel"
        Me.btnCancelFont.UseVisualStyleBackColor = True
        '
        'btnOkFont
        '
        Me.btnOkFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkFont.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkFont.Enabled = False
        Me.btnOkFont.Location = New System.Drawing.Point(719, 236)
        Me.btnOkFont.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOkFont.Name = "btnOkFont"
        Me.btnOkFont.Size = New System.Drawing.Size(107, 37)
        Me.btnOkFont.TabIndex = 24
        Me.btnOkFont.Text = "OK"
        Me.btnOkFont.UseVisualStyleBackColor = True
        '
        'grpWorkCenters
        '
        Me.grpWorkCenters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpWorkCenters.Controls.Add(Me.dgvPdfInfo)
        Me.grpWorkCenters.Location = New System.Drawing.Point(16, 15)
        Me.grpWorkCenters.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpWorkCenters.Name = "grpWorkCenters"
        Me.grpWorkCenters.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpWorkCenters.Size = New System.Drawing.Size(924, 214)
        Me.grpWorkCenters.TabIndex = 28
        Me.grpWorkCenters.TabStop = False
        '
        'dgvPdfInfo
        '
        Me.dgvPdfInfo.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvPdfInfo.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvPdfInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvPdfInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPdfInfo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Active, Me.TextProperty, Me.FontSize, Me.FontColor, Me.FontPosX, Me.FontPosY, Me.TextPrefix, Me.TextSuffix, Me.TextAlignment, Me.FontFamily})
        Me.dgvPdfInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPdfInfo.Location = New System.Drawing.Point(4, 19)
        Me.dgvPdfInfo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dgvPdfInfo.MultiSelect = False
        Me.dgvPdfInfo.Name = "dgvPdfInfo"
        Me.dgvPdfInfo.RowHeadersVisible = False
        Me.dgvPdfInfo.RowHeadersWidth = 30
        Me.dgvPdfInfo.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvPdfInfo.RowTemplate.Height = 18
        Me.dgvPdfInfo.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPdfInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvPdfInfo.Size = New System.Drawing.Size(916, 191)
        Me.dgvPdfInfo.TabIndex = 18
        '
        'Active
        '
        Me.Active.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Active.HeaderText = "Active"
        Me.Active.MinimumWidth = 55
        Me.Active.Name = "Active"
        Me.Active.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Active.Width = 55
        '
        'TextProperty
        '
        Me.TextProperty.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.TextProperty.HeaderText = "Property"
        Me.TextProperty.MinimumWidth = 120
        Me.TextProperty.Name = "TextProperty"
        Me.TextProperty.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TextProperty.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'FontSize
        '
        Me.FontSize.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.FontSize.FillWeight = 38.07107!
        Me.FontSize.HeaderText = "Size"
        Me.FontSize.MinimumWidth = 50
        Me.FontSize.Name = "FontSize"
        Me.FontSize.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FontSize.Width = 62
        '
        'FontColor
        '
        Me.FontColor.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.FontColor.HeaderText = "Color"
        Me.FontColor.MinimumWidth = 30
        Me.FontColor.Name = "FontColor"
        Me.FontColor.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FontColor.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.FontColor.Width = 45
        '
        'FontPosX
        '
        Me.FontPosX.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.FontPosX.FillWeight = 70.0!
        Me.FontPosX.HeaderText = "Pos X"
        Me.FontPosX.MinimumWidth = 30
        Me.FontPosX.Name = "FontPosX"
        Me.FontPosX.Width = 71
        '
        'FontPosY
        '
        Me.FontPosY.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.FontPosY.HeaderText = "Pos Y"
        Me.FontPosY.MinimumWidth = 40
        Me.FontPosY.Name = "FontPosY"
        Me.FontPosY.Width = 72
        '
        'TextPrefix
        '
        Me.TextPrefix.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.TextPrefix.HeaderText = "Prefix"
        Me.TextPrefix.MinimumWidth = 40
        Me.TextPrefix.Name = "TextPrefix"
        Me.TextPrefix.Width = 69
        '
        'TextSuffix
        '
        Me.TextSuffix.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.TextSuffix.HeaderText = "Suffix"
        Me.TextSuffix.MinimumWidth = 30
        Me.TextSuffix.Name = "TextSuffix"
        Me.TextSuffix.Width = 67
        '
        'TextAlignment
        '
        Me.TextAlignment.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.TextAlignment.HeaderText = "Alignment"
        Me.TextAlignment.MinimumWidth = 6
        Me.TextAlignment.Name = "TextAlignment"
        Me.TextAlignment.Width = 72
        '
        'FontFamily
        '
        Me.FontFamily.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.FontFamily.HeaderText = "Font"
        Me.FontFamily.MinimumWidth = 6
        Me.FontFamily.Name = "FontFamily"
        Me.FontFamily.Width = 46
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Active"
        Me.DataGridViewCheckBoxColumn1.MinimumWidth = 55
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewCheckBoxColumn1.Width = 125
        '
        'frmQtyFontSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(947, 287)
        Me.Controls.Add(Me.grpWorkCenters)
        Me.Controls.Add(Me.btnCancelFont)
        Me.Controls.Add(Me.btnOkFont)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmQtyFontSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmQtyFontSettings"
        Me.grpWorkCenters.ResumeLayout(False)
        CType(Me.dgvPdfInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancelFont As Button
    Friend WithEvents btnOkFont As Button
    Friend WithEvents grpWorkCenters As GroupBox
    Friend WithEvents dgvPdfInfo As DataGridView
    Friend WithEvents DataGridViewCheckBoxColumn1 As DataGridViewCheckBoxColumn
    Friend WithEvents Active As DataGridViewCheckBoxColumn
    Friend WithEvents TextProperty As DataGridViewComboBoxColumn
    Friend WithEvents FontSize As DataGridViewTextBoxColumn
    Friend WithEvents FontColor As DataGridViewTextBoxColumn
    Friend WithEvents FontPosX As DataGridViewTextBoxColumn
    Friend WithEvents FontPosY As DataGridViewTextBoxColumn
    Friend WithEvents TextPrefix As DataGridViewTextBoxColumn
    Friend WithEvents TextSuffix As DataGridViewTextBoxColumn
    Friend WithEvents TextAlignment As DataGridViewComboBoxColumn
    Friend WithEvents FontFamily As DataGridViewComboBoxColumn
End Class
