' Builds, fills and remembers the layout of the sheet-metal export grid on frmSheetMetalExport.
' _buildDgvSheetMetal creates every column at a fixed index, then calls ReadDataGridViewSetting to
' reapply the widths, order and visibility that WriteGridViewSetting stored as XML under the
' user's application-data folder. loadDrawingData then walks the rows, opening each part from the
' file name in the first cell's Tag. It sets the export tick, status icons, drawing link and
' line-type ticks from the part, mySettings and the part's properties, and returns the summed mass
' of the rows left ticked. The hard-coded cell indexes used later must match the insert order in
' _buildDgvSheetMetal.
Imports Inventor
Imports System.Xml
Imports System.IO

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

#Region "Global declarations"
    ''' <summary>
    ''' Declared as Object, so calls such as lng("File Name") are resolved at run time; the results
    ''' become the column names and header texts set in this file.
    ''' </summary>
    Dim lng As Object

#End Region

#Region "DGV settings"
    ''' <summary>
    ''' Lays out the grid purely by position: later code addresses cells as 1 (export), 4 (qty), 5
    ''' (thickness), 9 (flat icon), 10 (drawing), 11 to 13 (bend/feat/poly) and 23 (mark), so
    ''' inserting a column anywhere shifts all of these.
    ''' </summary>
    Public Sub _buildDgvSheetMetal()
        'gets the names for the columns
        DataGridView1.Name = "SheetMetalGrid"
        ' Creates plain text columns 0 to 7; inserting the export checkbox at index 1 below pushes
        ' the old columns 1 to 7 to positions 2 to 8, which is why names are then set on indexes 2
        ' through 8.
        DataGridView1.ColumnCount = 8
        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.AllowUserToResizeColumns = True
        DataGridView1.EnableHeadersVisualStyles = False

        DataGridView1.Columns(0).Name = lng("File Name")
        DataGridView1.Columns(0).ReadOnly = True

        'first column contains the export checkbox
        Dim chkexport As New DataGridViewCheckBoxColumn
        DataGridView1.Columns.Insert(1, chkexport)
        chkexport.HeaderText = lng("Export")
        ' The export checkbox keeps index 1 for code but is shown first, ahead of the file name
        ' column.
        chkexport.DisplayIndex = 0
        chkexport.ToolTipText = "Click to select/unselect all."
        chkexport.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        chkexport.Resizable = DataGridViewTriState.[False]

        DataGridView1.Columns(2).Name = lng("Rev")
        DataGridView1.Columns(2).ReadOnly = True

        DataGridView1.Columns(3).Name = lng("Item")
        DataGridView1.Columns(3).ReadOnly = True
        DataGridView1.Columns(3).Visible = False

        DataGridView1.Columns(4).Name = lng("Qty")

        DataGridView1.Columns(5).Name = lng("Thickness")
        DataGridView1.Columns(5).ReadOnly = True
        ' Programmatic sort mode stops a header click from sorting the thickness column by itself;
        ' any sorting of it has to be done in code.
        DataGridView1.Columns(5).SortMode = DataGridViewColumnSortMode.Programmatic

        DataGridView1.Columns(6).Name = lng("Material")
        DataGridView1.Columns(6).ReadOnly = True

        DataGridView1.Columns(7).Name = lng("Dimensions(LxW)")
        DataGridView1.Columns(7).ReadOnly = True

        DataGridView1.Columns(8).Name = lng("Unfold")
        DataGridView1.Columns(8).ReadOnly = True

        'adding image column
        Dim imgFlatColumn As New DataGridViewImageColumn
        imgFlatColumn.HeaderText = lng("Flat")
        imgFlatColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        imgFlatColumn.Resizable = DataGridViewTriState.[False]
        imgFlatColumn.ImageLayout = DataGridViewImageCellLayout.Zoom
        ' Column 9 receives the flat-pattern status icon and its letter tag from loadDrawingData;
        ' column 10 receives the drawing icon with the drawing path as its tag.
        DataGridView1.Columns.Insert(9, imgFlatColumn)

        'adding image column
        Dim imgFlatdwg As New DataGridViewImageColumn
        imgFlatdwg.HeaderText = lng("dwg")
        imgFlatdwg.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        imgFlatdwg.Resizable = DataGridViewTriState.[False]
        imgFlatdwg.ImageLayout = DataGridViewImageCellLayout.Zoom
        DataGridView1.Columns.Insert(10, imgFlatdwg)

        'adding bendlines column
        Dim chkBend As New DataGridViewCheckBoxColumn
        chkBend.HeaderText = lng("Bend")
        chkBend.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        chkBend.Resizable = DataGridViewTriState.[False]
        chkBend.ToolTipText = "Click to select/unselect all" & vbCrLf & "3th state is base on iProperty"
        ' The header Tag ("2" when the saved setting is on, "0" otherwise) and its back colour
        ' record the column state chosen in mySettings at build time.
        If mySettings.BendColumnState Then
            chkBend.HeaderCell.Style.BackColor = System.Drawing.Color.YellowGreen
            chkBend.HeaderCell.Tag = "2"
        Else
            chkBend.HeaderCell.Style.BackColor = SystemColors.Control
            chkBend.HeaderCell.Tag = "0"
        End If
        DataGridView1.Columns.Insert(11, chkBend)

        'adding featurelines column
        Dim chkFeat As New DataGridViewCheckBoxColumn
        chkFeat.HeaderText = lng("Feat.")
        chkFeat.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        chkFeat.Resizable = DataGridViewTriState.[False]
        chkFeat.ToolTipText = "Click to select/unselect all" & vbCrLf & "3th state is base on iProperty"
        If mySettings.FeatColumnState Then
            chkFeat.HeaderCell.Style.BackColor = System.Drawing.Color.YellowGreen
            chkFeat.HeaderCell.Tag = "2"
        Else
            chkFeat.HeaderCell.Style.BackColor = SystemColors.Control
            chkFeat.HeaderCell.Tag = "0"
        End If
        DataGridView1.Columns.Insert(12, chkFeat)

        'adding polylines column
        Dim chkPoly As New DataGridViewCheckBoxColumn
        chkPoly.HeaderText = lng("Poly")
        chkPoly.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        chkPoly.Resizable = DataGridViewTriState.[False]
        ' Poly is hidden but still filled by loadDrawingData, so its values exist even when not
        ' shown.
        chkPoly.Visible = False
        DataGridView1.Columns.Insert(13, chkPoly)

        'adding remaining columns
        Dim newTextColumn As New DataGridViewTextBoxColumn
        newTextColumn.HeaderText = lng("Part Number")
        newTextColumn.ReadOnly = True
        newTextColumn.Visible = False
        DataGridView1.Columns.Insert(14, newTextColumn)

        newTextColumn = New DataGridViewTextBoxColumn
        newTextColumn.HeaderText = lng("Description")
        newTextColumn.ReadOnly = True
        newTextColumn.Visible = False
        DataGridView1.Columns.Insert(15, newTextColumn)

        newTextColumn = New DataGridViewTextBoxColumn
        newTextColumn.HeaderText = lng("Title")
        newTextColumn.ReadOnly = True
        newTextColumn.Visible = False
        DataGridView1.Columns.Insert(16, newTextColumn)

        newTextColumn = New DataGridViewTextBoxColumn
        newTextColumn.HeaderText = lng("Company")
        newTextColumn.ReadOnly = True
        newTextColumn.Visible = False
        DataGridView1.Columns.Insert(17, newTextColumn)

        newTextColumn = New DataGridViewTextBoxColumn
        newTextColumn.HeaderText = lng("Category")
        newTextColumn.ReadOnly = True
        newTextColumn.Visible = False
        DataGridView1.Columns.Insert(18, newTextColumn)

        newTextColumn = New DataGridViewTextBoxColumn
        newTextColumn.HeaderText = lng("Subject")
        newTextColumn.ReadOnly = True
        newTextColumn.Visible = False
        DataGridView1.Columns.Insert(19, newTextColumn)

        newTextColumn = New DataGridViewTextBoxColumn
        newTextColumn.HeaderText = lng("Status")
        newTextColumn.ReadOnly = True
        newTextColumn.Visible = False
        DataGridView1.Columns.Insert(20, newTextColumn)

        Dim newDropDowncolumn As New DataGridViewComboBoxColumn
        newDropDowncolumn.HeaderText = lng("Style")
        newDropDowncolumn.ReadOnly = False
        newDropDowncolumn.Visible = False
        newDropDowncolumn.FlatStyle = FlatStyle.Popup
        DataGridView1.Columns.Insert(21, newDropDowncolumn)

        newTextColumn = New DataGridViewTextBoxColumn
        DataGridView1.Columns.Insert(22, newTextColumn)
        newTextColumn.HeaderText = lng("Model State")
        newTextColumn.ReadOnly = True
        newTextColumn.Visible = False

        Dim chkMark As New DataGridViewCheckBoxColumn
        chkMark.HeaderText = lng("Mark")
        chkMark.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        chkMark.Resizable = DataGridViewTriState.[False]
        chkMark.Visible = True
        chkMark.ToolTipText = "Click to select/unselect all"
        ' Column 23 is forced hidden by ReadDataGridViewSetting when helper.iVersion is below
        ' 2023, and loadDrawingData only ticks it above 2022.
        DataGridView1.Columns.Insert(23, chkMark)

        newTextColumn = New DataGridViewTextBoxColumn
        newTextColumn.HeaderText = lng("Stock Number")
        newTextColumn.ReadOnly = True
        newTextColumn.Visible = False
        DataGridView1.Columns.Insert(24, newTextColumn)

        ' The custom property column exists only when the setting is non-empty; a saved layout
        ' that lists index 25 fails to apply that entry once the setting is cleared.
        If mySettings.CustomColumnProperty <> "" Then
            newTextColumn = New DataGridViewTextBoxColumn
            newTextColumn.Name = lng(mySettings.CustomColumnProperty)
            newTextColumn.HeaderText = lng(mySettings.CustomColumnProperty)
            newTextColumn.ReadOnly = True
            newTextColumn.Visible = True
            DataGridView1.Columns.Insert(25, newTextColumn)
        End If

        'set empty gray rows
        DataGridView1.RowsDefaultCellStyle.BackColor = System.Drawing.Color.Empty
        ' Alternating rows get a grey background, while other rows fall back to the grid's default
        ' colour.
        DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.LightGray

        'load user settings
        Try
            ' A missing or unreadable layout file is ignored, leaving the defaults built above.
            ReadDataGridViewSetting(DataGridView1, "SheetMetalGrid")
        Catch ex As Exception

        End Try

        ' Tab page 1 is only ever switched on here, after the saved layout is applied, and only
        ' when the drawing column ends up visible.
        If DataGridView1.Columns(10).Visible Then
            TabControlExport.TabPages(1).Enabled = True
        End If

        DataGridView1.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    ''' <summary>
    ''' Stores one column element per grid column with five children in a fixed order: index, width,
    ''' header text, display index and visible. ReadDataGridViewSetting reads them back by position,
    ''' so that order must not change.
    ''' </summary>
    Public Sub WriteGridViewSetting(ByVal dgv As DataGridView, ByVal FileName As String)
        ' Settings live in an "Eldevo" folder under the roaming application-data path, created on
        ' first save.
        Dim saveDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Eldevo\"

        If Not Directory.Exists(saveDirectory) Then
            Directory.CreateDirectory(saveDirectory)
        End If

        ' Opening the writer replaces any existing file of that name; passing Nothing as encoding
        ' makes XmlTextWriter write UTF-8.
        Dim xmlDgvWriter As New XmlTextWriter(saveDirectory & FileName & ".xml", Nothing)
        xmlDgvWriter.WriteStartDocument()

        'set starting node
        xmlDgvWriter.WriteStartElement(dgv.Name)

        For i As Integer = 0 To dgv.Columns.Count - 1
            xmlDgvWriter.WriteStartElement("column")

            xmlDgvWriter.WriteStartElement("Index")
            ' The integer index is converted implicitly to text here, unlike the other values,
            ' which call ToString.
            xmlDgvWriter.WriteString(dgv.Columns(i).Index)
            xmlDgvWriter.WriteEndElement()

            xmlDgvWriter.WriteStartElement("width")
            xmlDgvWriter.WriteString(dgv.Columns(i).Width.ToString())
            xmlDgvWriter.WriteEndElement()

            xmlDgvWriter.WriteStartElement("headertext")
            xmlDgvWriter.WriteString(dgv.Columns(i).HeaderText)
            xmlDgvWriter.WriteEndElement()

            xmlDgvWriter.WriteStartElement("displayindex")
            xmlDgvWriter.WriteString(dgv.Columns(i).DisplayIndex.ToString())
            xmlDgvWriter.WriteEndElement()

            xmlDgvWriter.WriteStartElement("visible")
            xmlDgvWriter.WriteString(dgv.Columns(i).Visible.ToString())
            xmlDgvWriter.WriteEndElement()

            xmlDgvWriter.WriteEndElement()
        Next

        xmlDgvWriter.WriteEndElement()
        xmlDgvWriter.WriteEndDocument()
        xmlDgvWriter.Close()
    End Sub

    ''' <summary>
    ''' Applies saved width, display index and visibility to columns matched by their stored index.
    ''' Header text is read but not applied, so a renamed or translated header does not affect
    ''' restoring.
    ''' </summary>
    Public Sub ReadDataGridViewSetting(ByVal dgv As DataGridView, ByVal FileName As String)
        Dim saveDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Eldevo\"

        If IO.File.Exists(saveDirectory & FileName & ".xml") Then
            'create a new instance
            Dim xmlDoc As New XmlDocument()
            ' The stream is closed on both the success and the failure path below.
            Dim Reader As New FileStream(saveDirectory & FileName & ".xml", FileMode.Open, IO.FileAccess.Read)

            Try
                'load the contents of the file into the xml document
                xmlDoc.Load(Reader)
                'read by tag name
                Dim dgvNodes As XmlNodeList = xmlDoc.GetElementsByTagName("column")

                For j As Integer = 0 To dgvNodes.Count - 1

                    ' Children are taken by position rather than by tag name, e.g. a column
                    ' written as 5, 80, Thickness, 4, True restores column 5 to width 80, display
                    ' position 4, visible.
                    Dim colIndex As Integer = Integer.Parse(dgvNodes(j).ChildNodes.Item(0).InnerText.Trim())
                    Dim colWidth As Integer = Integer.Parse(dgvNodes(j).ChildNodes.Item(1).InnerText.Trim())
                    Dim colhd = dgvNodes(j).ChildNodes.Item(2).InnerText.Trim()
                    Dim colDisplayindex As Integer = Integer.Parse(dgvNodes(j).ChildNodes.Item(3).InnerText.Trim())
                    Dim colVisible As Boolean = Convert.ToBoolean(dgvNodes(j).ChildNodes.Item(4).InnerText.Trim())

                    ' On versions below 2023 the mark column is always hidden, whatever the file
                    ' says.
                    If helper.iVersion < 2023 And colIndex = 23 Then
                        dgv.Columns(colIndex).Visible = False
                    Else
                        dgv.Columns(colIndex).Width = colWidth
                        ' Each DisplayIndex assignment moves other columns around it, so entries
                        ' are applied in file order and the final order comes from the whole
                        ' sequence.
                        dgv.Columns(colIndex).DisplayIndex = colDisplayindex
                        dgv.Columns(colIndex).Visible = colVisible
                    End If
                Next j
            Catch ex As Exception
                Reader.Close()
                Exit Sub
            End Try

            Reader.Close()
        End If
    End Sub

#End Region

#Region "dgv query"

    ''' <summary>
    ''' Must run after rows exist and after each row's column-9 tag is in place. For each row it
    ''' decides the export tick, icons and line-type ticks, then returns the sum of quantity times
    ''' part mass over the rows still ticked for export.
    ''' </summary>
    Function loadDrawingData() As Double
        Dim cell As DataGridViewCell
        Dim fn, dwg As String
        Dim oDoc As Document = Nothing
        Dim oSheetCompDef As SheetMetalComponentDefinition = Nothing

        Dim totDouble As Double = 0

        For row As Integer = 0 To DataGridView1.RowCount - 1
            cell = DataGridView1.Rows(row).Cells(0)
            ' The file name is the first element of the Tag stored on the row's first cell.
            fn = cell.Tag(0).ToString
            dwg = FindDrawingFile(fn)
            oDoc = findDocByName(fn, False)

            ' The cast is outside any Try, so a row whose document is not a sheet-metal part stops
            ' the whole loop with an exception.
            oSheetCompDef = CType(CType(oDoc, PartDocument).ComponentDefinition, Inventor.SheetMetalComponentDefinition)
            invCustomPropertySet = oDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")

            If oSheetCompDef.HasFlatPattern Then
                Try
                    ' The unfold tag is a string of flag characters; GetChar is 1-based and the
                    ' checks run in order, so "00010" gives the multi-body icon, "00001" the
                    ' "Zichtzijde" icon, "10000" the warning icon with export ticked, and anything
                    ' else an unchecked export.
                    If IsFlat(row, oDoc) Then

                        Dim unfoldtag As String = DataGridView1.Item(9, row).Tag
                        If GetChar(unfoldtag, 4) = "1" Then
                            DataGridView1.Rows(row).Cells(9).Value = myIcons.GetIcon("InventorMultiBody16")
                            DataGridView1.Rows(row).Cells(9).Tag = "e"
                            DataGridView1.Rows(row).Cells(1).Value = False

                            ' MultiBodylist holds each multi-body part's full file name once,
                            ' however many rows reference it.
                            If Not MultiBodylist.Contains(oDoc.FullFileName) Then
                                MultiBodylist.Add(oDoc.FullFileName)
                            End If

                        ElseIf GetChar(unfoldtag, 5) = "1" Then
                            DataGridView1.Rows(row).Cells(9).Value = myIcons.GetIcon("Zichtzijde")
                            DataGridView1.Rows(row).Cells(9).Tag = "b"

                        ElseIf unfoldtag = "10000" Then
                            DataGridView1.Rows(row).Cells(9).Value = myIcons.GetIcon("Warning")
                            DataGridView1.Rows(row).Cells(9).Tag = "c"
                            DataGridView1.Rows(row).Cells(1).Value = True

                        Else
                            DataGridView1.Rows(row).Cells(9).Value = myIcons.GetIcon("Uncheck")
                            DataGridView1.Rows(row).Cells(9).Tag = "d"
                            DataGridView1.Rows(row).Cells(1).Value = False
                        End If

                    Else
                        DataGridView1.Rows(row).Cells(9).Value = myIcons.GetIcon("Yes")
                        DataGridView1.Rows(row).Cells(9).Tag = "a"
                        DataGridView1.Rows(row).Cells(1).Value = True
                    End If

                Catch ex As Exception
                    DataGridView1.Rows(row).Cells(9).Value = myIcons.GetIcon("Yes")
                    DataGridView1.Rows(row).Cells(9).Tag = "d"
                End Try

            Else
                DataGridView1.Rows(row).Cells(1).Value = False
                DataGridView1.Rows(row).Cells(9).Value = myIcons.GetIcon("Nothing")

                ' Without a flat pattern the row is never exported; the multi-body icon and list
                ' entry are added only when the eighth character of CheckFlatPattern is "1".
                If oSheetCompDef.HasMultipleSolidBodies Then
                    If GetChar(mySettings.CheckFlatPattern, 8) = "1" Then
                        DataGridView1.Rows(row).Cells(9).Value = myIcons.GetIcon("InventorMultiBody16")
                        DataGridView1.Rows(row).Cells(9).Tag = "d"

                        If Not MultiBodylist.Contains(oDoc.FullFileName) Then
                            MultiBodylist.Add(oDoc.FullFileName)
                        End If
                    End If
                End If
            End If


            ' With the fifth CheckFlatPattern character set, a mirrored part gets a red thickness
            ' cell and loses its export tick; errors from IsMirror are ignored.
            If GetChar(mySettings.CheckFlatPattern, 5) = "1" Then
                Try
                    If IsMirror(row, oDoc) Then
                        DataGridView1.Rows(row).Cells(5).Style.BackColor = System.Drawing.Color.Red
                        DataGridView1.Rows(row).Cells(1).Value = False
                    End If
                Catch ex As Exception
                End Try
            End If

            ' Library files are unticked and greyed out regardless of the checks above.
            If isLibraryFile(fn) Then
                DataGridView1.Rows(row).Cells(1).Value = False
                DataGridView1.Rows(row).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray
            End If

            ' The drawing path found for the part is kept in the cell Tag; the literal text
            ' "Nothing" marks a row without an .idw or .dwg drawing.
            If IO.Path.GetExtension(dwg) = ".idw" Then
                DataGridView1.Rows(row).Cells(10).Value = myIcons.GetIcon("InventorIDW")
                DataGridView1.Rows(row).Cells(10).Tag = dwg
            ElseIf IO.Path.GetExtension(dwg) = ".dwg" Then
                DataGridView1.Rows(row).Cells(10).Value = myIcons.GetIcon("InventorDwg")
                DataGridView1.Rows(row).Cells(10).Tag = dwg
            Else
                DataGridView1.Rows(row).Cells(10).Value = myIcons.GetIcon("Nothing")
                DataGridView1.Rows(row).Cells(10).Tag = "Nothing"
            End If

            'Add bendlines state 
            Dim bendValue As Boolean = False
            Try
                ' A missing property throws and is swallowed, and an unparsable value leaves
                ' TryParse at False, so both end as an unticked bend cell.
                Boolean.TryParse(invCustomPropertySet.Item("Bendlines").Value, bendValue)
            Catch ex As Exception
            End Try
            DataGridView1.Rows(row).Cells(11).Value = bendValue

            'Add featurelines state
            Dim featValue As Boolean = False
            Try
                Boolean.TryParse(invCustomPropertySet.Item("Featurelines").Value, featValue)
            Catch ex As Exception
            End Try
            DataGridView1.Rows(row).Cells(12).Value = featValue

            ' With the default setting, poly is ticked only for rows whose export is ticked at
            ' this point; otherwise the part's "Polylines" property decides, and a missing
            ' property leaves the cell as it was.
            If mySettings.ExportPolyLinesByDefault Then
                If DataGridView1.Rows(row).Cells(1).Value Then
                    DataGridView1.Rows(row).Cells(13).Value = True
                End If
            Else
                Try
                    If invCustomPropertySet.Item("Polylines").Value Then
                        DataGridView1.Rows(row).Cells(13).Value = True
                    End If
                Catch ex As Exception
                End Try
            End If

            ' Mark lines are ticked only on versions above 2022, matching the hidden mark column
            ' on older versions.
            If mySettings.ExportMarkLinesByDefault And helper.iVersion > 2022 Then
                If DataGridView1.Rows(row).Cells(1).Value Then
                    DataGridView1.Rows(row).Cells(23).Value = True
                End If
            End If

            Try
                ' Runs after the poly and mark defaults, so a part excluded by this property or by
                ' an ERROR thickness loses its export tick but keeps those ticks.
                If invCustomPropertySet.Item("ExceptFromExport").Value Then
                    DataGridView1.Rows(row).Cells(1).Value = False
                End If
            Catch ex As Exception
            End Try

            If (DataGridView1.Rows(row).Cells(5).Value = "ERROR") Then
                DataGridView1.Rows(row).Cells(1).Value = False
            End If

            ' Only rows still ticked count: quantity 3 and a mass of 2.5 add 7.5 to the total;
            ' rows whose mass cannot be read add nothing.
            If (DataGridView1.Rows(row).Cells(1).Value = True) Then
                Try
                    Dim oMassProperty As Inventor.MassProperties = oDoc.ComponentDefinition.MassProperties
                    totDouble += DataGridView1.Rows(row).Cells(4).Value * oMassProperty.Mass
                Catch ex As Exception
                End Try
            End If
        Next
        ' The total is in the mass units reported by MassProperties.
        Return totDouble
    End Function

    ''' <summary>
    ''' Hands the document to the shared mark-feature manager and returns the layer list it
    ''' produces; any failure returns Nothing.
    ''' </summary>
    Function loadMarkFeature(ByVal oDoc23 As Inventor.Document) As String
        Try
            ' _doc must be set before getSurfaceLayer is called, and it stays set on the shared
            ' class after this call.
            EldevoHV23.MarkFeatureManager.EldevoMarkFeature._doc = oDoc23
            EldevoHV23.MarkFeatureManager.EldevoMarkFeature.getSurfaceLayer()
            Return EldevoHV23.MarkFeatureManager.EldevoMarkFeature.layerList
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the manager's model-state flag for the document, or False when the check throws; as
    ''' above, _doc is set first and remains shared.
    ''' </summary>
    Function loadModelStates(ByVal oDoc23 As Inventor.Document) As Boolean
        Try
            EldevoHV23.ModelStateManager.ModelStates._doc = oDoc23
            EldevoHV23.ModelStateManager.ModelStates.CheckModelState()
            Return EldevoHV23.ModelStateManager.ModelStates.isModelStatePart
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region


End Class
