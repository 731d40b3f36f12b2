<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilters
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbnFilterOr = New System.Windows.Forms.RadioButton()
        Me.rbnFilterAnd = New System.Windows.Forms.RadioButton()
        Me.btnCancelFilter = New System.Windows.Forms.Button()
        Me.btnOkFilter = New System.Windows.Forms.Button()
        Me.grpFilters = New System.Windows.Forms.GroupBox()
        Me.btnDeleteRow1 = New System.Windows.Forms.Button()
        Me.cboOperator1 = New System.Windows.Forms.ComboBox()
        Me.cboProperty1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtValue1 = New System.Windows.Forms.TextBox()
        Me.btnAddRow = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbnProfiles = New System.Windows.Forms.RadioButton()
        Me.rbnSheetMetal = New System.Windows.Forms.RadioButton()
        Me.rbnNormal = New System.Windows.Forms.RadioButton()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtFilterName = New System.Windows.Forms.TextBox()
        Me.GroupBox2.SuspendLayout()
        Me.grpFilters.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.rbnFilterOr)
        Me.GroupBox2.Controls.Add(Me.rbnFilterAnd)
        Me.GroupBox2.Location = New System.Drawing.Point(303, 13)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(202, 60)
        Me.GroupBox2.TabIndex = 31
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Operator"
        '
        'rbnFilterOr
        '
        Me.rbnFilterOr.AutoSize = True
        Me.rbnFilterOr.Location = New System.Drawing.Point(132, 25)
        Me.rbnFilterOr.Margin = New System.Windows.Forms.Padding(4)
        Me.rbnFilterOr.Name = "rbnFilterOr"
        Me.rbnFilterOr.Size = New System.Drawing.Size(42, 20)
        Me.rbnFilterOr.TabIndex = 27
        Me.rbnFilterOr.Text = "Or"
        Me.rbnFilterOr.UseVisualStyleBackColor = True
        '
        'rbnFilterAnd
        '
        Me.rbnFilterAnd.AutoSize = True
        Me.rbnFilterAnd.Checked = True
        Me.rbnFilterAnd.Location = New System.Drawing.Point(41, 25)
        Me.rbnFilterAnd.Margin = New System.Windows.Forms.Padding(4)
        Me.rbnFilterAnd.Name = "rbnFilterAnd"
        Me.rbnFilterAnd.Size = New System.Drawing.Size(52, 20)
        Me.rbnFilterAnd.TabIndex = 26
        Me.rbnFilterAnd.TabStop = True
        Me.rbnFilterAnd.Text = "And"
        Me.rbnFilterAnd.UseVisualStyleBackColor = True
        '
        'btnCancelFilter
        '
        Me.btnCancelFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelFilter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelFilter.Location = New System.Drawing.Point(398, 244)
        Me.btnCancelFilter.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancelFilter.Name = "btnCancelFilter"
        Me.btnCancelFilter.Size = New System.Drawing.Size(107, 37)
        Me.btnCancelFilter.TabIndex = 29
        Me.btnCancelFilter.Text = "Cancel"
        Me.btnCancelFilter.UseVisualStyleBackColor = True
        '
        'btnOkFilter
        '
        Me.btnOkFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkFilter.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkFilter.Enabled = False
        Me.btnOkFilter.Location = New System.Drawing.Point(283, 244)
        Me.btnOkFilter.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOkFilter.Name = "btnOkFilter"
        Me.btnOkFilter.Size = New System.Drawing.Size(107, 37)
        Me.btnOkFilter.TabIndex = 30
        Me.btnOkFilter.Text = "OK"
        Me.btnOkFilter.UseVisualStyleBackColor = True
        '
        'grpFilters
        '
        Me.grpFilters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFilters.Controls.Add(Me.btnDeleteRow1)
        Me.grpFilters.Controls.Add(Me.cboOperator1)
        Me.grpFilters.Controls.Add(Me.cboProperty1)
        Me.grpFilters.Controls.Add(Me.Label3)
        Me.grpFilters.Controls.Add(Me.Label2)
        Me.grpFilters.Controls.Add(Me.Label1)
        Me.grpFilters.Controls.Add(Me.txtValue1)
        Me.grpFilters.Controls.Add(Me.btnAddRow)
        Me.grpFilters.Location = New System.Drawing.Point(13, 146)
        Me.grpFilters.Name = "grpFilters"
        Me.grpFilters.Size = New System.Drawing.Size(494, 91)
        Me.grpFilters.TabIndex = 32
        Me.grpFilters.TabStop = False
        Me.grpFilters.Text = "Filter"
        '
        'btnDeleteRow1
        '
        Me.btnDeleteRow1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteRow1.Enabled = False
        Me.btnDeleteRow1.Location = New System.Drawing.Point(458, 46)
        Me.btnDeleteRow1.Name = "btnDeleteRow1"
        Me.btnDeleteRow1.Size = New System.Drawing.Size(30, 30)
        Me.btnDeleteRow1.TabIndex = 7
        Me.btnDeleteRow1.UseVisualStyleBackColor = True
        '
        'cboOperator1
        '
        Me.cboOperator1.FormattingEnabled = True
        Me.cboOperator1.Location = New System.Drawing.Point(174, 48)
        Me.cboOperator1.Name = "cboOperator1"
        Me.cboOperator1.Size = New System.Drawing.Size(99, 24)
        Me.cboOperator1.TabIndex = 6
        '
        'cboProperty1
        '
        Me.cboProperty1.FormattingEnabled = True
        Me.cboProperty1.Location = New System.Drawing.Point(20, 48)
        Me.cboProperty1.Name = "cboProperty1"
        Me.cboProperty1.Size = New System.Drawing.Size(139, 24)
        Me.cboProperty1.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(293, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Value"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(176, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Condition"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "iProperty"
        '
        'txtValue1
        '
        Me.txtValue1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValue1.Location = New System.Drawing.Point(290, 50)
        Me.txtValue1.Name = "txtValue1"
        Me.txtValue1.Size = New System.Drawing.Size(126, 22)
        Me.txtValue1.TabIndex = 1
        '
        'btnAddRow
        '
        Me.btnAddRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddRow.Location = New System.Drawing.Point(422, 46)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(30, 30)
        Me.btnAddRow.TabIndex = 0
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rbnProfiles)
        Me.GroupBox1.Controls.Add(Me.rbnSheetMetal)
        Me.GroupBox1.Controls.Add(Me.rbnNormal)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 87)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(492, 51)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document Type"
        '
        'rbnProfiles
        '
        Me.rbnProfiles.AutoSize = True
        Me.rbnProfiles.Enabled = False
        Me.rbnProfiles.Location = New System.Drawing.Point(261, 26)
        Me.rbnProfiles.Margin = New System.Windows.Forms.Padding(4)
        Me.rbnProfiles.Name = "rbnProfiles"
        Me.rbnProfiles.Size = New System.Drawing.Size(73, 20)
        Me.rbnProfiles.TabIndex = 28
        Me.rbnProfiles.Text = "Profiles"
        Me.rbnProfiles.UseVisualStyleBackColor = True
        '
        'rbnSheetMetal
        '
        Me.rbnSheetMetal.AutoSize = True
        Me.rbnSheetMetal.Location = New System.Drawing.Point(132, 26)
        Me.rbnSheetMetal.Margin = New System.Windows.Forms.Padding(4)
        Me.rbnSheetMetal.Name = "rbnSheetMetal"
        Me.rbnSheetMetal.Size = New System.Drawing.Size(99, 20)
        Me.rbnSheetMetal.TabIndex = 27
        Me.rbnSheetMetal.Text = "Sheet Metal"
        Me.rbnSheetMetal.UseVisualStyleBackColor = True
        '
        'rbnNormal
        '
        Me.rbnNormal.AutoSize = True
        Me.rbnNormal.Checked = True
        Me.rbnNormal.Location = New System.Drawing.Point(41, 26)
        Me.rbnNormal.Margin = New System.Windows.Forms.Padding(4)
        Me.rbnNormal.Name = "rbnNormal"
        Me.rbnNormal.Size = New System.Drawing.Size(43, 20)
        Me.rbnNormal.TabIndex = 26
        Me.rbnNormal.TabStop = True
        Me.rbnNormal.Text = "All"
        Me.rbnNormal.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(234, 244)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(41, 37)
        Me.btnDelete.TabIndex = 34
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtFilterName)
        Me.GroupBox3.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(282, 60)
        Me.GroupBox3.TabIndex = 35
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Filter Name"
        '
        'txtFilterName
        '
        Me.txtFilterName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilterName.Location = New System.Drawing.Point(20, 26)
        Me.txtFilterName.Name = "txtFilterName"
        Me.txtFilterName.Size = New System.Drawing.Size(256, 22)
        Me.txtFilterName.TabIndex = 2
        '
        'frmFilters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(518, 294)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpFilters)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancelFilter)
        Me.Controls.Add(Me.btnOkFilter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmFilters"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmFilters"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpFilters.ResumeLayout(False)
        Me.grpFilters.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbnFilterOr As System.Windows.Forms.RadioButton
    Friend WithEvents rbnFilterAnd As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancelFilter As System.Windows.Forms.Button
    Friend WithEvents btnOkFilter As System.Windows.Forms.Button
    Friend WithEvents grpFilters As System.Windows.Forms.GroupBox
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents txtValue1 As System.Windows.Forms.TextBox
    Friend WithEvents cboOperator1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboProperty1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteRow1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbnSheetMetal As System.Windows.Forms.RadioButton
    Friend WithEvents rbnNormal As System.Windows.Forms.RadioButton
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFilterName As TextBox
    Friend WithEvents rbnProfiles As RadioButton
End Class
