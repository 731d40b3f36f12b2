<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrinter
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
        Me.btnOkPrint = New System.Windows.Forms.Button()
        Me.grpA4 = New System.Windows.Forms.GroupBox()
        Me.chkAllSheetsA4 = New System.Windows.Forms.CheckBox()
        Me.cboPrinterA4 = New System.Windows.Forms.ComboBox()
        Me.cboPrinterA3 = New System.Windows.Forms.ComboBox()
        Me.grpA3 = New System.Windows.Forms.GroupBox()
        Me.chkA4PrintAllSheets = New System.Windows.Forms.CheckBox()
        Me.chkA4AllColorsAsBlack = New System.Windows.Forms.CheckBox()
        Me.chkA3PrintAllSheets = New System.Windows.Forms.CheckBox()
        Me.chkA3AllColorsAsBlack = New System.Windows.Forms.CheckBox()
        Me.grpA4.SuspendLayout()
        Me.grpA3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancelFont
        '
        Me.btnCancelFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelFont.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelFont.Location = New System.Drawing.Point(332, 225)
        Me.btnCancelFont.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancelFont.Name = "btnCancelFont"
        Me.btnCancelFont.Size = New System.Drawing.Size(107, 37)
        Me.btnCancelFont.TabIndex = 25
        Me.btnCancelFont.Text = "Cancel"
        Me.btnCancelFont.UseVisualStyleBackColor = True
        '
        'btnOkPrint
        '
        Me.btnOkPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkPrint.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkPrint.Location = New System.Drawing.Point(217, 225)
        Me.btnOkPrint.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOkPrint.Name = "btnOkPrint"
        Me.btnOkPrint.Size = New System.Drawing.Size(107, 37)
        Me.btnOkPrint.TabIndex = 26
        Me.btnOkPrint.Text = "OK"
        Me.btnOkPrint.UseVisualStyleBackColor = True
        '
        'grpA4
        '
        Me.grpA4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpA4.Controls.Add(Me.chkA4PrintAllSheets)
        Me.grpA4.Controls.Add(Me.chkAllSheetsA4)
        Me.grpA4.Controls.Add(Me.chkA4AllColorsAsBlack)
        Me.grpA4.Controls.Add(Me.cboPrinterA4)
        Me.grpA4.Location = New System.Drawing.Point(12, 12)
        Me.grpA4.Name = "grpA4"
        Me.grpA4.Size = New System.Drawing.Size(428, 101)
        Me.grpA4.TabIndex = 27
        Me.grpA4.TabStop = False
        Me.grpA4.Text = "A4 printer"
        '
        'chkAllSheetsA4
        '
        Me.chkAllSheetsA4.AutoSize = True
        Me.chkAllSheetsA4.Location = New System.Drawing.Point(27, 63)
        Me.chkAllSheetsA4.Name = "chkAllSheetsA4"
        Me.chkAllSheetsA4.Size = New System.Drawing.Size(152, 20)
        Me.chkAllSheetsA4.TabIndex = 10
        Me.chkAllSheetsA4.Text = "Print all sheets on A4"
        Me.chkAllSheetsA4.UseVisualStyleBackColor = True
        '
        'cboPrinterA4
        '
        Me.cboPrinterA4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPrinterA4.FormattingEnabled = True
        Me.cboPrinterA4.Location = New System.Drawing.Point(7, 32)
        Me.cboPrinterA4.Margin = New System.Windows.Forms.Padding(4)
        Me.cboPrinterA4.Name = "cboPrinterA4"
        Me.cboPrinterA4.Size = New System.Drawing.Size(260, 24)
        Me.cboPrinterA4.TabIndex = 9
        '
        'cboPrinterA3
        '
        Me.cboPrinterA3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPrinterA3.FormattingEnabled = True
        Me.cboPrinterA3.Location = New System.Drawing.Point(7, 32)
        Me.cboPrinterA3.Margin = New System.Windows.Forms.Padding(4)
        Me.cboPrinterA3.Name = "cboPrinterA3"
        Me.cboPrinterA3.Size = New System.Drawing.Size(260, 24)
        Me.cboPrinterA3.TabIndex = 12
        '
        'grpA3
        '
        Me.grpA3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpA3.Controls.Add(Me.chkA3PrintAllSheets)
        Me.grpA3.Controls.Add(Me.chkA3AllColorsAsBlack)
        Me.grpA3.Controls.Add(Me.cboPrinterA3)
        Me.grpA3.Location = New System.Drawing.Point(12, 119)
        Me.grpA3.Name = "grpA3"
        Me.grpA3.Size = New System.Drawing.Size(428, 99)
        Me.grpA3.TabIndex = 28
        Me.grpA3.TabStop = False
        Me.grpA3.Text = "A3 printer"
        '
        'chkA4PrintAllSheets
        '
        Me.chkA4PrintAllSheets.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkA4PrintAllSheets.AutoSize = True
        Me.chkA4PrintAllSheets.Location = New System.Drawing.Point(284, 48)
        Me.chkA4PrintAllSheets.Margin = New System.Windows.Forms.Padding(4)
        Me.chkA4PrintAllSheets.Name = "chkA4PrintAllSheets"
        Me.chkA4PrintAllSheets.Size = New System.Drawing.Size(115, 20)
        Me.chkA4PrintAllSheets.TabIndex = 13
        Me.chkA4PrintAllSheets.Text = "Print all sheets"
        Me.chkA4PrintAllSheets.UseVisualStyleBackColor = True
        '
        'chkA4AllColorsAsBlack
        '
        Me.chkA4AllColorsAsBlack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkA4AllColorsAsBlack.AutoSize = True
        Me.chkA4AllColorsAsBlack.Location = New System.Drawing.Point(284, 22)
        Me.chkA4AllColorsAsBlack.Margin = New System.Windows.Forms.Padding(4)
        Me.chkA4AllColorsAsBlack.Name = "chkA4AllColorsAsBlack"
        Me.chkA4AllColorsAsBlack.Size = New System.Drawing.Size(138, 20)
        Me.chkA4AllColorsAsBlack.TabIndex = 12
        Me.chkA4AllColorsAsBlack.Text = "All colors as black"
        Me.chkA4AllColorsAsBlack.UseVisualStyleBackColor = True
        '
        'chkA3PrintAllSheets
        '
        Me.chkA3PrintAllSheets.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkA3PrintAllSheets.AutoSize = True
        Me.chkA3PrintAllSheets.Location = New System.Drawing.Point(284, 48)
        Me.chkA3PrintAllSheets.Margin = New System.Windows.Forms.Padding(4)
        Me.chkA3PrintAllSheets.Name = "chkA3PrintAllSheets"
        Me.chkA3PrintAllSheets.Size = New System.Drawing.Size(115, 20)
        Me.chkA3PrintAllSheets.TabIndex = 15
        Me.chkA3PrintAllSheets.Text = "Print all sheets"
        Me.chkA3PrintAllSheets.UseVisualStyleBackColor = True
        '
        'chkA3AllColorsAsBlack
        '
        Me.chkA3AllColorsAsBlack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkA3AllColorsAsBlack.AutoSize = True
        Me.chkA3AllColorsAsBlack.Location = New System.Drawing.Point(284, 22)
        Me.chkA3AllColorsAsBlack.Margin = New System.Windows.Forms.Padding(4)
        Me.chkA3AllColorsAsBlack.Name = "chkA3AllColorsAsBlack"
        Me.chkA3AllColorsAsBlack.Size = New System.Drawing.Size(138, 20)
        Me.chkA3AllColorsAsBlack.TabIndex = 14
        Me.chkA3AllColorsAsBlack.Text = "All colors as black"
        Me.chkA3AllColorsAsBlack.UseVisualStyleBackColor = True
        '
        'frmPrinter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(452, 275)
        Me.Controls.Add(Me.grpA3)
        Me.Controls.Add(Me.grpA4)
        Me.Controls.Add(Me.btnCancelFont)
        Me.Controls.Add(Me.btnOkPrint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmPrinter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmPrinter"
        Me.grpA4.ResumeLayout(False)
        Me.grpA4.PerformLayout()
        Me.grpA3.ResumeLayout(False)
        Me.grpA3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancelFont As Windows.Forms.Button
    Friend WithEvents btnOkPrint As Windows.Forms.Button
    Friend WithEvents grpA4 As Windows.Forms.GroupBox
    Friend WithEvents cboPrinterA4 As Windows.Forms.ComboBox
    Friend WithEvents cboPrinterA3 As Windows.Forms.ComboBox
    Friend WithEvents grpA3 As Windows.Forms.GroupBox
    Friend WithEvents chkAllSheetsA4 As Windows.Forms.CheckBox
    Friend WithEvents chkA4PrintAllSheets As Windows.Forms.CheckBox
    Friend WithEvents chkA4AllColorsAsBlack As Windows.Forms.CheckBox
    Friend WithEvents chkA3PrintAllSheets As Windows.Forms.CheckBox
    Friend WithEvents chkA3AllColorsAsBlack As Windows.Forms.CheckBox
End Class
