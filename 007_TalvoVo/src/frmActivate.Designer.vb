<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivate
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
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsCopyright = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnBuy = New System.Windows.Forms.Button()
        Me.btnCancelActivate = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.grpActivate = New System.Windows.Forms.GroupBox()
        Me.btnActivatePT = New System.Windows.Forms.Button()
        Me.txtActivationPT = New System.Windows.Forms.TextBox()
        Me.txtKeyPT = New System.Windows.Forms.TextBox()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.txtMail = New System.Windows.Forms.TextBox()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.btnExpand = New System.Windows.Forms.Button()
        Me.txtFoutcode = New System.Windows.Forms.TextBox()
        Me.grpLicenseInfo = New System.Windows.Forms.GroupBox()
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.grpModules = New System.Windows.Forms.GroupBox()
        Me.chkEldevoMark = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtActivationPTB = New System.Windows.Forms.TextBox()
        Me.btnActivatePTB = New System.Windows.Forms.Button()
        Me.chkSolraLio = New System.Windows.Forms.CheckBox()
        Me.txtKeyPTB = New System.Windows.Forms.TextBox()
        Me.chkPublishToolBatch = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpActivate.SuspendLayout()
        Me.grpLicenseInfo.SuspendLayout()
        Me.grpModules.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCopyright})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 477)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(537, 26)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 102
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsCopyright
        '
        Me.tsCopyright.Name = "tsCopyright"
        Me.tsCopyright.Size = New System.Drawing.Size(74, 20)
        Me.tsCopyright.Text = "Copyright"
        Me.tsCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBuy
        '
        Me.btnBuy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBuy.Location = New System.Drawing.Point(8, 431)
        Me.btnBuy.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBuy.Name = "btnBuy"
        Me.btnBuy.Size = New System.Drawing.Size(107, 45)
        Me.btnBuy.TabIndex = 105
        Me.btnBuy.TabStop = False
        Me.btnBuy.Text = "Pricing"
        Me.btnBuy.UseVisualStyleBackColor = True
        '
        'btnCancelActivate
        '
        Me.btnCancelActivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelActivate.Location = New System.Drawing.Point(352, 431)
        Me.btnCancelActivate.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancelActivate.Name = "btnCancelActivate"
        Me.btnCancelActivate.Size = New System.Drawing.Size(107, 45)
        Me.btnCancelActivate.TabIndex = 103
        Me.btnCancelActivate.TabStop = False
        Me.btnCancelActivate.Text = "Cancel"
        Me.btnCancelActivate.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Location = New System.Drawing.Point(442, 25)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(74, 65)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 106
        Me.PictureBox1.TabStop = False
        '
        'grpActivate
        '
        Me.grpActivate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpActivate.Controls.Add(Me.btnActivatePT)
        Me.grpActivate.Controls.Add(Me.txtActivationPT)
        Me.grpActivate.Controls.Add(Me.txtKeyPT)
        Me.grpActivate.Controls.Add(Me.lbl2)
        Me.grpActivate.Controls.Add(Me.txtMail)
        Me.grpActivate.Controls.Add(Me.lbl1)
        Me.grpActivate.Location = New System.Drawing.Point(13, 103)
        Me.grpActivate.Margin = New System.Windows.Forms.Padding(4)
        Me.grpActivate.Name = "grpActivate"
        Me.grpActivate.Padding = New System.Windows.Forms.Padding(4)
        Me.grpActivate.Size = New System.Drawing.Size(510, 116)
        Me.grpActivate.TabIndex = 107
        Me.grpActivate.TabStop = False
        Me.grpActivate.Text = "Publish Tool"
        '
        'btnActivatePT
        '
        Me.btnActivatePT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnActivatePT.Location = New System.Drawing.Point(431, 79)
        Me.btnActivatePT.Margin = New System.Windows.Forms.Padding(4)
        Me.btnActivatePT.Name = "btnActivatePT"
        Me.btnActivatePT.Size = New System.Drawing.Size(72, 28)
        Me.btnActivatePT.TabIndex = 6
        Me.btnActivatePT.Text = "Activate"
        Me.btnActivatePT.UseVisualStyleBackColor = True
        '
        'txtActivationPT
        '
        Me.txtActivationPT.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtActivationPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActivationPT.Location = New System.Drawing.Point(27, 22)
        Me.txtActivationPT.Margin = New System.Windows.Forms.Padding(4)
        Me.txtActivationPT.Name = "txtActivationPT"
        Me.txtActivationPT.ReadOnly = True
        Me.txtActivationPT.Size = New System.Drawing.Size(475, 16)
        Me.txtActivationPT.TabIndex = 5
        Me.txtActivationPT.TabStop = False
        Me.txtActivationPT.Text = "-"
        '
        'txtKeyPT
        '
        Me.txtKeyPT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKeyPT.Location = New System.Drawing.Point(125, 80)
        Me.txtKeyPT.Margin = New System.Windows.Forms.Padding(4)
        Me.txtKeyPT.Name = "txtKeyPT"
        Me.txtKeyPT.Size = New System.Drawing.Size(298, 22)
        Me.txtKeyPT.TabIndex = 1
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Location = New System.Drawing.Point(88, 85)
        Me.lbl2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(30, 16)
        Me.lbl2.TabIndex = 3
        Me.lbl2.Text = "Key"
        '
        'txtMail
        '
        Me.txtMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMail.Location = New System.Drawing.Point(125, 48)
        Me.txtMail.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Size = New System.Drawing.Size(298, 22)
        Me.txtMail.TabIndex = 0
        Me.txtMail.TabStop = False
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(72, 51)
        Me.lbl1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(45, 16)
        Me.lbl1.TabIndex = 2
        Me.lbl1.Text = "E-mail"
        '
        'btnExpand
        '
        Me.btnExpand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExpand.Enabled = False
        Me.btnExpand.Location = New System.Drawing.Point(465, 431)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(58, 44)
        Me.btnExpand.TabIndex = 7
        Me.btnExpand.Text = ">>"
        Me.btnExpand.UseVisualStyleBackColor = True
        '
        'txtFoutcode
        '
        Me.txtFoutcode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFoutcode.Location = New System.Drawing.Point(3, 18)
        Me.txtFoutcode.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFoutcode.Multiline = True
        Me.txtFoutcode.Name = "txtFoutcode"
        Me.txtFoutcode.ReadOnly = True
        Me.txtFoutcode.Size = New System.Drawing.Size(408, 62)
        Me.txtFoutcode.TabIndex = 108
        Me.txtFoutcode.TabStop = False
        '
        'grpLicenseInfo
        '
        Me.grpLicenseInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLicenseInfo.Controls.Add(Me.txtFoutcode)
        Me.grpLicenseInfo.Location = New System.Drawing.Point(13, 12)
        Me.grpLicenseInfo.Name = "grpLicenseInfo"
        Me.grpLicenseInfo.Size = New System.Drawing.Size(414, 83)
        Me.grpLicenseInfo.TabIndex = 108
        Me.grpLicenseInfo.TabStop = False
        '
        'chkAutoUpdate
        '
        Me.chkAutoUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAutoUpdate.AutoSize = True
        Me.chkAutoUpdate.Location = New System.Drawing.Point(123, 445)
        Me.chkAutoUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(139, 20)
        Me.chkAutoUpdate.TabIndex = 109
        Me.chkAutoUpdate.TabStop = False
        Me.chkAutoUpdate.Text = "Do not show again"
        Me.chkAutoUpdate.UseVisualStyleBackColor = True
        Me.chkAutoUpdate.Visible = False
        '
        'grpModules
        '
        Me.grpModules.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpModules.Controls.Add(Me.chkEldevoMark)
        Me.grpModules.Controls.Add(Me.Label1)
        Me.grpModules.Controls.Add(Me.txtActivationPTB)
        Me.grpModules.Controls.Add(Me.btnActivatePTB)
        Me.grpModules.Controls.Add(Me.chkSolraLio)
        Me.grpModules.Controls.Add(Me.txtKeyPTB)
        Me.grpModules.Controls.Add(Me.chkPublishToolBatch)
        Me.grpModules.Location = New System.Drawing.Point(13, 235)
        Me.grpModules.Name = "grpModules"
        Me.grpModules.Size = New System.Drawing.Size(510, 189)
        Me.grpModules.TabIndex = 110
        Me.grpModules.TabStop = False
        Me.grpModules.Text = "Additional Modules"
        Me.grpModules.Visible = False
        '
        'chkEldevoMark
        '
        Me.chkEldevoMark.AutoSize = True
        Me.chkEldevoMark.Location = New System.Drawing.Point(8, 105)
        Me.chkEldevoMark.Margin = New System.Windows.Forms.Padding(4)
        Me.chkEldevoMark.Name = "chkEldevoMark"
        Me.chkEldevoMark.Size = New System.Drawing.Size(90, 20)
        Me.chkEldevoMark.TabIndex = 117
        Me.chkEldevoMark.TabStop = False
        Me.chkEldevoMark.Text = "Mark Tool"
        Me.chkEldevoMark.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(88, 72)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 16)
        Me.Label1.TabIndex = 116
        Me.Label1.Text = "Key"
        '
        'txtActivationPTB
        '
        Me.txtActivationPTB.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtActivationPTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActivationPTB.Location = New System.Drawing.Point(27, 22)
        Me.txtActivationPTB.Margin = New System.Windows.Forms.Padding(4)
        Me.txtActivationPTB.Name = "txtActivationPTB"
        Me.txtActivationPTB.ReadOnly = True
        Me.txtActivationPTB.Size = New System.Drawing.Size(476, 16)
        Me.txtActivationPTB.TabIndex = 115
        Me.txtActivationPTB.TabStop = False
        Me.txtActivationPTB.Text = "-"
        '
        'btnActivatePTB
        '
        Me.btnActivatePTB.Enabled = False
        Me.btnActivatePTB.Location = New System.Drawing.Point(431, 64)
        Me.btnActivatePTB.Margin = New System.Windows.Forms.Padding(4)
        Me.btnActivatePTB.Name = "btnActivatePTB"
        Me.btnActivatePTB.Size = New System.Drawing.Size(72, 30)
        Me.btnActivatePTB.TabIndex = 114
        Me.btnActivatePTB.Text = "Activate"
        Me.btnActivatePTB.UseVisualStyleBackColor = True
        '
        'chkSolraLio
        '
        Me.chkSolraLio.AutoSize = True
        Me.chkSolraLio.Location = New System.Drawing.Point(8, 135)
        Me.chkSolraLio.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSolraLio.Name = "chkSolraLio"
        Me.chkSolraLio.Size = New System.Drawing.Size(86, 20)
        Me.chkSolraLio.TabIndex = 112
        Me.chkSolraLio.TabStop = False
        Me.chkSolraLio.Text = "Print Tool"
        Me.chkSolraLio.UseVisualStyleBackColor = True
        '
        'txtKeyPTB
        '
        Me.txtKeyPTB.Enabled = False
        Me.txtKeyPTB.Location = New System.Drawing.Point(125, 69)
        Me.txtKeyPTB.Margin = New System.Windows.Forms.Padding(4)
        Me.txtKeyPTB.Name = "txtKeyPTB"
        Me.txtKeyPTB.Size = New System.Drawing.Size(298, 22)
        Me.txtKeyPTB.TabIndex = 111
        '
        'chkPublishToolBatch
        '
        Me.chkPublishToolBatch.AutoSize = True
        Me.chkPublishToolBatch.Location = New System.Drawing.Point(8, 46)
        Me.chkPublishToolBatch.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPublishToolBatch.Name = "chkPublishToolBatch"
        Me.chkPublishToolBatch.Size = New System.Drawing.Size(141, 20)
        Me.chkPublishToolBatch.TabIndex = 110
        Me.chkPublishToolBatch.TabStop = False
        Me.chkPublishToolBatch.Text = "Publish Tool Batch"
        Me.chkPublishToolBatch.UseVisualStyleBackColor = True
        '
        'frmActivate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 503)
        Me.Controls.Add(Me.btnExpand)
        Me.Controls.Add(Me.grpModules)
        Me.Controls.Add(Me.chkAutoUpdate)
        Me.Controls.Add(Me.grpLicenseInfo)
        Me.Controls.Add(Me.grpActivate)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnBuy)
        Me.Controls.Add(Me.btnCancelActivate)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximumSize = New System.Drawing.Size(555, 550)
        Me.MinimumSize = New System.Drawing.Size(555, 340)
        Me.Name = "frmActivate"
        Me.Text = "frmActivate"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpActivate.ResumeLayout(False)
        Me.grpActivate.PerformLayout()
        Me.grpLicenseInfo.ResumeLayout(False)
        Me.grpLicenseInfo.PerformLayout()
        Me.grpModules.ResumeLayout(False)
        Me.grpModules.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents tsCopyright As ToolStripStatusLabel
    Friend WithEvents btnBuy As Button
    Friend WithEvents btnCancelActivate As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents grpActivate As GroupBox
    Friend WithEvents txtKeyPT As TextBox
    Friend WithEvents lbl2 As Label
    Friend WithEvents txtMail As TextBox
    Friend WithEvents lbl1 As Label
    Friend WithEvents txtFoutcode As TextBox
    Friend WithEvents grpLicenseInfo As GroupBox
    Friend WithEvents txtActivationPT As TextBox
    Friend WithEvents chkAutoUpdate As CheckBox
    Friend WithEvents grpModules As GroupBox
    Friend WithEvents txtKeyPTB As TextBox
    Friend WithEvents chkPublishToolBatch As CheckBox
    Friend WithEvents btnActivatePTB As Button
    Friend WithEvents chkSolraLio As CheckBox
    Friend WithEvents btnActivatePT As Button
    Friend WithEvents txtActivationPTB As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnExpand As Button
    Friend WithEvents chkEldevoMark As CheckBox
End Class
