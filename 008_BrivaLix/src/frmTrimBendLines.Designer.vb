<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTrimBendLines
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
        Me.btnTrimBendLinesDone = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtLengthDown = New System.Windows.Forms.TextBox()
        Me.txtTextHeight = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblTextPosY = New System.Windows.Forms.Label()
        Me.txtLengthUp = New System.Windows.Forms.TextBox()
        Me.txtTrimOffset = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTrimBendLinesDone
        '
        Me.btnTrimBendLinesDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTrimBendLinesDone.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnTrimBendLinesDone.Location = New System.Drawing.Point(297, 164)
        Me.btnTrimBendLinesDone.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTrimBendLinesDone.Name = "btnTrimBendLinesDone"
        Me.btnTrimBendLinesDone.Size = New System.Drawing.Size(107, 37)
        Me.btnTrimBendLinesDone.TabIndex = 25
        Me.btnTrimBendLinesDone.Text = "Done"
        Me.btnTrimBendLinesDone.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtLengthDown)
        Me.GroupBox1.Controls.Add(Me.txtTextHeight)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.lblTextPosY)
        Me.GroupBox1.Controls.Add(Me.txtLengthUp)
        Me.GroupBox1.Controls.Add(Me.txtTrimOffset)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(391, 143)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Distances (mm)"
        '
        'txtLengthDown
        '
        Me.txtLengthDown.Location = New System.Drawing.Point(127, 96)
        Me.txtLengthDown.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLengthDown.Name = "txtLengthDown"
        Me.txtLengthDown.Size = New System.Drawing.Size(77, 22)
        Me.txtLengthDown.TabIndex = 38
        Me.txtLengthDown.Text = "0"
        '
        'txtTextHeight
        '
        Me.txtTextHeight.Location = New System.Drawing.Point(0, 96)
        Me.txtTextHeight.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtTextHeight.Name = "txtTextHeight"
        Me.txtTextHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTextHeight.Size = New System.Drawing.Size(111, 21)
        Me.txtTextHeight.TabIndex = 35
        Me.txtTextHeight.Text = "Length (Down)"
        Me.txtTextHeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 34)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(106, 21)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "Trim Offset"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTextPosY
        '
        Me.lblTextPosY.Location = New System.Drawing.Point(3, 65)
        Me.lblTextPosY.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTextPosY.Name = "lblTextPosY"
        Me.lblTextPosY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTextPosY.Size = New System.Drawing.Size(111, 21)
        Me.lblTextPosY.TabIndex = 37
        Me.lblTextPosY.Text = "Lenght (Up)"
        Me.lblTextPosY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLengthUp
        '
        Me.txtLengthUp.Location = New System.Drawing.Point(127, 64)
        Me.txtLengthUp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLengthUp.Name = "txtLengthUp"
        Me.txtLengthUp.Size = New System.Drawing.Size(77, 22)
        Me.txtLengthUp.TabIndex = 34
        Me.txtLengthUp.Text = "0"
        '
        'txtTrimOffset
        '
        Me.txtTrimOffset.Location = New System.Drawing.Point(127, 34)
        Me.txtTrimOffset.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTrimOffset.Name = "txtTrimOffset"
        Me.txtTrimOffset.Size = New System.Drawing.Size(77, 22)
        Me.txtTrimOffset.TabIndex = 36
        Me.txtTrimOffset.Text = "0"
        '
        'frmTrimBendLines
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(417, 214)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnTrimBendLinesDone)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmTrimBendLines"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Trim Bend Lines"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnTrimBendLinesDone As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtTextHeight As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents lblTextPosY As Label
    Friend WithEvents txtLengthUp As TextBox
    Friend WithEvents txtTrimOffset As TextBox
    Friend WithEvents txtLengthDown As TextBox
End Class
