<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMark
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.chkSelect = New System.Windows.Forms.CheckBox()
        Me.grpText = New System.Windows.Forms.GroupBox()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnRight = New System.Windows.Forms.Button()
        Me.btnLeft = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkAside = New System.Windows.Forms.CheckBox()
        Me.cboFont = New System.Windows.Forms.ComboBox()
        Me.rbnRight = New System.Windows.Forms.RadioButton()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.rbnMid = New System.Windows.Forms.RadioButton()
        Me.btnUpdateText = New System.Windows.Forms.Button()
        Me.rbnLeft = New System.Windows.Forms.RadioButton()
        Me.btnRotate = New System.Windows.Forms.Button()
        Me.cboSize = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.grpProperty = New System.Windows.Forms.GroupBox()
        Me.txtMarkLayerName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboProperty = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnColor = New System.Windows.Forms.Button()
        Me.NUDlastChars = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NUDfirstChars = New System.Windows.Forms.NumericUpDown()
        Me.lblDaysRemaining = New System.Windows.Forms.LinkLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpText.SuspendLayout()
        Me.grpProperty.SuspendLayout()
        CType(Me.NUDlastChars, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDfirstChars, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.Location = New System.Drawing.Point(100, 2)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(91, 34)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Cancel"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(3, 2)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(91, 34)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnClose, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSelect, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 494)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(249, 38)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'chkSelect
        '
        Me.chkSelect.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSelect.AutoSize = True
        Me.chkSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkSelect.Location = New System.Drawing.Point(198, 4)
        Me.chkSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSelect.Name = "chkSelect"
        Me.chkSelect.Size = New System.Drawing.Size(47, 30)
        Me.chkSelect.TabIndex = 2
        Me.chkSelect.UseVisualStyleBackColor = True
        '
        'grpText
        '
        Me.grpText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpText.Controls.Add(Me.btnDelete)
        Me.grpText.Controls.Add(Me.btnDown)
        Me.grpText.Controls.Add(Me.btnUp)
        Me.grpText.Controls.Add(Me.btnRight)
        Me.grpText.Controls.Add(Me.btnLeft)
        Me.grpText.Controls.Add(Me.Label6)
        Me.grpText.Controls.Add(Me.chkAside)
        Me.grpText.Controls.Add(Me.cboFont)
        Me.grpText.Controls.Add(Me.rbnRight)
        Me.grpText.Controls.Add(Me.rbnMid)
        Me.grpText.Controls.Add(Me.btnUpdateText)
        Me.grpText.Controls.Add(Me.rbnLeft)
        Me.grpText.Controls.Add(Me.btnRotate)
        Me.grpText.Controls.Add(Me.cboSize)
        Me.grpText.Controls.Add(Me.Label2)
        Me.grpText.Controls.Add(Me.TextBox1)
        Me.grpText.Location = New System.Drawing.Point(15, 20)
        Me.grpText.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpText.Name = "grpText"
        Me.grpText.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpText.Size = New System.Drawing.Size(245, 240)
        Me.grpText.TabIndex = 3
        Me.grpText.TabStop = False
        Me.grpText.Text = "Text"
        '
        'btnDown
        '
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDown.Location = New System.Drawing.Point(178, 159)
        Me.btnDown.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(36, 22)
        Me.btnDown.TabIndex = 20
        Me.btnDown.Text = "|"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUp.Location = New System.Drawing.Point(181, 106)
        Me.btnUp.Margin = New System.Windows.Forms.Padding(4)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(36, 22)
        Me.btnUp.TabIndex = 19
        Me.btnUp.Text = "|"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnRight
        '
        Me.btnRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRight.Location = New System.Drawing.Point(204, 129)
        Me.btnRight.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(36, 27)
        Me.btnRight.TabIndex = 18
        Me.btnRight.Text = ">"
        Me.btnRight.UseVisualStyleBackColor = True
        '
        'btnLeft
        '
        Me.btnLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLeft.Location = New System.Drawing.Point(160, 129)
        Me.btnLeft.Margin = New System.Windows.Forms.Padding(4)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(36, 27)
        Me.btnLeft.TabIndex = 17
        Me.btnLeft.Text = "<"
        Me.btnLeft.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 16)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Font"
        '
        'chkAside
        '
        Me.chkAside.AutoSize = True
        Me.chkAside.Location = New System.Drawing.Point(12, 204)
        Me.chkAside.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkAside.Name = "chkAside"
        Me.chkAside.Size = New System.Drawing.Size(129, 20)
        Me.chkAside.TabIndex = 11
        Me.chkAside.Text = "Check for A-Side"
        Me.chkAside.UseVisualStyleBackColor = True
        '
        'cboFont
        '
        Me.cboFont.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFont.FormattingEnabled = True
        Me.cboFont.Location = New System.Drawing.Point(11, 71)
        Me.cboFont.Margin = New System.Windows.Forms.Padding(4)
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(179, 24)
        Me.cboFont.TabIndex = 15
        '
        'rbnRight
        '
        Me.rbnRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbnRight.Location = New System.Drawing.Point(91, 154)
        Me.rbnRight.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.rbnRight.Name = "rbnRight"
        Me.rbnRight.Size = New System.Drawing.Size(32, 32)
        Me.rbnRight.TabIndex = 7
        Me.rbnRight.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Enabled = False
        Me.btnDelete.Location = New System.Drawing.Point(200, 192)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(32, 32)
        Me.btnDelete.TabIndex = 8
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'rbnMid
        '
        Me.rbnMid.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbnMid.Location = New System.Drawing.Point(53, 154)
        Me.rbnMid.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.rbnMid.Name = "rbnMid"
        Me.rbnMid.Size = New System.Drawing.Size(32, 32)
        Me.rbnMid.TabIndex = 6
        Me.rbnMid.UseVisualStyleBackColor = True
        '
        'btnUpdateText
        '
        Me.btnUpdateText.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUpdateText.Enabled = False
        Me.btnUpdateText.Location = New System.Drawing.Point(200, 18)
        Me.btnUpdateText.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnUpdateText.Name = "btnUpdateText"
        Me.btnUpdateText.Size = New System.Drawing.Size(32, 32)
        Me.btnUpdateText.TabIndex = 7
        Me.btnUpdateText.UseVisualStyleBackColor = True
        '
        'rbnLeft
        '
        Me.rbnLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbnLeft.Checked = True
        Me.rbnLeft.Location = New System.Drawing.Point(16, 154)
        Me.rbnLeft.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.rbnLeft.Name = "rbnLeft"
        Me.rbnLeft.Size = New System.Drawing.Size(32, 32)
        Me.rbnLeft.TabIndex = 5
        Me.rbnLeft.TabStop = True
        Me.rbnLeft.UseVisualStyleBackColor = True
        '
        'btnRotate
        '
        Me.btnRotate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRotate.Enabled = False
        Me.btnRotate.Location = New System.Drawing.Point(199, 65)
        Me.btnRotate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.Size = New System.Drawing.Size(32, 32)
        Me.btnRotate.TabIndex = 5
        Me.btnRotate.UseVisualStyleBackColor = True
        '
        'cboSize
        '
        Me.cboSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSize.FormattingEnabled = True
        Me.cboSize.Location = New System.Drawing.Point(12, 121)
        Me.cboSize.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(140, 24)
        Me.cboSize.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Size"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(12, 23)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(179, 22)
        Me.TextBox1.TabIndex = 0
        '
        'grpProperty
        '
        Me.grpProperty.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpProperty.Controls.Add(Me.txtMarkLayerName)
        Me.grpProperty.Controls.Add(Me.Label5)
        Me.grpProperty.Controls.Add(Me.cboProperty)
        Me.grpProperty.Controls.Add(Me.Label1)
        Me.grpProperty.Controls.Add(Me.Label4)
        Me.grpProperty.Controls.Add(Me.btnColor)
        Me.grpProperty.Controls.Add(Me.NUDlastChars)
        Me.grpProperty.Controls.Add(Me.Label3)
        Me.grpProperty.Controls.Add(Me.NUDfirstChars)
        Me.grpProperty.Location = New System.Drawing.Point(15, 264)
        Me.grpProperty.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpProperty.Name = "grpProperty"
        Me.grpProperty.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpProperty.Size = New System.Drawing.Size(249, 212)
        Me.grpProperty.TabIndex = 4
        Me.grpProperty.TabStop = False
        Me.grpProperty.Text = "iProperty"
        '
        'txtMarkLayerName
        '
        Me.txtMarkLayerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMarkLayerName.Location = New System.Drawing.Point(15, 176)
        Me.txtMarkLayerName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarkLayerName.Name = "txtMarkLayerName"
        Me.txtMarkLayerName.Size = New System.Drawing.Size(168, 22)
        Me.txtMarkLayerName.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 156)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Layer Name"
        '
        'cboProperty
        '
        Me.cboProperty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboProperty.FormattingEnabled = True
        Me.cboProperty.Location = New System.Drawing.Point(16, 27)
        Me.cboProperty.Margin = New System.Windows.Forms.Padding(4)
        Me.cboProperty.Name = "cboProperty"
        Me.cboProperty.Size = New System.Drawing.Size(177, 24)
        Me.cboProperty.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(197, 153)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Color"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Remove last chars"
        '
        'btnColor
        '
        Me.btnColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnColor.Location = New System.Drawing.Point(200, 171)
        Me.btnColor.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(32, 32)
        Me.btnColor.TabIndex = 11
        Me.btnColor.UseVisualStyleBackColor = True
        '
        'NUDlastChars
        '
        Me.NUDlastChars.Location = New System.Drawing.Point(15, 124)
        Me.NUDlastChars.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.NUDlastChars.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUDlastChars.Name = "NUDlastChars"
        Me.NUDlastChars.Size = New System.Drawing.Size(69, 22)
        Me.NUDlastChars.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Remove first chars"
        '
        'NUDfirstChars
        '
        Me.NUDfirstChars.Location = New System.Drawing.Point(15, 76)
        Me.NUDfirstChars.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.NUDfirstChars.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUDfirstChars.Name = "NUDfirstChars"
        Me.NUDfirstChars.Size = New System.Drawing.Size(69, 22)
        Me.NUDfirstChars.TabIndex = 6
        '
        'lblDaysRemaining
        '
        Me.lblDaysRemaining.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDaysRemaining.LinkColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(98, Byte), Integer))
        Me.lblDaysRemaining.Location = New System.Drawing.Point(43, 2)
        Me.lblDaysRemaining.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDaysRemaining.Name = "lblDaysRemaining"
        Me.lblDaysRemaining.Size = New System.Drawing.Size(215, 16)
        Me.lblDaysRemaining.TabIndex = 98
        Me.lblDaysRemaining.TabStop = True
        Me.lblDaysRemaining.Text = "Beta license"
        Me.lblDaysRemaining.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMark
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(273, 538)
        Me.Controls.Add(Me.lblDaysRemaining)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.grpProperty)
        Me.Controls.Add(Me.grpText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "frmMark"
        Me.Text = "Form1"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.grpText.ResumeLayout(False)
        Me.grpText.PerformLayout()
        Me.grpProperty.ResumeLayout(False)
        Me.grpProperty.PerformLayout()
        CType(Me.NUDlastChars, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDfirstChars, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents grpText As GroupBox
    Friend WithEvents grpProperty As GroupBox
    Friend WithEvents rbnLeft As RadioButton
    Friend WithEvents rbnRight As RadioButton
    Friend WithEvents rbnMid As RadioButton
    Friend WithEvents cboSize As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents btnRotate As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents NUDfirstChars As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents NUDlastChars As NumericUpDown
    Friend WithEvents chkSelect As CheckBox
    Friend WithEvents btnUpdateText As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents cboProperty As ComboBox
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnColor As Button
    Friend WithEvents txtMarkLayerName As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents cboFont As ComboBox
    Friend WithEvents chkAside As CheckBox
    Friend WithEvents lblDaysRemaining As LinkLabel
    Friend WithEvents btnLeft As Button
    Friend WithEvents btnDown As Button
    Friend WithEvents btnUp As Button
    Friend WithEvents btnRight As Button
End Class
