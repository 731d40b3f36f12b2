<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPDFlist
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
        Me.btnCancelPDFlist = New System.Windows.Forms.Button()
        Me.btnOkPDFlist = New System.Windows.Forms.Button()
        Me.chkInsertFrontpage = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grpThumbnails = New System.Windows.Forms.GroupBox()
        Me.txtDisplayMode = New System.Windows.Forms.TextBox()
        Me.cboDisplayMode = New System.Windows.Forms.ComboBox()
        Me.chkChangeThumbs = New System.Windows.Forms.CheckBox()
        Me.txtJobNumberSize = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.grpThumbnails.SuspendLayout()
        CType(Me.txtJobNumberSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancelPDFlist
        '
        Me.btnCancelPDFlist.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancelPDFlist.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelPDFlist.Location = New System.Drawing.Point(192, 219)
        Me.btnCancelPDFlist.Name = "btnCancelPDFlist"
        Me.btnCancelPDFlist.Size = New System.Drawing.Size(80, 30)
        Me.btnCancelPDFlist.TabIndex = 19
        Me.btnCancelPDFlist.Text = "Cancel"
        Me.btnCancelPDFlist.UseVisualStyleBackColor = True
        '
        'btnOkPDFlist
        '
        Me.btnOkPDFlist.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOkPDFlist.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkPDFlist.Enabled = False
        Me.btnOkPDFlist.Location = New System.Drawing.Point(106, 219)
        Me.btnOkPDFlist.Name = "btnOkPDFlist"
        Me.btnOkPDFlist.Size = New System.Drawing.Size(80, 30)
        Me.btnOkPDFlist.TabIndex = 20
        Me.btnOkPDFlist.Text = "OK"
        Me.btnOkPDFlist.UseVisualStyleBackColor = True
        '
        'chkInsertFrontpage
        '
        Me.chkInsertFrontpage.AutoSize = True
        Me.chkInsertFrontpage.Location = New System.Drawing.Point(19, 19)
        Me.chkInsertFrontpage.Name = "chkInsertFrontpage"
        Me.chkInsertFrontpage.Size = New System.Drawing.Size(103, 17)
        Me.chkInsertFrontpage.TabIndex = 21
        Me.chkInsertFrontpage.Text = "Insert Frontpage"
        Me.chkInsertFrontpage.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkInsertFrontpage)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(260, 42)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Frontpage"
        '
        'grpThumbnails
        '
        Me.grpThumbnails.Controls.Add(Me.txtDisplayMode)
        Me.grpThumbnails.Controls.Add(Me.cboDisplayMode)
        Me.grpThumbnails.Controls.Add(Me.chkChangeThumbs)
        Me.grpThumbnails.Location = New System.Drawing.Point(12, 123)
        Me.grpThumbnails.Name = "grpThumbnails"
        Me.grpThumbnails.Size = New System.Drawing.Size(260, 90)
        Me.grpThumbnails.TabIndex = 23
        Me.grpThumbnails.TabStop = False
        Me.grpThumbnails.Text = "Thumbnails"
        '
        'txtDisplayMode
        '
        Me.txtDisplayMode.Location = New System.Drawing.Point(195, 16)
        Me.txtDisplayMode.Name = "txtDisplayMode"
        Me.txtDisplayMode.Size = New System.Drawing.Size(59, 20)
        Me.txtDisplayMode.TabIndex = 24
        Me.txtDisplayMode.Text = "8710"
        Me.txtDisplayMode.Visible = False
        '
        'cboDisplayMode
        '
        Me.cboDisplayMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDisplayMode.Enabled = False
        Me.cboDisplayMode.FormattingEnabled = True
        Me.cboDisplayMode.Items.AddRange(New Object() {"Shaded with edges", "Wireframe", "Wireframe without hidden edges"})
        Me.cboDisplayMode.Location = New System.Drawing.Point(39, 53)
        Me.cboDisplayMode.Name = "cboDisplayMode"
        Me.cboDisplayMode.Size = New System.Drawing.Size(201, 21)
        Me.cboDisplayMode.TabIndex = 22
        '
        'chkChangeThumbs
        '
        Me.chkChangeThumbs.AutoSize = True
        Me.chkChangeThumbs.Location = New System.Drawing.Point(19, 19)
        Me.chkChangeThumbs.Name = "chkChangeThumbs"
        Me.chkChangeThumbs.Size = New System.Drawing.Size(120, 17)
        Me.chkChangeThumbs.TabIndex = 21
        Me.chkChangeThumbs.Text = "Change Thumbnails"
        Me.chkChangeThumbs.UseVisualStyleBackColor = True
        '
        'txtJobNumberSize
        '
        Me.txtJobNumberSize.Location = New System.Drawing.Point(101, 19)
        Me.txtJobNumberSize.Maximum = New Decimal(New Integer() {72, 0, 0, 0})
        Me.txtJobNumberSize.Minimum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.txtJobNumberSize.Name = "txtJobNumberSize"
        Me.txtJobNumberSize.Size = New System.Drawing.Size(61, 20)
        Me.txtJobNumberSize.TabIndex = 33
        Me.txtJobNumberSize.Value = New Decimal(New Integer() {32, 0, 0, 0})
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.txtJobNumberSize)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 60)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(260, 57)
        Me.GroupBox2.TabIndex = 34
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Text Size"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(21, 19)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(74, 17)
        Me.Label27.TabIndex = 34
        Me.Label27.Text = "Job Number"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmPDFlist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grpThumbnails)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancelPDFlist)
        Me.Controls.Add(Me.btnOkPDFlist)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MinimizeBox = False
        Me.Name = "frmPDFlist"
        Me.ShowInTaskbar = False
        Me.Text = "frmPDFlist"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpThumbnails.ResumeLayout(False)
        Me.grpThumbnails.PerformLayout()
        CType(Me.txtJobNumberSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancelPDFlist As Button
    Friend WithEvents btnOkPDFlist As Button
    Friend WithEvents chkInsertFrontpage As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents grpThumbnails As GroupBox
    Friend WithEvents chkChangeThumbs As CheckBox
    Friend WithEvents cboDisplayMode As ComboBox
    Friend WithEvents txtDisplayMode As TextBox
    Friend WithEvents txtJobNumberSize As NumericUpDown
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label27 As Label
End Class
