' Draws a check-box cell that always shows a checked, disabled box, whatever value the cell holds.
' Paint fills the cell with the style's back colour, draws the border over that fill, and then
' places a check-box glyph near the middle of the cell.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.CheckBoxState


Public Class DataGridViewDisableCheckBoxCell
    Inherits DataGridViewCheckBoxCell

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal elementState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        ' The brush is freed right after the fill. The border drawn next then sits on top of the
        ' background.
        Dim backBrush As New SolidBrush(cellStyle.BackColor)
        graphics.FillRectangle(backBrush, cellBounds)
        backBrush.Dispose()

        Me.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)

        Dim adjustedCellBounds As Rectangle = cellBounds
        Dim borderSizes As Rectangle = Me.BorderWidths(advancedBorderStyle)

        adjustedCellBounds.X += borderSizes.X
        adjustedCellBounds.Y += borderSizes.Y
        adjustedCellBounds.Height -= borderSizes.Height
        adjustedCellBounds.Width -= borderSizes.Width

        ' The point sits 7 pixels up and left of the cell centre. For example, a cell at X=0 with
        ' Width=40 gives X = 0 + 20 - 7 = 13.
        Dim loc As New Point(CInt(cellBounds.X + (cellBounds.Width / 2) - 7), CInt(cellBounds.Y + (cellBounds.Height / 2) - 7))

        ' The state is fixed, so value and formattedValue never change what is drawn.
        CheckBoxRenderer.DrawCheckBox(graphics, loc, CheckedDisabled)

    End Sub

End Class
