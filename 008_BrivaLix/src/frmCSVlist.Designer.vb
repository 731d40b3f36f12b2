<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCSVlist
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
        Me.btnCancelCSV = New System.Windows.Forms.Button()
        Me.btnOkcsv = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnMoveDown2 = New System.Windows.Forms.Button()
        Me.btnMoveUp2 = New System.Windows.Forms.Button()
        Me.btnInsertFieldCSV = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboNewField = New System.Windows.Forms.ComboBox()
        Me.grpDocumentType = New System.Windows.Forms.GroupBox()
        Me.rbn3 = New System.Windows.Forms.RadioButton()
        Me.rbn2 = New System.Windows.Forms.RadioButton()
        Me.rbn1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpDocumentType.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancelCSV
        '
        Me.btnCancelCSV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancelCSV.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelCSV.Location = New System.Drawing.Point(192, 294)
        Me.btnCancelCSV.Name = "btnCancelCSV"
        Me.btnCancelCSV.Size = New System.Drawing.Size(80, 30)
        Me.btnCancelCSV.TabIndex = 17
        Me.btnCancelCSV.Text = "Cancel"
        Me.btnCancelCSV.UseVisualStyleBackColor = True
        '
        'btnOkcsv
        '
        Me.btnOkcsv.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOkcsv.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkcsv.Location = New System.Drawing.Point(106, 294)
        Me.btnOkcsv.Name = "btnOkcsv"
        Me.btnOkcsv.Size = New System.Drawing.Size(80, 30)
        Me.btnOkcsv.TabIndex = 18
        Me.btnOkcsv.Text = "OK"
        Me.btnOkcsv.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ListBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 85)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(144, 203)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Fileds"
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(3, 16)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(138, 184)
        Me.ListBox1.TabIndex = 19
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.Location = New System.Drawing.Point(192, 167)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(84, 30)
        Me.btnDelete.TabIndex = 22
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnMoveDown2
        '
        Me.btnMoveDown2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveDown2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMoveDown2.Location = New System.Drawing.Point(192, 131)
        Me.btnMoveDown2.Name = "btnMoveDown2"
        Me.btnMoveDown2.Size = New System.Drawing.Size(84, 30)
        Me.btnMoveDown2.TabIndex = 21
        Me.btnMoveDown2.Text = "Down"
        Me.btnMoveDown2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMoveDown2.UseVisualStyleBackColor = True
        '
        'btnMoveUp2
        '
        Me.btnMoveUp2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveUp2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMoveUp2.Location = New System.Drawing.Point(192, 95)
        Me.btnMoveUp2.Name = "btnMoveUp2"
        Me.btnMoveUp2.Size = New System.Drawing.Size(84, 30)
        Me.btnMoveUp2.TabIndex = 20
        Me.btnMoveUp2.Text = "Up"
        Me.btnMoveUp2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMoveUp2.UseVisualStyleBackColor = True
        '
        'btnInsertFieldCSV
        '
        Me.btnInsertFieldCSV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInsertFieldCSV.Location = New System.Drawing.Point(25, 46)
        Me.btnInsertFieldCSV.Name = "btnInsertFieldCSV"
        Me.btnInsertFieldCSV.Size = New System.Drawing.Size(84, 30)
        Me.btnInsertFieldCSV.TabIndex = 24
        Me.btnInsertFieldCSV.Text = "Insert"
        Me.btnInsertFieldCSV.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboNewField)
        Me.GroupBox2.Controls.Add(Me.btnInsertFieldCSV)
        Me.GroupBox2.Location = New System.Drawing.Point(161, 203)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(115, 82)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "New Field"
        '
        'cboNewField
        '
        Me.cboNewField.FormattingEnabled = True
        Me.cboNewField.Items.AddRange(New Object() {"Item", "Qty", "Thickness", "Material", "Dimensions", "Unfold", "File Name", "Full File Name", "Job Number", "Due Date"})
        Me.cboNewField.Location = New System.Drawing.Point(6, 19)
        Me.cboNewField.MaxDropDownItems = 15
        Me.cboNewField.Name = "cboNewField"
        Me.cboNewField.Size = New System.Drawing.Size(103, 21)
        Me.cboNewField.TabIndex = 26
        '
        'grpDocumentType
        '
        Me.grpDocumentType.Controls.Add(Me.rbn3)
        Me.grpDocumentType.Controls.Add(Me.rbn2)
        Me.grpDocumentType.Controls.Add(Me.rbn1)
        Me.grpDocumentType.Location = New System.Drawing.Point(12, 12)
        Me.grpDocumentType.Name = "grpDocumentType"
        Me.grpDocumentType.Size = New System.Drawing.Size(264, 67)
        Me.grpDocumentType.TabIndex = 26
        Me.grpDocumentType.TabStop = False
        Me.grpDocumentType.Text = "Document Type"
        '
        'rbn3
        '
        Me.rbn3.AutoSize = True
        Me.rbn3.Location = New System.Drawing.Point(132, 19)
        Me.rbn3.Name = "rbn3"
        Me.rbn3.Size = New System.Drawing.Size(108, 17)
        Me.rbn3.TabIndex = 2
        Me.rbn3.Text = "Sheet Metal (Ord)"
        Me.rbn3.UseVisualStyleBackColor = True
        '
        'rbn2
        '
        Me.rbn2.AutoSize = True
        Me.rbn2.Location = New System.Drawing.Point(6, 42)
        Me.rbn2.Name = "rbn2"
        Me.rbn2.Size = New System.Drawing.Size(94, 17)
        Me.rbn2.TabIndex = 1
        Me.rbn2.Text = "Standard (csv)"
        Me.rbn2.UseVisualStyleBackColor = True
        '
        'rbn1
        '
        Me.rbn1.AutoSize = True
        Me.rbn1.Checked = True
        Me.rbn1.Location = New System.Drawing.Point(6, 19)
        Me.rbn1.Name = "rbn1"
        Me.rbn1.Size = New System.Drawing.Size(108, 17)
        Me.rbn1.TabIndex = 0
        Me.rbn1.TabStop = True
        Me.rbn1.Text = "Sheet Metal (csv)"
        Me.rbn1.UseVisualStyleBackColor = True
        '
        'frmCSVlist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 336)
        Me.Controls.Add(Me.grpDocumentType)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnMoveDown2)
        Me.Controls.Add(Me.btnMoveUp2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancelCSV)
        Me.Controls.Add(Me.btnOkcsv)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCSVlist"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmCSVlist"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.grpDocumentType.ResumeLayout(False)
        Me.grpDocumentType.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancelCSV As System.Windows.Forms.Button
    Friend WithEvents btnOkcsv As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnMoveDown2 As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp2 As System.Windows.Forms.Button
    Friend WithEvents btnInsertFieldCSV As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboNewField As System.Windows.Forms.ComboBox
    Friend WithEvents grpDocumentType As GroupBox
    Friend WithEvents rbn1 As RadioButton
    Friend WithEvents rbn2 As RadioButton
    Friend WithEvents rbn3 As RadioButton
End Class
