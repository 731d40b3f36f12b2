' Drives the right-click context menus and left-click header actions of the sheet-metal export
' grid, switching on the table layout held in oTableLayout (0, 1, 2 or 3). On each mouse-down the
' handler first copies option states from mySettings into the menu checks and clears the
' where-used submenu. It then hit-tests the click to tell cells from column headers, and picks or
' builds the ContextMenuStrip the grid will use. Left clicks on headers toggle whole checkbox
' columns, cycle three-step header states, or sort rows; column 5 sorts by numbers that
' ExtractValue parses from text with mm or inch units and fractions. HandlersAction is detached
' from CellValueChanged during these bulk edits and reattached afterwards, and a separate
' shift-click routine writes one inverted checkbox value into every selected checkbox cell.
Imports System.Globalization
Imports System.IO

Partial Public Class frmSheetMetalExport
    Inherits Form

    ''' <summary>
    ''' Only its iVersion is read here: below 2023 the column 23 entry of the layout 0
    ''' column-visibility menu is disabled.
    ''' </summary>
    Private helper As Helper
    ''' <summary>
    ''' When True, a right-click on a column 3 cell in layout 0 skips ColumnBomStructure.
    ''' </summary>
    Private bIsPart As Boolean
    ''' <summary>
    ''' Only ever switches the two Inseparable menu items on; when False this handler leaves their
    ''' Enabled state as it was.
    ''' </summary>
    Private bSheetMetalLic As Boolean
    ''' <summary>
    ''' Selects the grid layout the mouse handlers assume. Layouts 0 and 1 have fixed column indices
    ''' for drawings, BOM structure and checkboxes, 2 has only a header menu, and 3 builds a
    ''' one-item cell menu. Any other value clears the menu on cell clicks.
    ''' </summary>
    Private oTableLayout As Integer

    Friend WithEvents tsmiDefaulSort2 As ToolStripMenuItem
    Friend WithEvents tsmiDefaulSort As ToolStripMenuItem
    Friend WithEvents mnuColumn3 As ContextMenuStrip
    Friend WithEvents tsmiInverseCutAngle As ToolStripMenuItem
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents tsmiModelStates As ToolStripMenuItem
    Friend WithEvents tsmiMergeModelState2 As ToolStripMenuItem
    Friend WithEvents tsmiDeleteDrawing As ToolStripMenuItem

    ''' <summary>
    ''' The checks below are copied from mySettings on every press, left or right, so they follow
    ''' settings changed elsewhere. The strip assigned to DataGridView1.ContextMenuStrip is the one
    ''' the grid opens for the right-click; header menus and the layout 3 menu are also shown here
    ''' explicitly at the mouse position.
    ''' </summary>
    Private Sub DataGridView1_MouseDown(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseDown
        ' Vul de context menu strip adhv het celtype waar er RightClick op werd
        _selectedColumn = 0

        ' Clear all WhereUsed Menu items
        tsmiWhereUsed.DropDownItems.Clear()
        ' The submenu is refilled only for layout 0 or 1 cell clicks that find more than one entry
        ' in the row's column 0 tag. In every other case it stays empty and disabled.
        tsmiWhereUsed.Enabled = False

        ' Sheet Metal Tab
        tsmiModelStates.Checked = mySettings.MergeModelStates
        tsmiMergeModelState2.Checked = mySettings.MergeModelStates2
        tsmiCheckMarkColumn.Checked = mySettings.ExportMarkLinesByDefault
        tsmiCheckPolyColumn.Checked = mySettings.ExportPolyLinesByDefault
        tsmiInverseCutAngle.Checked = mySettings.InverseCuttingAngle
        tsmiReference.Checked = mySettings.ReferenceParts
        tsmiReference2.Checked = mySettings.ReferenceParts2
        tsmiInseparable.Checked = mySettings.InseparableParts
        tsmiInseparable2.Checked = mySettings.InseparableParts2
        tsmiPhantom.Checked = mySettings.PhantomParts
        tsmiPhantom2.Checked = mySettings.PhantomParts2
        tsmiExcludedParts.Checked = mySettings.ExcludedParts
        tsmiDefaulSort.Text = "Configure Sorting"
        tsmiDefaulSort2.Text = "Configure Sorting"
        If bSheetMetalLic Then
            tsmiInseparable.Enabled = True
            tsmiInseparable2.Enabled = True
        End If

        If oTableLayout = 0 Then
            ' If DataGridView1.Columns[13].Visible == false, then disable the 'select all poly's-function'
            If DataGridView1.Columns(13).Visible Then
                tsmiCheckPolyColumn.Enabled = True
            Else
                tsmiCheckPolyColumn.Enabled = False
            End If
        End If

        If e.Button = MouseButtons.Right Then
            Dim ht As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
            If ht.Type = DataGridViewHitTestType.Cell Then
                If oTableLayout = 0 Then
                    ' Column 3 leads to the BOM-structure code, 8 to the bend tables, 9 to the
                    ' flat-pattern check, and every other column to the drawing and where-used
                    ' menu. For 3 and 8, this code leaves the grid's current ContextMenuStrip as
                    ' it is.
                    Select Case ht.ColumnIndex.ToString()
                        Case "3"
                            ' Want bomstructure is namelijk een knopcolumn, dus als je op de grid klikt is de CurrentCell altijd deze bomstructure...
                            If bIsPart = False Then ColumnBomStructure()
                        Case "8"
                            ' Fill Summary Bend Tables
                            FillBendTables()
                        Case "9"
                            ' Returns right after assigning, so the flat-pattern strip is the one
                            ' used for this click.
                            ContextMenuStripFlatPatternCheck(DataGridView1.CurrentCell.RowIndex)
                            DataGridView1.ContextMenuStrip = cmsFlatPatternCheck
                            Return
                        Case Else
                            ' Column 10's tag holds the row's drawing reference. The literal text
                            ' "Nothing" means no drawing, a value containing ";" is handled as a
                            ' multi-entry value, and anything else is treated as a single drawing
                            ' path.
                            Dim s As String = DataGridView1.Item(10, DataGridView1.CurrentCell.RowIndex).Tag
                            If s = "Nothing" Then
                                tsmiPrintDrawing.Enabled = False
                                tsmiOpenDrawing.Enabled = False
                                tsmiCreateDrawing.Enabled = True
                                tsmiDeleteDrawing.Enabled = False
                            Else
                                ' In the ";" case the Delete item is not touched, so it keeps
                                ' whatever state an earlier click left.
                                If s.ToString().Contains(";") Then
                                    tsmiPrintDrawing.Enabled = True
                                    tsmiOpenDrawing.Enabled = True
                                    tsmiCreateDrawing.Enabled = False
                                Else
                                    tsmiPrintDrawing.Enabled = True
                                    tsmiOpenDrawing.Enabled = True
                                    tsmiDeleteDrawing.Enabled = True
                                    tsmiCreateDrawing.Enabled = False
                                    ' With a single path, Create is re-enabled when the drawing's
                                    ' file name differs from the row's column 0 value. For
                                    ' example, a tag ending in Plate-01.idw enables Create for a
                                    ' row named Plate-02 and leaves it disabled for Plate-01.
                                    If Path.GetFileNameWithoutExtension(s) <> DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Value Then
                                        tsmiCreateDrawing.Enabled = True
                                    End If
                                End If
                            End If
                            ' Enable Where Used
                            Try
                                ' Column 0's tag is read late-bound as an indexable collection,
                                ' and item 0 is skipped. Items 1 onward become where-used entries
                                ' showing only their file names, all wired to cMenu12_Click, so a
                                ' tag with two items gives one entry.
                                If DataGridView1.item(0, DataGridView1.CurrentCell.RowIndex).tag.count > 1 Then
                                    tsmiWhereUsed.Enabled = True
                                    Dim i As Integer = DataGridView1.item(0, DataGridView1.CurrentCell.RowIndex).tag.count - 1
                                    For n = 1 To i
                                        Dim s1 As String = Path.GetFileName(DataGridView1.item(0, DataGridView1.CurrentCell.RowIndex).tag(n))
                                        Dim tsmiWhereUsed1 As New ToolStripMenuItem(s1, myIcons.GetIcon("InventorAssembly"), AddressOf cMenu12_Click)
                                        tsmiWhereUsed.DropDownItems.Add(tsmiWhereUsed1)
                                    Next
                                End If
                            Catch ex As Exception
                                ' Any exception, including a tag without Count, disables the whole
                                ' submenu; entries already added stay in it.
                                tsmiWhereUsed.Enabled = False
                            End Try
                            ' Every layout 0 column other than 3, 8 and 9 ends here with
                            ' cmsSheetMetal assigned.
                            DataGridView1.ContextMenuStrip = cmsSheetMetal
                            Return
                    End Select
                ElseIf oTableLayout = 1 Then
                    Select Case ht.ColumnIndex.ToString()
                        Case "0"
                            ' Layout 1 applies the same drawing rules but reads the reference from
                            ' column 8. With a single path it always disables Create, with no
                            ' file-name comparison.
                            If DataGridView1.Item(8, DataGridView1.CurrentCell.RowIndex).Tag = "Nothing" Then
                                tsmiPrintDrawing.Enabled = False
                                tsmiOpenDrawing.Enabled = False
                                tsmiDeleteDrawing.Enabled = False
                                tsmiCreateDrawing.Enabled = True
                            Else
                                ' A Tag containing ";" here enables Print and Open and disables Create.
                                If DataGridView1.Item(8, DataGridView1.CurrentCell.RowIndex).Tag.ToString().Contains(";") Then
                                    tsmiPrintDrawing.Enabled = True
                                    tsmiOpenDrawing.Enabled = True
                                    tsmiCreateDrawing.Enabled = False
                                Else
                                    tsmiPrintDrawing.Enabled = True
                                    tsmiOpenDrawing.Enabled = True
                                    tsmiDeleteDrawing.Enabled = True
                                    tsmiCreateDrawing.Enabled = False
                                End If
                            End If
                            ' Enable Where Used
                            If DataGridView1.item(0, DataGridView1.CurrentCell.RowIndex).tag.count > 1 Then
                                tsmiWhereUsed.Enabled = True
                                Dim i As Integer = DataGridView1.item(0, DataGridView1.CurrentCell.RowIndex).tag.count - 1
                                Dim s1 As String = Nothing
                                For n = 1 To i
                                    Try
                                        s1 = Path.GetFileName(DataGridView1.item(0, DataGridView1.CurrentCell.RowIndex).tag(n))
                                        Dim tsmiWhereUsed1 As New ToolStripMenuItem(s1, myIcons.GetIcon("InventorAssembly"), AddressOf cMenu12_Click)
                                        tsmiWhereUsed.DropDownItems.Add(tsmiWhereUsed1)
                                    Catch ex As Exception
                                    End Try
                                Next
                            End If
                            ' Only column 0 gets cmsSheetMetal. Column 4 keeps the current strip,
                            ' and column 7 and all others clear it, so no menu opens.
                            DataGridView1.ContextMenuStrip = cmsSheetMetal
                        Case "4"
                            ColumnBomStructure()
                        Case "7"
                            DataGridView1.ContextMenuStrip = Nothing
                        Case Else
                            DataGridView1.ContextMenuStrip = Nothing
                    End Select
                ElseIf oTableLayout = 3 Then
                    ' A fresh strip is built on each right-click and named bomContext. The next
                    ' click can then recognise the previous one by name and dispose it, so strips
                    ' from repeated clicks do not pile up.
                    Dim bomContext As New ContextMenuStrip
                    bomContext.Name = "bomContext"
                    Dim tsmiOpenDrawing As New ToolStripMenuItem("Open Drawing")
                    ' Removing before adding keeps a single ToonKolom4Waarde subscription on the
                    ' item.
                    RemoveHandler tsmiOpenDrawing.Click, AddressOf ToonKolom4Waarde
                    AddHandler tsmiOpenDrawing.Click, AddressOf ToonKolom4Waarde
                    bomContext.Items.Add(tsmiOpenDrawing)
                    Dim oldContext As ContextMenuStrip = DataGridView1.ContextMenuStrip
                    DataGridView1.ContextMenuStrip = bomContext
                    If oldContext IsNot Nothing AndAlso oldContext.Name = "bomContext" Then
                        ' The old strip is disposed only after the grid points at the new one, so
                        ' the grid never holds a disposed menu.
                        oldContext.Dispose()
                    End If
                    DataGridView1.ContextMenuStrip.Show(DataGridView1, New Point(e.X, e.Y))
                Else
                    DataGridView1.ContextMenuStrip = Nothing
                End If
            ElseIf ht.Type = DataGridViewHitTestType.ColumnHeader Then
                Dim columnCount As Integer = DataGridView1.Columns.Count

                ' Het filtermenu wordt per tab aangepast
                If oTableLayout = 0 Then
                    For Each _toolStripItem As Object In mnuColumn.Items
                        'Controleer of het item een ToolStripMenuItem is.
                        If TypeOf _toolStripItem Is ToolStripMenuItem Then
                            'Zet het object eerst om in een ToolStripMenuItem
                            Dim _toolStripMenuItem As ToolStripMenuItem = CType(_toolStripItem, ToolStripMenuItem)
                            '"ToonKolomen"-menuItem
                            If _toolStripMenuItem.Name = "tsmiColumnsVisibility" Then
                                _toolStripMenuItem.DropDownItems.Clear()
                                ' AutoClose is off, so the dropdown does not close on its own when
                                ' an entry is clicked; a Close entry is appended at the end.
                                _toolStripMenuItem.DropDown.AutoClose = False

                                Dim toolStripItemData As ToolStripMenuItem
                                Dim menuImg As Image
                                For x = 0 To columnCount - 1
                                    ' An item is created for every column, but column 25 is not
                                    ' added to the list. These entries get CheckOnClick, and no
                                    ' Click handler is attached to them here.
                                    toolStripItemData = New ToolStripMenuItem(DataGridView1.Columns(x).HeaderText)

                                    If DataGridView1.Columns(x).Index <> 25 Then
                                        _toolStripMenuItem.DropDownItems.Add(toolStripItemData)
                                        toolStripItemData.CheckOnClick = True

                                        If DataGridView1.Columns(x).Visible = True Then
                                            toolStripItemData.Checked = True
                                        End If
                                        ' Column 23 is locked when helper.iVersion is below 2023,
                                        ' and column 1 is always locked. Neither can be toggled
                                        ' from this menu, but both still show their current
                                        ' visibility.
                                        If helper.iVersion < 2023 And DataGridView1.Columns(x).Index = 23 Then
                                            toolStripItemData.Enabled = False
                                        End If
                                        If DataGridView1.Columns(x).Index = 1 Then
                                            toolStripItemData.Enabled = False
                                        End If
                                    End If
                                Next

                                Dim customPropName As String = "Custom"
                                ' VB compares a Nothing string as empty, so both an unset and an
                                ' empty setting keep the plain label "Custom".
                                If mySettings.CustomColumnProperty <> Nothing Then
                                    customPropName = mySettings.CustomColumnProperty & " (Custom)"
                                End If
                                toolStripItemData = New ToolStripMenuItem(customPropName, Nothing, AddressOf newmnuItem_Clicked)
                                ' The names Custom-0 and Custom-1 tell apart the layout 0 and
                                ' layout 1 entries, which share newmnuItem_Clicked.
                                toolStripItemData.Name = "Custom-0"
                                _toolStripMenuItem.DropDownItems.Add(toolStripItemData)
                                toolStripItemData.CheckOnClick = True
                                ' Checked only when the setting is not blank and a column with
                                ' exactly that name exists and is visible. A name with no matching
                                ' column leaves the entry unchecked instead of failing on the
                                ' lookup.
                                If Not String.IsNullOrWhiteSpace(mySettings.CustomColumnProperty) AndAlso DataGridView1.Columns.Contains(mySettings.CustomColumnProperty) AndAlso DataGridView1.Columns(mySettings.CustomColumnProperty).Visible Then
                                    toolStripItemData.Checked = True
                                End If

                                menuImg = myIcons.GetIcon("Yes")
                                toolStripItemData = New ToolStripMenuItem("  -- Close --", menuImg, AddressOf mnuItem_Clicked)
                                _toolStripMenuItem.DropDownItems.Add(toolStripItemData)
                                ' Only the first item named tsmiColumnsVisibility is rebuilt.
                                Exit For
                            End If
                        End If
                    Next

                    DataGridView1.ContextMenuStrip = mnuColumn
                    DataGridView1.ContextMenuStrip.Show(DataGridView1, New Point(e.X, e.Y))
                ElseIf oTableLayout = 1 Then
                    For Each _toolStripItem As Object In mnuColumn2.Items
                        'Controleer of het item een ToolStripMenuItem is.
                        If TypeOf _toolStripItem Is ToolStripMenuItem Then
                            'Zet het object eerst om in een ToolStripMenuItem
                            Dim _toolStripMenuItem As ToolStripMenuItem = CType(_toolStripItem, ToolStripMenuItem)
                            '"ToonKolomen"-menuItem
                            If _toolStripMenuItem.Name = "tsmiColumnsVisibility2" Then
                                _toolStripMenuItem.DropDownItems.Clear()
                                _toolStripMenuItem.DropDown.AutoClose = False

                                Dim toolStripItemData As ToolStripMenuItem
                                Dim menuImg As Image
                                For x = 0 To columnCount - 1
                                    toolStripItemData = New ToolStripMenuItem(DataGridView1.Columns(x).HeaderText)

                                    ' Layout 1 leaves column 18 out of the list and locks the
                                    ' column headed "Export", matched by header text rather than
                                    ' by index.
                                    If DataGridView1.Columns(x).Index <> 18 Then
                                        _toolStripMenuItem.DropDownItems.Add(toolStripItemData)
                                        toolStripItemData.CheckOnClick = True

                                        If DataGridView1.Columns(x).Visible = True Then
                                            toolStripItemData.Checked = True
                                        End If
                                        If DataGridView1.Columns(x).HeaderText = "Export" Then
                                            toolStripItemData.Enabled = False
                                        End If

                                    End If
                                Next

                                Dim customPropName As String = "Custom"
                                If Not (mySettings.CustomColumnProperty = Nothing) Then
                                    customPropName = mySettings.CustomColumnProperty & " (Custom)"
                                End If
                                toolStripItemData = New ToolStripMenuItem(customPropName, Nothing, AddressOf newmnuItem_Clicked)
                                toolStripItemData.Name = "Custom-1"
                                _toolStripMenuItem.DropDownItems.Add(toolStripItemData)
                                toolStripItemData.CheckOnClick = True
                                If Not String.IsNullOrWhiteSpace(mySettings.CustomColumnProperty) AndAlso DataGridView1.Columns.Contains(mySettings.CustomColumnProperty) AndAlso DataGridView1.Columns(mySettings.CustomColumnProperty).Visible Then
                                    toolStripItemData.Checked = True
                                End If

                                menuImg = myIcons.GetIcon("Yes")
                                toolStripItemData = New ToolStripMenuItem("  -- Close -- ", menuImg, AddressOf mnuItem_Clicked)
                                _toolStripMenuItem.DropDownItems.Add(toolStripItemData)
                                Exit For
                            End If
                        End If
                    Next

                    DataGridView1.ContextMenuStrip = mnuColumn2
                    DataGridView1.ContextMenuStrip.Show(DataGridView1, New Point(e.X, e.Y))
                ElseIf oTableLayout = 2 Then
                    ' Layout 2 shows mnuColumn3 as it stands; none of its items are rebuilt.
                    DataGridView1.ContextMenuStrip = mnuColumn3
                    DataGridView1.ContextMenuStrip.Show(DataGridView1, New Point(e.X, e.Y))
                End If
            End If
        ElseIf e.Button = MouseButtons.Left Then
            Dim ht As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
            ' b marks a header hit. The column 1 toggle below runs for header clicks in every
            ' layout, before the layout 0 sorting logic.
            Dim b As Boolean = ht.Type = DataGridViewHitTestType.ColumnHeader
            Select Case ht.ColumnIndex.ToString()
                ' The index text is compared with the number 1 through late-bound conversion, so
                ' this matches column 1. If any row is checked, all are cleared; if none is, all
                ' are set. For example, rows False, True, False all become False, and all-False
                ' rows all become True.
                Case 1
                    If b = True Then
                        ' Change state
                        Dim change As Boolean = True
                        For n = 0 To DataGridView1.RowCount - 1
                            If DataGridView1.Rows(n).Cells(1).Value = True Then
                                change = False
                                Exit For
                            End If
                        Next
                        For n = 0 To DataGridView1.RowCount - 1
                            DataGridView1.Rows(n).Cells(1).Value = change
                        Next
                    End If
            End Select
            If oTableLayout = 0 Then
                ' Sort functionality
                If ht.Type = DataGridViewHitTestType.ColumnHeader Then
                    ' Detached so the bulk cell writes below do not raise HandlersAction once per
                    ' cell.
                    RemoveHandler DataGridView1.CellValueChanged, AddressOf HandlersAction

                    Select Case ht.ColumnIndex
                        ' For these columns the other columns keep their sort glyphs. Any other
                        ' header clears every glyph except its own.
                        Case 1, 10, 11, 12, 21, 23
                        Case Else
                            For Each column As DataGridViewColumn In DataGridView1.Columns
                                ' Reset the sort glyph for all columns except sorted columns
                                If column.Index <> ht.ColumnIndex Then
                                    column.HeaderCell.SortGlyphDirection = SortOrder.None
                                End If
                            Next
                    End Select

                    ' Column 5 is sorted by hand on a numeric key from ExtractValue instead of the
                    ' grid's text order. HeaderCell.Tag holds the last direction: 1 makes the next
                    ' sort descending and sets Tag to 0, while Nothing or 0 gives ascending and
                    ' Tag 1.
                    If ht.ColumnIndex = 5 Then ' Kolom Lxxx., R<xxx., mass[xx.xx kg] bevat kengetallen 
                        ' The new-row placeholder is left out because it cannot be removed and
                        ' re-added like the data rows.
                        Dim rows As IEnumerable(Of DataGridViewRow) = DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow)
                        If DataGridView1.Columns(5).HeaderCell.Tag = 1 Then

                            rows = rows.OrderByDescending(Function(r) ExtractValue(r.Cells(5).Value.ToString()))
                            DataGridView1.Columns(5).HeaderCell.SortGlyphDirection = SortOrder.Descending
                            DataGridView1.Columns(5).HeaderCell.Tag = 0
                        Else

                            rows = rows.OrderBy(Function(r) ExtractValue(r.Cells(5).Value.ToString()))
                            DataGridView1.Columns(5).HeaderCell.SortGlyphDirection = SortOrder.Ascending
                            DataGridView1.Columns(5).HeaderCell.Tag = 1
                        End If
                        ' De .Remove() en .AddRange() van de rijen worden enorm traag wanneer je bvb EnableVisualStyles => False hebt staan
                        Dim sortedRows = rows.ToList()
                        For i As Integer = 0 To sortedRows.Count - 1
                            DataGridView1.Rows.Remove(sortedRows(i))
                        Next

                        ' The removed row objects are re-added in key order. For example, "10 mm",
                        ' "1/2 in" and "3/4" sort ascending as 0.75, 10 and 12.7.
                        DataGridView1.Rows.AddRange(sortedRows.ToArray())
                    Else
                        Select Case ht.ColumnIndex.ToString()
                            Case 11 ' "BendLines hidden view"
                                Dim change As Boolean = True
                                Dim state As Integer
                                ' The header tag stores a state of 0, 1 or 2 as text, and each
                                ' click advances it 0→1→2→0; an unset or unparsable tag counts as
                                ' 0. From an unset tag, the first click gives 1 and toggles all
                                ' cells, the second gives 2, colours the header and calls
                                ' UpdateColumn, and the third gives 0 and toggles again.
                                Integer.TryParse(DataGridView1.Columns(11).HeaderCell.Tag, state)
                                If state < 2 Then state += 1 Else state = 0
                                DataGridView1.Columns(11).HeaderCell.Tag = state.ToString()
                                If state > 1 Then
                                    DataGridView1.Columns(11).HeaderCell.Style.BackColor = Color.YellowGreen
                                    ' BendColumnState follows the header colour: True only in
                                    ' state 2.
                                    mySettings.BendColumnState = True
                                    UpdateColumn("BendLines", 11)
                                Else
                                    DataGridView1.Columns(11).HeaderCell.Style.BackColor = SystemColors.Control
                                    mySettings.BendColumnState = False
                                    For n = 0 To DataGridView1.RowCount - 1
                                        If DataGridView1.Rows(n).Cells(11).Value = True Then
                                            change = False
                                            Exit For
                                        End If
                                    Next
                                    For n = 0 To DataGridView1.RowCount - 1
                                        DataGridView1.Rows(n).Cells(11).Value = change
                                    Next
                                End If
                            Case 12 ' "FeatureLines hidden view"
                                Dim change As Boolean = True
                                Dim state As Integer = 0
                                ' Same three-step cycle as column 11, applied to column 12 and
                                ' FeatColumnState.
                                Integer.TryParse(DataGridView1.Columns(12).HeaderCell.Tag, state)
                                If state < 2 Then state += 1 Else state = 0
                                DataGridView1.Columns(12).HeaderCell.Tag = state.ToString()
                                If state > 1 Then
                                    DataGridView1.Columns(12).HeaderCell.Style.BackColor = Color.YellowGreen
                                    mySettings.FeatColumnState = True
                                    UpdateColumn("FeatureLines", 12)
                                Else
                                    DataGridView1.Columns(12).HeaderCell.Style.BackColor = SystemColors.Control
                                    mySettings.FeatColumnState = False
                                    For n = 0 To DataGridView1.RowCount - 1
                                        If DataGridView1.Rows(n).Cells(12).Value = True Then
                                            change = False
                                            Exit For
                                        End If
                                    Next
                                    For n = 0 To DataGridView1.RowCount - 1
                                        DataGridView1.Rows(n).Cells(12).Value = change
                                    Next
                                End If
                            ' Column 23 only gets the any-checked toggle, with no header state.
                            Case 23
                                Dim change As Boolean = True
                                For x = 0 To DataGridView1.RowCount - 1
                                    If DataGridView1.Rows(x).Cells(23).Value = True Then
                                        change = False
                                        Exit For
                                    End If
                                Next
                                For x = 0 To DataGridView1.RowCount - 1
                                    DataGridView1.Rows(x).Cells(23).Value = change
                                Next
                        End Select
                    End If
                    ' Column 9 is sorted through ImageComparer, after the glyph reset above.
                    If ht.ColumnIndex = 9 Then
                        ' Sorting with the native sort function results in errors
                        DataGridView1.Sort(New ImageComparer())
                    End If
                    ' Removing first keeps exactly one subscription even if the handler was
                    ' already attached.
                    RemoveHandler DataGridView1.CellValueChanged, AddressOf HandlersAction
                    AddHandler DataGridView1.CellValueChanged, AddressOf HandlersAction
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Converts a size text to millimetres for sorting. The inch flag is read before units are
    ''' stripped; then every " mm" and " in" is removed and commas become dots. The result is parsed
    ''' as a mixed fraction ("1 1/2" gives 1.5), a plain fraction ("3/4" gives 0.75), or an
    ''' invariant number, so "12,5 mm" gives 12.5 and "1 1/2 in" gives 1.5 × 25.4 = 38.1.
    ''' </summary>
    Private Function ExtractValue(ByVal text As String) As Double
        '' Also takes into account the unit of measurement (in mm after the kengetal)
        Dim isInch As Boolean = text.Trim().EndsWith(" in")
        text = text.Replace(" mm", "")
        text = text.Replace(" in", "")

#Disable Warning BC42353

        ' Controleer of we te maken hebben met een breuk
        text = text.Replace(",", ".").Trim()
        ' Starts at 0, so text that fits no form or fails TryParse sorts as 0.
        Dim number As Double = 0.0
        If text.Contains(" ") AndAlso text.Contains("/") Then
            Dim parts As String() = text.Split(" "c)
            ' A value with more than one space, such as "1 1/2 x", splits into three parts and
            ' returns 0.
            If parts.Length = 2 Then
                Double.TryParse(parts(0), NumberStyles.Any, CultureInfo.InvariantCulture, number)

                Dim fractionParts As String() = parts(1).Split("/"c)
                If fractionParts.Length = 2 Then
                    ' Unlike TryParse, CDbl throws on non-numeric parts. A zero denominator gives
                    ' infinity, because this is Double division.
                    number += CDbl(fractionParts(0)) / CDbl(fractionParts(1))
                End If
            End If
        Else
            If text.Contains("/") Then
                Dim fractionParts As String() = text.Split("/"c)
                If fractionParts.Length = 2 Then
                    number = CDbl(fractionParts(0)) / CDbl(fractionParts(1))
                End If
            Else
                Double.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, number)
            End If
        End If
        If isInch Then
            ' Inch values are scaled by 25.4 so both units sort on one millimetre scale.
            number = number * 25.4
        End If
        Return number

#Enable Warning BC42353
    End Function

    ''' <summary>
    ''' Shift plus left click in a column 1 cell writes one value into every selected checkbox cell:
    ''' the inverse of the current row's column 1 value. With the current row checked and three rows
    ''' selected, all three become unchecked.
    ''' </summary>
    Private Sub DataGridView1_Click(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Dim loc As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
            If loc.Type = DataGridViewHitTestType.Cell Then
                If loc.ColumnIndex = 1 Then
                    If My.Computer.Keyboard.ShiftKeyDown Then
                        ' Read once before the loop, so every cell gets the same value even when
                        ' the current cell is part of the selection.
                        Dim currentVal As Boolean = DataGridView1(1, DataGridView1.CurrentCell.RowIndex).Value
                        For Each c As DataGridViewCell In DataGridView1.SelectedCells
                            If TypeOf c Is DataGridViewCheckBoxCell Then
                                c.Value = Not currentVal
                            End If
                        Next
                        ' RefreshEdit reloads the current cell's editor from its stored value and
                        ' drops any pending edit, so the current cell shows the value written
                        ' above.
                        DataGridView1.RefreshEdit()
                    End If
                End If
            End If
        End If
    End Sub

End Class
