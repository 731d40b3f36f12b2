<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssociatedDrawingFiles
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
        Me.btnCancelFilter = New System.Windows.Forms.Button()
        Me.btnOkFilter = New System.Windows.Forms.Button()
        Me.grpDrawings = New System.Windows.Forms.GroupBox()
        Me.lvwDrawings = New System.Windows.Forms.ListView()
        Me.ch1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ch2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.grpDrawings.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancelFilter
        '
        Me.btnCancelFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelFilter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelFilter.Location = New System.Drawing.Point(513, 177)
        Me.btnCancelFilter.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancelFilter.Name = "btnCancelFilter"
        Me.btnCancelFilter.Size = New System.Drawing.Size(107, 37)
        Me.btnCancelFilter.TabIndex = 31
        Me.btnCancelFilter.Text = "Cancel"
        Me.btnCancelFilter.UseVisualStyleBackColor = True
        '
        'btnOkFilter
        '
        Me.btnOkFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkFilter.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkFilter.Enabled = False
        Me.btnOkFilter.Location = New System.Drawing.Point(399, 177)
        Me.btnOkFilter.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOkFilter.Name = "btnOkFilter"
        Me.btnOkFilter.Size = New System.Drawing.Size(107, 37)
        Me.btnOkFilter.TabIndex = 32
        Me.btnOkFilter.Text = "OK"
        Me.btnOkFilter.UseVisualStyleBackColor = True
        '
        'grpDrawings
        '
        Me.grpDrawings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDrawings.Controls.Add(Me.lvwDrawings)
        Me.grpDrawings.Location = New System.Drawing.Point(13, 14)
        Me.grpDrawings.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpDrawings.Name = "grpDrawings"
        Me.grpDrawings.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpDrawings.Size = New System.Drawing.Size(605, 155)
        Me.grpDrawings.TabIndex = 33
        Me.grpDrawings.TabStop = False
        '
        'lvwDrawings
        '
        Me.lvwDrawings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ch1, Me.ch2})
        Me.lvwDrawings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwDrawings.FullRowSelect = True
        Me.lvwDrawings.GridLines = True
        Me.lvwDrawings.HideSelection = False
        Me.lvwDrawings.Location = New System.Drawing.Point(4, 19)
        Me.lvwDrawings.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvwDrawings.MultiSelect = False
        Me.lvwDrawings.Name = "lvwDrawings"
        Me.lvwDrawings.Size = New System.Drawing.Size(597, 132)
        Me.lvwDrawings.TabIndex = 0
        Me.lvwDrawings.UseCompatibleStateImageBehavior = False
        Me.lvwDrawings.View = System.Windows.Forms.View.Details
        '
        'ch1
        '
        Me.ch1.Text = "File Name"
        Me.ch1.Width = 180
        '
        'ch2
        '
        Me.ch2.Text = "Location"
        Me.ch2.Width = 300
        '
        'frmAssociatedDrawingFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(633, 228)
        Me.Controls.Add(Me.grpDrawings)
        Me.Controls.Add(Me.btnCancelFilter)
        Me.Controls.Add(Me.btnOkFilter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "frmAssociatedDrawingFiles"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Associated Drawing Files"
        Me.grpDrawings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancelFilter As Button
    Friend WithEvents btnOkFilter As Button
    Friend WithEvents grpDrawings As GroupBox
    Friend WithEvents lvwDrawings As ListView
    Friend WithEvents ch1 As ColumnHeader
    Friend WithEvents ch2 As ColumnHeader
End Class
