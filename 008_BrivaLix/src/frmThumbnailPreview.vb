''' <summary>
''' Shows a document's preview image and lists its user-defined Inventor properties in an editable
''' grid, writing changed values back to the document. Each refresh goes through ParentEventFired,
''' which sets the title and image, rebuilds the two columns and then reloads the rows. Each row
''' keeps its Inventor.Property in the first cell's Tag and the last applied value, as text, in the
''' second cell's Tag. CellEndEdit compares the edited text against that baseline and flags the row
''' through row.Tag. The apply button writes back only the flagged rows and then resets their
''' baseline.
''' </summary>
Public Class frmThumbnailPreview

    Public Sub ParentEventFired(sender As Object, e As PreviewEventArgs)
        Me.Text = e.Title
        Me.picPreviewBig.Image = e.Image
        ' Columns must exist before rows are loaded, because rows are added by position as name
        ' then value.
        InitializeGrid()
        LoadCustomProperties(e.Doc)
    End Sub

    Public Sub ParentEventClosing()
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub InitializeGrid()
        With DataGridView1
            .AutoGenerateColumns = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .RowHeadersVisible = False

            .Columns.Clear()

            Dim colName As New DataGridViewTextBoxColumn() With {
                .Name = "PropertyName",
                .HeaderText = "Property",
                .ReadOnly = True,
                .Width = 100
            }

            Dim colValue As New DataGridViewTextBoxColumn() With {
                .Name = "PropertyValue",
                .HeaderText = "Value",
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            }

            .Columns.Add(colName)
            .Columns.Add(colValue)
        End With
    End Sub

    Private Sub LoadCustomProperties(doc As Inventor.Document)
        DataGridView1.Rows.Clear()
        ' No document is shown in the export dialog's preview yet: nothing to list.
        If doc Is Nothing Then Return

        Dim customPropSet As Inventor.PropertySet = doc.PropertySets.Item("Inventor User Defined Properties")

        For Each prop As Inventor.Property In customPropSet
            ' A property whose value is Nothing is shown as an empty string, the same as one
            ' holding "".
            Dim rowIndex As Integer = DataGridView1.Rows.Add(prop.Name, If(prop.Value Is Nothing, "", prop.Value.ToString()))

            Dim row = DataGridView1.Rows(rowIndex)
            row.Cells(0).Tag = prop
            ' This text is the baseline that CellEndEdit compares against, so a numeric value 5 is
            ' kept as "5".
            row.Cells(1).Tag = If(prop.Value, "").ToString()
        Next
    End Sub

    Private Sub btnApplyProps_Click(sender As Object, e As EventArgs) Handles btnApplyProps.Click
        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.IsNewRow Then Continue For
            ' Rows that were never edited have a Nothing Tag, which is treated as False and
            ' skipped.
            If CBool(If(row.Tag, False)) Then
                ' The value is always written back as a string, whatever type the property held
                ' before.
                CType(row.Cells(0).Tag, Inventor.Property).Value = (If(row.Cells(1).Value, "")).ToString()
                row.Cells(1).Tag = (If(row.Cells(1).Value, "")).ToString()
                row.Tag = False
                row.DefaultCellStyle.BackColor = DataGridView1.DefaultCellStyle.BackColor
                btnApplyProps.Enabled = False
            End If
        Next
    End Sub

    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If e.ColumnIndex = 1 Then
            Dim row = DataGridView1.Rows(e.RowIndex)

            Dim originalValue As String = (If(row.Cells(1).Tag, "")).ToString()
            Dim currentValue As String = (If(row.Cells(1).Value, "")).ToString()

            ' Editing a value back to its baseline clears the flag, so "A" changed to "B" and then
            ' back to "A" gets the default colour again.
            row.Tag = originalValue <> currentValue

            If CBool(row.Tag) Then
                row.DefaultCellStyle.BackColor = Drawing.Color.LightYellow
                btnApplyProps.Enabled = True
            Else
                row.DefaultCellStyle.BackColor = DataGridView1.DefaultCellStyle.BackColor
            End If
        End If
    End Sub
End Class
