' A settings dialog edits rows of PDF note settings in the dgvPdfInfo grid: one row per note, with
' an enable checkbox, a property picked from a list, a colour index and several text and layout
' values. loadQtySettings must run first, because it fills the combo columns before loadXML puts
' saved values into the grid, and it hooks change tracking only after loading. Any later cell
' change enables the OK button. Clicking a colour cell opens the shared frmColor picker. OK copies
' every grid row as strings into a "Columns" table inside the ds property.
Imports System.Drawing.Text
Imports System.IO
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml

Public Class frmQtyFontSettings

  Public Property QTYtextHeight As Integer
  Public Property QTYtextPosY As Double
  Public Property QTYtextPosX As Double

  Public Property xmlFilePath As String

  Public Property ds As DataSet = New DataSet("PdfInfo")

  ''' <summary>
  ''' A single picker instance is reused for every colour cell, so its last selection carries over
  ''' between clicks.
  ''' </summary>
  Dim CI As frmColor = New frmColor

  Public Sub loadQtySettings()

    Me.Text = "PDF Notes"

    Dim cmbTxtProperty = DirectCast(dgvPdfInfo.Columns(1), DataGridViewComboBoxColumn)
    cmbTxtProperty.Items.Add("Qty")
    cmbTxtProperty.Items.Add("Job Number")
    cmbTxtProperty.Items.Add("Revision")
    cmbTxtProperty.Items.Add("Vault Revision")
    cmbTxtProperty.Items.Add("State")
    cmbTxtProperty.Items.Add("Vault State")
    cmbTxtProperty.Items.Add("Plot Date")

    ' Column 8 holds the text alignment and column 9 the font family. A saved value that matches
    ' no item in these lists raises DataError.
    Dim cmVerTextAllignment = DirectCast(dgvPdfInfo.Columns(8), DataGridViewComboBoxColumn)
    cmVerTextAllignment.Items.Add("Left")
    cmVerTextAllignment.Items.Add("Center")
    cmVerTextAllignment.Items.Add("Right")

    'Used to detect installed fonts
    Dim installedFonts As New Drawing.Text.InstalledFontCollection
    'This array will hold all the font families
    Dim fontFamilies() As Drawing.FontFamily = installedFonts.Families
    'Load the array with the font families found

    Dim columnIndex As Integer = 9 ' Index of the combobox column
    Dim comboBoxColumn As DataGridViewComboBoxColumn = DirectCast(dgvPdfInfo.Columns(columnIndex), DataGridViewComboBoxColumn)

    For Each family As Drawing.FontFamily In fontFamilies

      comboBoxColumn.Items.Add(family.Name)
    Next

    'gets fontheight from xml
    dgvPdfInfo.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    ' Loading comes after the combo items are filled, so saved names can match them. SetHandlers
    ' comes after loading, so the rows added here don't enable OK.
    loadXML()
    SetHandlers()

  End Sub

  Public Sub SetHandlers()
    AddHandler dgvPdfInfo.CellValueChanged, AddressOf SetButtons
  End Sub

  Public Sub SetButtons()
    btnOkFont.Enabled = True
  End Sub

  Private Sub dgvPdfInfo_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvPdfInfo.CellClick

    If e.RowIndex <> -1 Then

      If e.ColumnIndex = 3 Then

        ' If the cell is empty, the picker starts at index 7. Otherwise it starts at the index
        ' already stored in the cell.
        CI.transColor = 7
        If dgvPdfInfo.Rows(e.RowIndex).Cells(3).Value IsNot Nothing AndAlso dgvPdfInfo.Rows(e.RowIndex).Cells(3).Value.ToString() <> "" Then
          CI.transColor = CInt(dgvPdfInfo.Rows(e.RowIndex).Cells(3).Value)
        End If
        CI.loadColors()  'fillbox is already transcolor
        If CI.ShowDialog() = DialogResult.OK Then

          dgvPdfInfo.Rows(e.RowIndex).Cells(3).Value = ""
          'color settings
          dgvPdfInfo.Rows(e.RowIndex).Cells(3).Style.BackColor = Color.FromArgb(CI._red, CI._green, CI._blue)
          ' The cell stores the colour index, and its background shows the matching RGB.
          dgvPdfInfo.Rows(e.RowIndex).Cells(3).Value = CI._index 'colorIndex
          dgvPdfInfo.Refresh()

        End If
      End If
    End If

  End Sub

  Sub dgvPdfInfo_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvPdfInfo.CurrentCellDirtyStateChanged
    If dgvPdfInfo.IsCurrentCellDirty = True Then
      ' Committing at once makes checkbox and combo edits raise CellValueChanged straight away, so
      ' OK enables without waiting for the user to leave the cell.
      dgvPdfInfo.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End If
  End Sub

  Private Sub btnCancelFont_Click(sender As Object, e As EventArgs) Handles btnCancelFont.Click
    Me.Close()
  End Sub

  Private Sub btnOkFont_Click(sender As Object, e As EventArgs) Handles btnOkFont.Click
    SaveToXml()

  End Sub

  Private Sub SaveToXml()
    Try
      Dim dt As Data.DataTable = New Data.DataTable("Columns")

      ' Create columns in the DataTable based on the datagridview columns
      For Each column As DataGridViewColumn In dgvPdfInfo.Columns
        ' Table columns take the grid column names and are all strings, so numbers and booleans
        ' are saved as text.
        dt.Columns.Add(column.Name, GetType(String))
      Next

      ' Add rows to the DataTable
      For Each row As DataGridViewRow In dgvPdfInfo.Rows
        If Not row.IsNewRow Then
          Dim dr As DataRow = dt.NewRow()

          For col As Integer = 0 To dgvPdfInfo.Columns.Count - 1
            ' An empty cell becomes "" instead of Nothing.
            dr(col) = If(row.Cells(col).Value IsNot Nothing, row.Cells(col).Value.ToString(), "")
          Next

          dt.Rows.Add(dr)
        End If
      Next

      ' Add the DataTable to the DataSet
      ds.Tables.Add(dt)

    Catch ex As Exception
      MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
      ' When saving fails, DialogResult is reset to None, so the dialog doesn't return OK.
      Me.DialogResult = DialogResult.None
    End Try
  End Sub

  Public Sub loadXML()

    ' This local DataSet hides the ds property, so loaded data never reaches that property.
    Dim ds As DataSet = New DataSet()
    Dim iColorProperties As Properties = New Properties

    If System.IO.File.Exists(xmlFilePath) = True Then

      Try
        ds.ReadXml(xmlFilePath)

        If ds.Tables.Count > 0 Then

          Dim xmlTable = ds.Tables(0)

          For row = 0 To xmlTable.Rows.Count - 1

            dgvPdfInfo.Rows.Add() 'add row to datagrid
            For col = 0 To dgvPdfInfo.ColumnCount - 1


              ' An empty value in column 0 becomes False, which leaves the checkbox unticked.
              If col = 0 And xmlTable.Rows(row)(col) = Nothing Then
                dgvPdfInfo.Rows(row).Cells(col).Value = False
              Else
                dgvPdfInfo.Rows(row).Cells(col).Value = xmlTable.Rows(row)(col)
              End If
            Next

            'color property
            iColorProperties.iColorRGB = CType(dgvPdfInfo.Rows(row).Cells(3).Value, String)
            ' The cell value is turned into three semicolon-separated integers. Fewer parts or
            ' non-numeric parts throw, and the empty Catch then silently stops loading the
            ' remaining rows.
            Dim rgbalues() As String = iColorProperties.iColorIndexRGB.Split(";"c)
            Dim red = CType(rgbalues(0), Integer)
            Dim green = CType(rgbalues(1), Integer)
            Dim blue = CType(rgbalues(2), Integer)

            dgvPdfInfo.Rows(row).Cells(3).Style.BackColor = Color.FromArgb(red, green, blue)
            ' Dark backgrounds get yellow text so it stays readable. For example, black has a
            ' brightness of 0, which is below 0.5.
            If dgvPdfInfo.Rows(row).Cells(3).Style.BackColor.GetBrightness < 0.5 Then
              dgvPdfInfo.Rows(row).Cells(3).Style.ForeColor = Color.Yellow
            End If
          Next

        End If
      Catch ex As Exception
      End Try
    Else
      ' With no saved file, one enabled "Qty" row is added with colour index 0, which is shown as
      ' black.
      dgvPdfInfo.Rows.Add(True, "Qty", 16, 0, 10, 20, "Aantal: ", "X", "Left", "Arial")
      dgvPdfInfo.Rows(dgvPdfInfo.RowCount - 1).Cells(3).Style.BackColor = Color.Black
    End If


  End Sub

  Private Sub dgv_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvPdfInfo.DataError
    Dim comboCell As DataGridViewComboBoxCell = DirectCast(Me.dgvPdfInfo.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell)
    ' A combo value that isn't in the list is replaced with the list's first item, for example a
    ' saved font not installed on this machine becomes the first installed family.
    comboCell.Value = comboCell.Items(0)
    e.ThrowException = False
  End Sub
End Class
