<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPrint
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ttA4 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cboPrinters = New System.Windows.Forms.ComboBox()
        Me.A3 = New System.Windows.Forms.GroupBox()
        Me.chkA3ModelScale = New System.Windows.Forms.CheckBox()
        Me.chkA3PrintAllSheets = New System.Windows.Forms.CheckBox()
        Me.chkA3AllColorsAsBlack = New System.Windows.Forms.CheckBox()
        Me.btnPrintA3 = New System.Windows.Forms.Button()
        Me.cboPlotters = New System.Windows.Forms.ComboBox()
        Me.btnPrintPDF = New System.Windows.Forms.Button()
        Me.btnPrintA4 = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkA4ModelScale = New System.Windows.Forms.CheckBox()
        Me.chkA4PrintAllSheets = New System.Windows.Forms.CheckBox()
        Me.chkA4AllColorsAsBlack = New System.Windows.Forms.CheckBox()
        Me.grpPDF = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbVectorResolutionPDF = New System.Windows.Forms.ComboBox()
        Me.chkPDFAllSheets = New System.Windows.Forms.CheckBox()
        Me.chkPDFLineWeights = New System.Windows.Forms.CheckBox()
        Me.chkPDFColors = New System.Windows.Forms.CheckBox()
        Me.A3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpPDF.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(11, 532)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(289, 31)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cboPrinters
        '
        Me.cboPrinters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPrinters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinters.FormattingEnabled = True
        Me.cboPrinters.Location = New System.Drawing.Point(8, 117)
        Me.cboPrinters.Margin = New System.Windows.Forms.Padding(4)
        Me.cboPrinters.Name = "cboPrinters"
        Me.cboPrinters.Size = New System.Drawing.Size(279, 24)
        Me.cboPrinters.TabIndex = 8
        '
        'A3
        '
        Me.A3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.A3.Controls.Add(Me.chkA3ModelScale)
        Me.A3.Controls.Add(Me.chkA3PrintAllSheets)
        Me.A3.Controls.Add(Me.chkA3AllColorsAsBlack)
        Me.A3.Controls.Add(Me.btnPrintA3)
        Me.A3.Controls.Add(Me.cboPlotters)
        Me.A3.Location = New System.Drawing.Point(9, 190)
        Me.A3.Margin = New System.Windows.Forms.Padding(4)
        Me.A3.Name = "A3"
        Me.A3.Padding = New System.Windows.Forms.Padding(4)
        Me.A3.Size = New System.Drawing.Size(296, 156)
        Me.A3.TabIndex = 10
        Me.A3.TabStop = False
        Me.A3.Text = "A3"
        '
        'chkA3ModelScale
        '
        Me.chkA3ModelScale.AutoSize = True
        Me.chkA3ModelScale.Location = New System.Drawing.Point(144, 78)
        Me.chkA3ModelScale.Margin = New System.Windows.Forms.Padding(4)
        Me.chkA3ModelScale.Name = "chkA3ModelScale"
        Me.chkA3ModelScale.Size = New System.Drawing.Size(93, 20)
        Me.chkA3ModelScale.TabIndex = 15
        Me.chkA3ModelScale.Text = "Model 1:  1"
        Me.chkA3ModelScale.UseVisualStyleBackColor = True
        '
        'chkA3PrintAllSheets
        '
        Me.chkA3PrintAllSheets.AutoSize = True
        Me.chkA3PrintAllSheets.Location = New System.Drawing.Point(144, 52)
        Me.chkA3PrintAllSheets.Margin = New System.Windows.Forms.Padding(4)
        Me.chkA3PrintAllSheets.Name = "chkA3PrintAllSheets"
        Me.chkA3PrintAllSheets.Size = New System.Drawing.Size(115, 20)
        Me.chkA3PrintAllSheets.TabIndex = 14
        Me.chkA3PrintAllSheets.Text = "Print all sheets"
        Me.chkA3PrintAllSheets.UseVisualStyleBackColor = True
        '
        'chkA3AllColorsAsBlack
        '
        Me.chkA3AllColorsAsBlack.AutoSize = True
        Me.chkA3AllColorsAsBlack.Location = New System.Drawing.Point(144, 26)
        Me.chkA3AllColorsAsBlack.Margin = New System.Windows.Forms.Padding(4)
        Me.chkA3AllColorsAsBlack.Name = "chkA3AllColorsAsBlack"
        Me.chkA3AllColorsAsBlack.Size = New System.Drawing.Size(138, 20)
        Me.chkA3AllColorsAsBlack.TabIndex = 13
        Me.chkA3AllColorsAsBlack.Text = "All colors as black"
        Me.chkA3AllColorsAsBlack.UseVisualStyleBackColor = True
        '
        'btnPrintA3
        '
        Me.btnPrintA3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintA3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrintA3.Location = New System.Drawing.Point(8, 23)
        Me.btnPrintA3.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrintA3.Name = "btnPrintA3"
        Me.btnPrintA3.Size = New System.Drawing.Size(125, 75)
        Me.btnPrintA3.TabIndex = 1
        Me.btnPrintA3.Text = "A3"
        Me.btnPrintA3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrintA3.UseVisualStyleBackColor = True
        '
        'cboPlotters
        '
        Me.cboPlotters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPlotters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlotters.FormattingEnabled = True
        Me.cboPlotters.Location = New System.Drawing.Point(8, 117)
        Me.cboPlotters.Margin = New System.Windows.Forms.Padding(4)
        Me.cboPlotters.Name = "cboPlotters"
        Me.cboPlotters.Size = New System.Drawing.Size(279, 24)
        Me.cboPlotters.TabIndex = 9
        '
        'btnPrintPDF
        '
        Me.btnPrintPDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintPDF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrintPDF.Location = New System.Drawing.Point(8, 23)
        Me.btnPrintPDF.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrintPDF.Name = "btnPrintPDF"
        Me.btnPrintPDF.Size = New System.Drawing.Size(125, 75)
        Me.btnPrintPDF.TabIndex = 10
        Me.btnPrintPDF.Text = "PDF"
        Me.btnPrintPDF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrintPDF.UseVisualStyleBackColor = True
        '
        'btnPrintA4
        '
        Me.btnPrintA4.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintA4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrintA4.Location = New System.Drawing.Point(8, 23)
        Me.btnPrintA4.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrintA4.Name = "btnPrintA4"
        Me.btnPrintA4.Size = New System.Drawing.Size(125, 75)
        Me.btnPrintA4.TabIndex = 0
        Me.btnPrintA4.Text = "A4"
        Me.btnPrintA4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrintA4.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkA4ModelScale)
        Me.GroupBox1.Controls.Add(Me.chkA4PrintAllSheets)
        Me.GroupBox1.Controls.Add(Me.chkA4AllColorsAsBlack)
        Me.GroupBox1.Controls.Add(Me.cboPrinters)
        Me.GroupBox1.Controls.Add(Me.btnPrintA4)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 26)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(296, 156)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "A4"
        '
        'chkA4ModelScale
        '
        Me.chkA4ModelScale.AutoSize = True
        Me.chkA4ModelScale.Location = New System.Drawing.Point(144, 78)
        Me.chkA4ModelScale.Margin = New System.Windows.Forms.Padding(4)
        Me.chkA4ModelScale.Name = "chkA4ModelScale"
        Me.chkA4ModelScale.Size = New System.Drawing.Size(93, 20)
        Me.chkA4ModelScale.TabIndex = 12
        Me.chkA4ModelScale.Text = "Model 1:  1"
        Me.chkA4ModelScale.UseVisualStyleBackColor = True
        '
        'chkA4PrintAllSheets
        '
        Me.chkA4PrintAllSheets.AutoSize = True
        Me.chkA4PrintAllSheets.Location = New System.Drawing.Point(144, 52)
        Me.chkA4PrintAllSheets.Margin = New System.Windows.Forms.Padding(4)
        Me.chkA4PrintAllSheets.Name = "chkA4PrintAllSheets"
        Me.chkA4PrintAllSheets.Size = New System.Drawing.Size(115, 20)
        Me.chkA4PrintAllSheets.TabIndex = 11
        Me.chkA4PrintAllSheets.Text = "Print all sheets"
        Me.chkA4PrintAllSheets.UseVisualStyleBackColor = True
        '
        'chkA4AllColorsAsBlack
        '
        Me.chkA4AllColorsAsBlack.AutoSize = True
        Me.chkA4AllColorsAsBlack.Location = New System.Drawing.Point(144, 26)
        Me.chkA4AllColorsAsBlack.Margin = New System.Windows.Forms.Padding(4)
        Me.chkA4AllColorsAsBlack.Name = "chkA4AllColorsAsBlack"
        Me.chkA4AllColorsAsBlack.Size = New System.Drawing.Size(138, 20)
        Me.chkA4AllColorsAsBlack.TabIndex = 9
        Me.chkA4AllColorsAsBlack.Text = "All colors as black"
        Me.chkA4AllColorsAsBlack.UseVisualStyleBackColor = True
        '
        'grpPDF
        '
        Me.grpPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPDF.Controls.Add(Me.Label1)
        Me.grpPDF.Controls.Add(Me.cbVectorResolutionPDF)
        Me.grpPDF.Controls.Add(Me.chkPDFAllSheets)
        Me.grpPDF.Controls.Add(Me.chkPDFLineWeights)
        Me.grpPDF.Controls.Add(Me.chkPDFColors)
        Me.grpPDF.Controls.Add(Me.btnPrintPDF)
        Me.grpPDF.Location = New System.Drawing.Point(9, 353)
        Me.grpPDF.Margin = New System.Windows.Forms.Padding(4)
        Me.grpPDF.Name = "grpPDF"
        Me.grpPDF.Padding = New System.Windows.Forms.Padding(4)
        Me.grpPDF.Size = New System.Drawing.Size(296, 172)
        Me.grpPDF.TabIndex = 12
        Me.grpPDF.TabStop = False
        Me.grpPDF.Text = "PDF"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 113)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 16)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Vector resolution:"
        '
        'cbVectorResolutionPDF
        '
        Me.cbVectorResolutionPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbVectorResolutionPDF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVectorResolutionPDF.FormattingEnabled = True
        Me.cbVectorResolutionPDF.Items.AddRange(New Object() {"150 DPI", "200 DPI", "300 DPI", "400 DPI", "600 DPI", "720 DPI", "1200 DPI", "2400 DPI", "4800 DPI"})
        Me.cbVectorResolutionPDF.Location = New System.Drawing.Point(8, 135)
        Me.cbVectorResolutionPDF.Margin = New System.Windows.Forms.Padding(4)
        Me.cbVectorResolutionPDF.Name = "cbVectorResolutionPDF"
        Me.cbVectorResolutionPDF.Size = New System.Drawing.Size(279, 24)
        Me.cbVectorResolutionPDF.TabIndex = 14
        '
        'chkPDFAllSheets
        '
        Me.chkPDFAllSheets.AutoSize = True
        Me.chkPDFAllSheets.Location = New System.Drawing.Point(144, 52)
        Me.chkPDFAllSheets.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPDFAllSheets.Name = "chkPDFAllSheets"
        Me.chkPDFAllSheets.Size = New System.Drawing.Size(115, 20)
        Me.chkPDFAllSheets.TabIndex = 13
        Me.chkPDFAllSheets.Text = "Print all sheets"
        Me.chkPDFAllSheets.UseVisualStyleBackColor = True
        '
        'chkPDFLineWeights
        '
        Me.chkPDFLineWeights.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPDFLineWeights.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkPDFLineWeights.Location = New System.Drawing.Point(144, 78)
        Me.chkPDFLineWeights.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPDFLineWeights.Name = "chkPDFLineWeights"
        Me.chkPDFLineWeights.Size = New System.Drawing.Size(132, 37)
        Me.chkPDFLineWeights.TabIndex = 12
        Me.chkPDFLineWeights.Text = "Remove object line weights"
        Me.chkPDFLineWeights.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkPDFLineWeights.UseVisualStyleBackColor = True
        '
        'chkPDFColors
        '
        Me.chkPDFColors.AutoSize = True
        Me.chkPDFColors.Location = New System.Drawing.Point(144, 26)
        Me.chkPDFColors.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPDFColors.Name = "chkPDFColors"
        Me.chkPDFColors.Size = New System.Drawing.Size(138, 20)
        Me.chkPDFColors.TabIndex = 11
        Me.chkPDFColors.Text = "All colors as black"
        Me.chkPDFColors.UseVisualStyleBackColor = True
        '
        'frmPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(315, 571)
        Me.Controls.Add(Me.grpPDF)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.A3)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrint"
        Me.Text = "Print Tool"
        Me.A3.ResumeLayout(False)
        Me.A3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpPDF.ResumeLayout(False)
        Me.grpPDF.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnPrintA4 As Button
    Friend WithEvents btnPrintA3 As Button
    Friend WithEvents ttA4 As ToolTip
    Friend WithEvents btnCancel As Button
    Friend WithEvents cboPrinters As ComboBox
    Friend WithEvents A3 As GroupBox
    Friend WithEvents btnPrintPDF As Button
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents cboPlotters As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents grpPDF As GroupBox
    Friend WithEvents chkA3ModelScale As CheckBox
    Friend WithEvents chkA3PrintAllSheets As CheckBox
    Friend WithEvents chkA3AllColorsAsBlack As CheckBox
    Friend WithEvents chkA4ModelScale As CheckBox
    Friend WithEvents chkA4PrintAllSheets As CheckBox
    Friend WithEvents chkA4AllColorsAsBlack As CheckBox
    Friend WithEvents chkPDFAllSheets As CheckBox
    Friend WithEvents chkPDFLineWeights As CheckBox
    Friend WithEvents chkPDFColors As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cbVectorResolutionPDF As ComboBox
End Class
