' Builds the right-click menu of the sheet-metal grid and applies the chosen unfold rule to the
' Inventor parts behind the selected rows. FillBendTables lists bend-table files, linear k-factor
' entries (from Linear.csv or from the part's own linear unfold methods) and a Settings item, and
' wires each kind to its own click handler. The handlers find a row's part by matching grid column
' 0 to a file name in AllPartsList. They then go through UpdateTableCell or UpdateLinearCell, or
' set the method directly, and save the part. UpdateDimensions then recomputes the flat size that
' is written back into columns 7 and 8.
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Multiplier from Inventor's internal centimetres to the document's length unit.
    ''' UpdateDimensions sets it and uses it for the thickness and for both flat-pattern sides.
    ''' </summary>
    Dim Factor As Double
#Region "Kfactor tables"
    ''' <summary>
    ''' Replaces the grid's context menu on every call. Entries are bend tables, a separator, linear
    ''' unfold choices, another separator and Settings. The text of the linear entries follows the
    ''' "name | [value]" format that cMenu2_Click and cMenu3_Click parse back.
    ''' </summary>
    Sub FillBendTables()
        Dim cMenu As New ContextMenuStrip
        cMenu.Name = "bendTablesMenu"
        cMenu.RenderMode = ToolStripRenderMode.System
        Dim oldMenu As ContextMenuStrip = DataGridView1.ContextMenuStrip
        DataGridView1.ContextMenuStrip = cMenu
        ' An old menu is disposed only when it carries the same name, so a menu assigned elsewhere
        ' under another name is left alone.
        If oldMenu IsNot Nothing AndAlso oldMenu.Name = cMenu.Name Then oldMenu.Dispose()

        cMenu.Items.Clear()
        oDesignProjectMgr = IV.DesignProjectManager
        ' The folder name is appended without a separator, so DesignDataPath must already end with
        ' one.
        Dim strBendPath As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Bend Tables"
        Dim strLinPath As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Bend Tables\Linear.csv"

        Try
            Dim di = New IO.DirectoryInfo(strBendPath)
            ' Exit Sub here skips the separators, the linear entries and Settings, so the menu
            ' holds only this notice.
            If Not di.Exists Then
                cMenu.Items.Add("Folder not exist")
                Exit Sub
            End If
            For Each fi As IO.FileInfo In di.GetFiles("*.txt")
                Try
                    ' Drops the four characters of ".txt", e.g. "Steel 2mm.txt" becomes "Steel
                    ' 2mm". UpdateTableCell later rebuilds the file path from exactly this text.
                    Dim cm = New ToolStripMenuItem(fi.Name.Substring(0, fi.Name.Length - 4), Nothing, New EventHandler(AddressOf cMenu_Click))
                    cMenu.Items.Add(cm)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
        ' Only file entries exist at this point, so the cast holds. The entry matching column 9 of
        ' the current row gets a check mark, and a missing current row is swallowed by the Try.
        For Each item As ToolStripMenuItem In cMenu.Items
            Try
                If item.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(9).Value Then
                    item.Checked = True
                    Exit For
                End If
            Catch ex As Exception
            End Try
        Next
        cMenu.Items.Add(New ToolStripSeparator())

        ' When Linear.csv exists, its lines replace the part's own linear unfold methods in the
        ' menu.
        If IO.File.Exists(strLinPath) Then
            Dim strLinText As List(Of String) = IO.File.ReadAllLines(strLinPath).ToList()
            For x As Integer = 0 To strLinText.Count - 1
                Dim s As String = strLinText(x)
                ' A line such as "Steel;0.44" becomes "Steel | [0.44]".
                s = s.Replace(";", " | [")
                s += "]"
                Dim cm3 As ToolStripMenuItem = New ToolStripMenuItem(s, Nothing, New EventHandler(AddressOf cMenu3_Click))
                cMenu.Items.Add(cm3)
            Next
        ElseIf DataGridView1.SelectedCells.Count <= 1 AndAlso DataGridView1.CurrentCell IsNot Nothing Then
            Dim u As Inventor.SheetMetalComponentDefinition = Nothing
            ' The part is found by comparing each path's file name without extension to column 0
            ' of the current row. If nothing matches, u stays Nothing and no entries are added.
            For Each p In AllPartsList
                If IO.Path.GetFileNameWithoutExtension(p) = DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Value Then
                    u = CType(findDocByName(p, False), Inventor.PartDocument).ComponentDefinition
                    Exit For
                End If
            Next
            Dim cLinUnfoldM As Inventor.UnfoldMethod = Nothing
            If u IsNot Nothing Then
                For Each cLinUnfoldM In u.UnfoldMethods
                    ' Only linear methods stored locally (or both locally and in the library) are
                    ' offered.
                    If (cLinUnfoldM.StyleLocation = Inventor.StyleLocationEnum.kLocalStyleLocation Or cLinUnfoldM.StyleLocation = Inventor.StyleLocationEnum.kBothStyleLocation) AndAlso (cLinUnfoldM.UnfoldMethodType = Inventor.UnfoldMethodTypeEnum.kLinearUnfoldMethod) Then
                        Dim cm2 As ToolStripMenuItem = New ToolStripMenuItem(cLinUnfoldM.Name & " | [" & cLinUnfoldM.kFactor.ToString() & "]", Nothing, New EventHandler(AddressOf cMenu2_Click))
                        cMenu.Items.Add(cm2)
                    End If
                Next
            End If
        End If
        cMenu.Items.Add(New ToolStripSeparator())
        Dim smi As ToolStripMenuItem = New ToolStripMenuItem("Settings", Nothing, New EventHandler(AddressOf FileMenuItemClick))
        cMenu.Items.Add(smi)
    End Sub
    ''' <summary>
    ''' Applies the clicked bend table to every selected cell in column 8, resolving each cell's row
    ''' to a part. Cells in other columns are ignored.
    ''' </summary>
    Private Sub cMenu_Click(sender As Object, e As EventArgs)
        Dim str As String = CType(sender, ToolStripMenuItem).Text
        Dim strBest As String = Nothing
        Dim strBendFolder As String

        oDesignProjectMgr = IV.DesignProjectManager
        strBendFolder = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Bend Tables"
        If bSheetMetalLic Then
            For Each oCell As DataGridViewCell In DataGridView1.SelectedCells
                If oCell.ColumnIndex = 8 Then
                    For Each oDoc As String In AllPartsList
                        strBest = oDoc
                        If IO.Path.GetFileNameWithoutExtension(oDoc) = DataGridView1.Item(0, oCell.RowIndex).Value Then
                            UpdateTableCell(oDoc, oCell.RowIndex, str, strBendFolder)
                            Exit For
                        End If
                    Next
                End If
            Next
        Else
            MessageBox.Show("This function is not avaialble in this free version." & vbNewLine & "Visit www.vendor.example for more information.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Acts only on the current row, not on the whole selection. It makes the named existing unfold
    ''' method active and saves the part.
    ''' </summary>
    Private Sub cMenu2_Click(sender As Object, e As EventArgs)
        Dim bPartSMC As Inventor.SheetMetalComponentDefinition = Nothing
        Dim str As String = CType(sender, ToolStripMenuItem).Text
        Dim strBest As String = Nothing
        Dim iPosLook As Integer = str.IndexOf("|")
        ' Keeps the text before " |", e.g. "Default | [0.44]" has "|" at index 8, so Substring(0,
        ' 7) gives "Default".
        str = str.Substring(0, str.Length - (str.Length - iPosLook + 1))

        Dim oDoc As Inventor.Document = Nothing
        If bSheetMetalLic Then
            For Each strBest In AllPartsList
                If IO.Path.GetFileNameWithoutExtension(strBest) = DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Value Then
                    oDoc = findDocByName(strBest, False)
                    bPartSMC = CType(oDoc, Inventor.PartDocument).ComponentDefinition
                    Exit For
                End If
            Next
            Try
                Dim oUfm As Inventor.UnfoldMethod = Nothing
                ' If no part matched, bPartSMC is Nothing and the resulting exception ends in the
                ' "error" box.
                For Each oUfm In bPartSMC.UnfoldMethods
                    If str = oUfm.Name Then
                        bPartSMC.UnfoldMethod = oUfm
                        oDoc.Save()
                        ' Runs once for each matching method name, after the save.
                        SelectFilter(1, False)
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show("error")
            End Try
        Else
            MessageBox.Show("This function is not avaialble in this free version." & vbNewLine & "Visit www.vendor.example for more information.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Splits a Linear.csv entry into name and k-factor text and applies them to every selected
    ''' cell in column 8.
    ''' </summary>
    Private Sub cMenu3_Click(sender As Object, e As EventArgs)
        Dim str As String = CType(sender, ToolStripMenuItem).Text
        Dim strBest As String = Nothing
        Dim iPosLook As Integer = str.IndexOf("|")
        Dim strL As String = str.Substring(0, str.Length - (str.Length - iPosLook + 1))
        ' For "Steel | [0.44]" (length 14, "|" at 6) this takes Substring(9, 4), which is "0.44",
        ' without the brackets.
        Dim strLValue As String = str.Substring(iPosLook + 3, str.Length - (iPosLook + 4))
        If bSheetMetalLic Then
            For Each oCell As DataGridViewCell In DataGridView1.SelectedCells
                If oCell.ColumnIndex = 8 Then
                    For Each oDoc As String In AllPartsList
                        strBest = oDoc
                        If IO.Path.GetFileNameWithoutExtension(oDoc) = DataGridView1.Item(0, oCell.RowIndex).Value Then
                            UpdateLinearCell(oDoc, oCell.RowIndex, strL, strLValue)
                            Exit For
                        End If
                    Next
                End If
            Next
        Else
            MessageBox.Show("This function is not avaialble in this free version." & vbNewLine & "Visit www.vendor.example for more information.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Makes a linear unfold method with the given name and k-factor active. It then saves and
    ''' refreshes the row, and always returns Nothing.
    ''' </summary>
    Function UpdateLinearCell(ByVal strBest As String, ByVal cCurrentCell As Integer, ByVal strLName As String, ByVal strLValue As String)
        Dim oDoc As Inventor.Document
        ' When the active edit document is a part, that part is changed instead of the one looked
        ' up by strBest.
        If IV.ActiveEditDocument.DocumentType = Inventor.DocumentTypeEnum.kPartDocumentObject Then
            oDoc = IV.ActiveEditDocument
        Else
            oDoc = findDocByName(strBest, False)
        End If
        Dim oSheetMetalCompDef As Inventor.SheetMetalComponentDefinition
        oSheetMetalCompDef = CType(oDoc, Inventor.PartDocument).ComponentDefinition
        Dim [dim] As String()
        Dim bApplied As Boolean = False
        Try
            DeleteUnfoldMethods(oSheetMetalCompDef)

            'all porperties on thickness table or add k factor
            If strLName = oSheetMetalCompDef.UnfoldMethod.Name Then
                ' The same name only updates the k-factor. The string is converted to Double by
                ' VB's implicit conversion, which follows the current culture.
                oSheetMetalCompDef.UnfoldMethod.kFactor = strLValue
            Else
                Dim CurrentlinearUnfolder As Inventor.UnfoldMethod = oSheetMetalCompDef.UnfoldMethods.AddLinearUnfoldMethod(strLName, strLValue)
                oSheetMetalCompDef.UnfoldMethod = CurrentlinearUnfolder
            End If
            bApplied = True
        Catch ex As Exception
            MessageBox.Show("Copy k-factor to " & System.IO.Path.GetFileName(strBest) & " failed!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
        ' The save and the size refresh run even after a failure, but column 8 changes only when
        ' the k-factor was applied.
        oDoc.Save()
        [dim] = UpdateDimensions(strBest)
        DataGridView1.Item(7, cCurrentCell).Value = [dim](0)
        If bApplied Then DataGridView1.Item(8, cCurrentCell).Value = strLValue
        Return Nothing
    End Function
    ''' <summary>
    ''' Makes a bend-table unfold method active for one row's part and updates columns 7 and 8. It
    ''' always returns Nothing.
    ''' </summary>
    Function UpdateTableCell(ByVal strBest As String, ByVal cCurrentCell As Integer, ByVal strMenu As String, ByVal strBendFolder As String)
        Dim oDoc As Inventor.Document
        If IV.ActiveEditDocument.DocumentType = Inventor.DocumentTypeEnum.kPartDocumentObject Then
            oDoc = IV.ActiveEditDocument
        Else
            oDoc = findDocByName(strBest, False)
        End If
        Dim oSheetMetalCompDef As Inventor.SheetMetalComponentDefinition
        oSheetMetalCompDef = CType(oDoc, Inventor.PartDocument).ComponentDefinition
        Dim CurrentBendTableUnfolder As Inventor.UnfoldMethod = Nothing

        ' Nothing to do when the table is already active, so no save or refresh happens.
        If strMenu = oSheetMetalCompDef.UnfoldMethod.Name Then Return Nothing
        ' The style's own method already exists in UnfoldMethods, so it is selected rather than
        ' re-imported.
        If strMenu = oSheetMetalCompDef.ActiveSheetMetalStyle.UnfoldMethod.Name Then
            For Each CurrentBendTableUnfolder In oSheetMetalCompDef.UnfoldMethods
                If strMenu = CurrentBendTableUnfolder.Name Then
                    oSheetMetalCompDef.UnfoldMethod = CurrentBendTableUnfolder
                    oDoc.Save()
                    Dim [dim] As String() = UpdateDimensions(strBest)
                    DataGridView1.Item(7, cCurrentCell).Value = [dim](0)
                    DataGridView1.Item(8, cCurrentCell).Value = strMenu
                    Exit For
                End If
            Next
            Return Nothing
        End If
        ' Removes unused bend-table methods before the import. Failures are ignored, and methods
        ' marked in use are kept.
        For Each CurrentBendTableUnfolder In oSheetMetalCompDef.UnfoldMethods
            If CurrentBendTableUnfolder.UnfoldMethodType = Inventor.UnfoldMethodTypeEnum.kBendTableUnfoldMethod Then
                'check if is assign to active style and do nothing
                If Not CurrentBendTableUnfolder.InUse Then
                    Try
                        CurrentBendTableUnfolder.Delete()
                    Catch ex As Exception
                    End Try
                End If
            End If
        Next

        Try
            ' The file path is rebuilt from the menu text plus ".txt", matching how FillBendTables
            ' built the entry.
            CurrentBendTableUnfolder = oSheetMetalCompDef.UnfoldMethods.AddBendTableFromFile(strMenu, strBendFolder & "\" & strMenu & ".txt")
            oSheetMetalCompDef.UnfoldMethod = CurrentBendTableUnfolder
            oDoc.Save()
            Dim [dim] As String() = UpdateDimensions(strBest)
            DataGridView1.Item(7, cCurrentCell).Value = [dim](0)
            DataGridView1.Item(8, cCurrentCell).Value = strMenu
        Catch ex As Exception
            MessageBox.Show("Update Unfold Table for " & System.IO.Path.GetFileName(strBest) & " failed!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns {flat size, thickness, flag}. The flag is "1" only when oMaxDim is nonzero and the
    ''' longer flat side exceeds it, otherwise Nothing. Missing arguments are looked up from
    ''' strBest.
    ''' </summary>
    Function UpdateDimensions(ByVal strBest As String, Optional ByVal oDocDimCell As Inventor.PartDocument = Nothing, Optional ByVal oSheetMetalCompDef As Inventor.SheetMetalComponentDefinition = Nothing, Optional oMaxDim As Integer = Nothing)
        If oSheetMetalCompDef Is Nothing Then
            oSheetMetalCompDef = CType(findDocByName(strBest, False), Inventor.PartDocument).ComponentDefinition
        End If
        ' For an iPart member, the referenced document's definition is used; if that fails, the
        ' member itself is kept.
        If oSheetMetalCompDef.IsiPartMember Then
            Try
                strBest = oSheetMetalCompDef.iPartMember.ReferencedDocumentDescriptor.FullDocumentName
                oSheetMetalCompDef = CType(IV.Documents.ItemByName(strBest), Inventor.PartDocument).ComponentDefinition
            Catch ex As Exception

            End Try
        End If
        Dim strBendTable As String = Nothing
        Dim dblXvalue As Double
        Dim dblYvalue As Double
        Dim strThickness As String
        Dim strDimensions As String
        Dim strFlatExt As String
        Dim iFlatExtend As Integer
        Dim dblThickVal As Double
        ' Looked up after strBest may have been switched to the iPart's referenced document.
        If oDocDimCell Is Nothing Then oDocDimCell = findDocByName(strBest, False)
        Dim oFlatPattern As Inventor.FlatPattern = oSheetMetalCompDef.FlatPattern

        ' Number of decimals used when rounding the flat length and width.
        iFlatExtend = mySettings.ExtendsDisplayPrecision
        strThickness = Nothing
        ' Inventor returns lengths in centimetres, hence the conversion below.
        dblThickVal = oSheetMetalCompDef.Thickness.Value
        Try
            Units = oSheetMetalCompDef.Thickness.Units
            If oDocDimCell.UnitsOfMeasure.LengthUnits = Inventor.UnitsTypeEnum.kMillimeterLengthUnits Then
                ' E.g. a thickness of 0.2 cm becomes 2 and shows as "2 " followed by Units.
                Factor = 10
                dblThickVal = dblThickVal * Factor
                strThickness = RoundThickness(dblThickVal) & " " & Units
            ElseIf oDocDimCell.UnitsOfMeasure.LengthUnits = Inventor.UnitsTypeEnum.kInchLengthUnits Then
                ' E.g. 0.3175 cm times 1/2.54 gives 0.125, shown as "0.125" with three decimals.
                Factor = 1 / 2.54
                dblThickVal = dblThickVal * Factor
                strThickness = dblThickVal.ToString("F3")
                strThickness = strThickness & " " & Units
            Else
                ' Any other unit gets its factor from Inventor by converting 1 cm into the
                ' document's length unit.
                Factor = oDocDimCell.UnitsOfMeasure.ConvertUnits(1, Inventor.UnitsTypeEnum.kCentimeterLengthUnits, oDocDimCell.UnitsOfMeasure.LengthUnits)
                dblThickVal = dblThickVal * Factor
                strThickness = RoundThickness(dblThickVal) & " " & Units
            End If
        Catch ex As Exception
            ' Factor keeps its earlier value here, so the flat sizes below use whatever the
            ' previous call left.
            strThickness = "ERROR"
        End Try

        If oFlatPattern Is Nothing Then
            strDimensions = "N/A"
        Else
            Dim L = Math.Round(oSheetMetalCompDef.FlatPattern.Length * Factor, iFlatExtend)
            Dim W = Math.Round(oSheetMetalCompDef.FlatPattern.Width * Factor, iFlatExtend)
            ' The larger side always comes first, e.g. L 120.5 and W 300 give "300 x 120.5"
            ' followed by Units.
            dblXvalue = Math.Max(L, W)
            dblYvalue = Math.Min(L, W)
            If oMaxDim <> 0 Then
                If dblXvalue > oMaxDim Then
                    strBendTable = "1"
                End If
            End If
            strDimensions = dblXvalue & " x " & dblYvalue & " " & Units
        End If

        Return {strDimensions, strThickness, strBendTable}
    End Function
    ''' <summary>
    ''' Tidies floating-point noise in a thickness. Values whose three-decimal rounding differs by
    ''' less than 0.0001 (but not zero) are formatted to three decimals and stripped of trailing
    ''' zeros. Anything else is returned by plain ToString.
    ''' </summary>
    Function RoundThickness(dValue As Double)
        Dim str As String = dValue.ToString
        Dim val = Math.Round(dValue, 3) - dValue
        If Math.Abs(val) > 0 And Math.Abs(val) < 0.0001 Then
            Dim iLen As Integer = 0
            str = FormatNumber(dValue, 3).ToString
            ' Counts trailing zeros among the last four characters and also drops the separator
            ' when all three decimals are zero, e.g. "2.000" becomes "2" and "1.500" becomes
            ' "1.5".
            For i = 1 To 4
                If CStr(str(str.Length - i)) = "0" Then
                    iLen += 1
                Else
                    If i = 4 Then
                        iLen += 1
                    End If
                    Exit For
                End If
            Next
            str = str.Substring(0, str.Length - iLen)
        End If
        Return str
    End Function

#End Region

End Class
