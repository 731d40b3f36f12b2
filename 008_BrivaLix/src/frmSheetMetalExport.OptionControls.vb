' Runs the option controls of the sheet-metal export form and a set of batch maintenance commands
' that act on the files listed in DataGridView1. The radio buttons and check boxes only enable
' related controls, choose the export button icon or enable Apply. The part-number, extents, units
' and check-in commands each call a worker twice. The first call, with change False, collects a
' sorted list of file names that would be touched and shows it in frmParameterStatus. The second
' call, with change True, applies the edits and runs only when that dialog returns OK. The workers
' share intMaxExportCount, which most of them reset and pass to CountItems before each edit, and
' the part workers pick rows whose column 0 equals the file name without extension and whose
' column 1 box is ticked.
Imports System.Data.OleDb
Imports System.IO.Directory
Imports System.IO
Imports Inventor


Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    Dim Units As String

    ''' <summary>
    ''' These radio buttons are read by TabControlExport_SelectedIndexChanged to choose the export
    ''' button image; btnFlatPatternMap is switched on and off by the output-folder radio handlers
    ''' below.
    ''' </summary>
    Friend WithEvents rbnExportOptionsBatch As System.Windows.Forms.RadioButton
    Friend WithEvents rbnExportOptionsSTEPflat As System.Windows.Forms.RadioButton
    Friend WithEvents rbnExportDrawingDXF As System.Windows.Forms.RadioButton
    Friend WithEvents rbnExportDrawingDWG As System.Windows.Forms.RadioButton
    Friend WithEvents rbnExportBOM_XML As System.Windows.Forms.RadioButton
    Friend WithEvents btnFlatPatternMap As System.Windows.Forms.Button
    Friend WithEvents rbnExportOptionsIGES As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Opens the shared folder dialog at the path currently in cboFlatPatternMap and writes the
    ''' chosen folder back; on Cancel SelectedPath still holds that preset text, so the combo box
    ''' keeps its value.
    ''' </summary>
    Private Sub btnFlatPatternMap_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With fdbFlatPatternExport
            .Description = "Select folder to store exported files"
            .ShowNewFolderButton = True
            .SelectedPath = cboFlatPatternMap.Text
            .ShowDialog()
            ' In VB a string compared with Nothing also matches an empty string, so an empty path
            ' never overwrites the combo box text.
            If Not .SelectedPath = Nothing Then
                cboFlatPatternMap.Text = .SelectedPath
            End If
        End With
    End Sub

    ' enables and disables textbox and check boxes depending on different options Select
    Private Sub rbnFlatPatternFolder_CheckedChanged(sender As Object, e As EventArgs) Handles rbnFlatPatternFolder.CheckedChanged
        ' Fixed-folder mode makes the target combo box and browse button usable and turns the
        ' subfolder options off; only the location handler below turns them back on.
        cboFlatPatternMap.Enabled = True
        btnFlatPatternMap.Enabled = True
        txtFlatPatternSubFolder.Enabled = False
        chkFlatPatternSubFolders.Enabled = False
    End Sub

    Private Sub rbnFlatPatternLocation_CheckedChanged(sender As Object, e As EventArgs) Handles rbnFlatPatternLocation.CheckedChanged
        ' Location mode reverses the folder-mode settings; the subfolder text box follows the
        ' current state of chkFlatPatternSubFolders, so a box ticked earlier makes the text box
        ' editable again at once.
        cboFlatPatternMap.Enabled = False
        btnFlatPatternMap.Enabled = False
        chkFlatPatternSubFolders.Enabled = True
        If chkFlatPatternSubFolders.Checked = True Then
            txtFlatPatternSubFolder.Enabled = True
        Else
            txtFlatPatternSubFolder.Enabled = False
        End If

    End Sub

    Private Sub chkFlatPatternSubFolders_CheckedChanged(sender As Object, e As EventArgs) Handles chkFlatPatternSubFolders.CheckedChanged
        ' Applies the same rule that rbnFlatPatternLocation_CheckedChanged uses: the subfolder
        ' text box is editable exactly when the check box is ticked.
        If chkFlatPatternSubFolders.Checked = True Then
            txtFlatPatternSubFolder.Enabled = True
        Else
            txtFlatPatternSubFolder.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the export button image to match the tab now selected and the format radio button
    ''' checked on it. Tab 0 is checked against the DXF, DWG, STEP, flat STEP and IGES options, tab
    ''' 1 against PDF and the drawing DXF and DWG options, and tab 2 against BOM XML and batch.
    ''' Select Case True runs the first Case whose test holds, so when no listed button is checked
    ''' the image is left as it was.
    ''' </summary>
    Private Sub TabControlExport_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim i As Integer = TabControlExport.SelectedIndex
        Select Case i
            Case 0

                Select Case True
                    Case rbnExportOptionsDXF.Checked = True
                        btnExportFlatPattern.Image = myIcons.GetIcon("DXF_2025")
                    Case rbnExportOptionsDWG.Checked = True
                        btnExportFlatPattern.Image = myIcons.GetIcon("DWG")
                    Case rbnExportOptionsSTEP.Checked = True
                        btnExportFlatPattern.Image = myIcons.GetIcon("STEP2")
                    ' The flat STEP option uses the same icon as plain STEP, so the button looks
                    ' the same for both choices.
                    Case rbnExportOptionsSTEPflat.Checked = True
                        btnExportFlatPattern.Image = myIcons.GetIcon("STEP2")
                    Case rbnExportOptionsIGES.Checked = True
                        btnExportFlatPattern.Image = myIcons.GetIcon("IGES")
                End Select

            Case 1

                Select Case True
                    Case rbnExportOptionsPDF.Checked = True
                        btnExportFlatPattern.Image = myIcons.GetIcon("PDF")

                        ' PDF merging is enabled only when bIsPart is False.
                        If bIsPart = False Then
                            chkMergerPDF.Enabled = True
                        End If
                    Case rbnExportDrawingDXF.Checked = True
                        btnExportFlatPattern.Image = myIcons.GetIcon("DXF_2025")
                    Case rbnExportDrawingDWG.Checked = True
                        btnExportFlatPattern.Image = myIcons.GetIcon("DWG")
                End Select

            Case 2

                Select Case True
                    Case rbnExportBOM_XML.Checked = True
                        btnExportFlatPattern.Image = myIcons.GetIcon("XML")
                    Case rbnExportOptionsBatch.Checked = True
                        btnExportFlatPattern.Image = myIcons.GetIcon("BatchTool")
                End Select
        End Select
    End Sub


    ''' <summary>
    ''' A click enables Apply at once when its caption already reads "Apply". With any other
    ''' caption, Apply is enabled only if bSheetMetalLic is True and is otherwise left as it was.
    ''' The four click handlers that follow apply the same rule to their own check boxes.
    ''' </summary>
    Private Sub chkEnableBendLines_Click(sender As System.Object, e As System.EventArgs) Handles chkEnableBendLines.Click
        If btnApply.Text = "Apply" Then
            btnApply.Enabled = True
            Exit Sub
        End If
        If bSheetMetalLic = True Then
            btnApply.Enabled = True
        End If
    End Sub

    Private Sub chkEnableFeatureLines_Click(sender As System.Object, e As System.EventArgs) Handles chkEnableFeatureLines.Click
        If btnApply.Text = "Apply" Then
            btnApply.Enabled = True
            Exit Sub
        End If
        If bSheetMetalLic = True Then
            btnApply.Enabled = True
        End If
    End Sub

    Private Sub chkEnableTangentLines_Click(sender As System.Object, e As System.EventArgs) Handles chkEnableTangentLines.Click
        If btnApply.Text = "Apply" Then
            btnApply.Enabled = True
            Exit Sub
        End If
        If bSheetMetalLic = True Then
            btnApply.Enabled = True
        End If
    End Sub

    Private Sub chkPolyLine_Click(sender As System.Object, e As System.EventArgs) Handles chkPolyLine.Click
        If btnApply.Text = "Apply" Then
            btnApply.Enabled = True
            Exit Sub
        End If
        If bSheetMetalLic = True Then
            btnApply.Enabled = True
        End If
    End Sub

    Private Sub chkExceptFromExport_Click(sender As System.Object, e As System.EventArgs) Handles chkExceptFromExport.Click
        If btnApply.Text = "Apply" Then
            btnApply.Enabled = True
            Exit Sub
        End If
        If bSheetMetalLic = True Then
            btnApply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The first call, with change False, only lists the ticked files whose display name or Part
    ''' Number differs from the file name; the second call rewrites them after the user accepts the
    ''' list.
    ''' </summary>
    Private Sub tsmResetDisplayName_Click(sender As System.Object, e As System.EventArgs) Handles tsmResetDisplayName.Click

        Dim change As Boolean = False
        Dim ParamStatus() As String = UpdatePartNumber(change)

        Dim frmStatus As frmParameterStatus = New frmParameterStatus With {
                .ParamErrorString = ParamStatus,
                .Description = "Synchronize Part Numbers",
                .ButtonText = "Update",
                .SkipVaultDialog = False
                }
        frmStatus.loadData()

        If frmStatus.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' change becomes True only after OK, so no document is edited unless the user accepts
            ' the preview.
            change = True
            ParamStatus = UpdatePartNumber(change)
            ' Setup progress bar (Nothing: CountItems stopped the pass)
            TSProgressBar1.Minimum = 0
            TSProgressBar1.Maximum = If(ParamStatus Is Nothing, 0, ParamStatus.Length)
            TSProgressBar1.Step = 1
        End If

        ' This reset runs whether or not the dialog was accepted, so the bar and the per-file
        ' label left by an apply pass are cleared when the handler ends.
        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub

    Private Sub tsmSetDim_Click(sender As System.Object, e As System.EventArgs) Handles tsmSetDim.Click

        Dim change As Boolean = False
        Dim ParamStatus() As String = UpdateParams(change)

        Dim frmStatus As frmParameterStatus = New frmParameterStatus With {
            .ParamErrorString = ParamStatus,
            .Description = "Write Flat Pattern Extents",
            .ButtonText = "Update",
            .SkipVaultDialog = False
            }
        frmStatus.loadData()

        If frmStatus.ShowDialog = Windows.Forms.DialogResult.OK Then
            change = True
            ' Setup progress bar
            TSProgressBar1.Minimum = 0
            ' Here the maximum is set from the preview count before the apply pass, because
            ' UpdateParams calls PerformStep as it works.
            TSProgressBar1.Maximum = ParamStatus.Length
            TSProgressBar1.Step = 1
            ' Passing False for T stops UpdateParams from saving any part, so the edits stay in
            ' the open documents; the returned list is not used.
            UpdateParams(change, False)
        End If

        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub


    ''' <summary>
    ''' Converts the length units of the ticked parts in the active assembly to inch;
    ''' tsmToggleUnitsToMM_Click is the same flow with millimetres as the target.
    ''' </summary>
    Private Sub tsmToggleUnitsToIN_Click(sender As System.Object, e As System.EventArgs)

        Dim change As Boolean = False
        Dim oNewUnit As Inventor.UnitsTypeEnum = UnitsTypeEnum.kInchLengthUnits
        Dim ParamStatus() As String = UpdateUnits(change, oNewUnit)

        Dim frmStatus As frmParameterStatus = New frmParameterStatus With {
                .ParamErrorString = ParamStatus,
                .Description = "Change Part Units to inch",
                .ButtonText = "Update",
                .SkipVaultDialog = False
                }
        frmStatus.loadData()

        If frmStatus.ShowDialog = Windows.Forms.DialogResult.OK Then
            change = True
            ParamStatus = UpdateUnits(change, oNewUnit)
            ' Setup progress bar
            TSProgressBar1.Minimum = 0
            TSProgressBar1.Maximum = If(ParamStatus Is Nothing, 0, ParamStatus.Length)
            TSProgressBar1.Step = 1
        End If

        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub

    Private Sub tsmToggleUnitsToMM_Click(sender As System.Object, e As System.EventArgs)

        Dim change As Boolean = False
        Dim oNewUnit As Inventor.UnitsTypeEnum = UnitsTypeEnum.kMillimeterLengthUnits
        Dim ParamStatus() As String = UpdateUnits(change, oNewUnit)

        Dim frmStatus As frmParameterStatus = New frmParameterStatus With {
                .ParamErrorString = ParamStatus,
                .Description = "Change Part Units to mm",
                .ButtonText = "Update",
                .SkipVaultDialog = False
                }
        frmStatus.loadData()

        If frmStatus.ShowDialog = Windows.Forms.DialogResult.OK Then
            change = True
            ParamStatus = UpdateUnits(change, oNewUnit)
            ' Setup progress bar
            TSProgressBar1.Minimum = 0
            TSProgressBar1.Maximum = If(ParamStatus Is Nothing, 0, ParamStatus.Length)
            TSProgressBar1.Step = 1
        End If

        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub

    ''' <summary>
    ''' Chooses the worker by whether IV.Documents has any entries. With entries, AddToVault takes
    ''' drawing paths from a grid column Tag; with none, AddToVaultFromFolder builds the paths from
    ''' the grid's folder and name columns.
    ''' </summary>
    Private Sub tsmAddToVault_Click(sender As System.Object, e As System.EventArgs) Handles tsmAddToVault.Click
        Dim change As Boolean = False
        Dim ParamStatus() As String
        If (IV.Documents.Count > 0) Then
            ParamStatus = AddToVault(change)
        Else
            ParamStatus = AddToVaultFromFolder(change)
        End If

        Dim frmStatus As frmParameterStatus = New frmParameterStatus With {
            .ParamErrorString = ParamStatus,
            .Description = "Add Drawings to Vault",
            .ButtonText = "Check in",
            .SkipVaultDialog = mySettings.SkipVaultDialog
            }
        frmStatus.loadData()

        If frmStatus.ShowDialog = Windows.Forms.DialogResult.OK Then
            change = True
            ' The user may change the skip option in the status dialog. Its value is stored before
            ' the apply pass because AddToVault reads mySettings.SkipVaultDialog to decide whether
            ' to answer the check-in dialog itself.
            mySettings.SkipVaultDialog = frmStatus.SkipVaultDialog
            If (IV.Documents.Count > 0) Then
                ParamStatus = AddToVault(change)
            Else
                ParamStatus = AddToVaultFromFolder(change)
            End If
            ' Setup progress bar
            TSProgressBar1.Minimum = 0
            TSProgressBar1.Maximum = If(ParamStatus Is Nothing, 0, ParamStatus.Length)
            TSProgressBar1.Step = 1
        End If

        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub

    Private Sub tsmImportDrawings_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from a folder the user picks. Setting ColumnCount to 0 removes every
    ''' column and with them all rows, and only then is ImportParts called with the selected path.
    ''' </summary>
    Private Sub tsmImportParts_Click(sender As System.Object, e As System.EventArgs)
        With fdbFlatPatternExport
            .Description = "Select folder with parts"
            .ShowNewFolderButton = False
            .RootFolder = Environment.SpecialFolder.Desktop
            .ShowDialog()
            If Not .SelectedPath = Nothing Then
                DataGridView1.ColumnCount = 0
                Dim strMap As String = .SelectedPath
                ImportParts(strMap)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Prepares parts so that flat-pattern parameters can be written. In preview (change False) it
    ''' only lists the affected file names; in apply mode it unfolds missing flat patterns and calls
    ''' Parameter.CreateParams with the change flag. T, True by default, decides whether each
    ''' changed part is saved. The result is a sorted String array, or Nothing when CountItems stops
    ''' the pass; with no declared type, callers receive it as Object.
    ''' </summary>
    Public Function UpdateParams(ByVal change As Boolean, Optional ByVal T As Boolean = True)

        Dim PartDoc As Inventor.Document
        Dim strOutputList As ArrayList = New ArrayList()
        strOutputList.Clear()

        ' The count is reset so that CountItems sees only the edits of this pass, starting from 1
        ' for the first edit.
        intMaxExportCount = 0

        ' When the document being edited is a part, only that part is handled; any other document
        ' is cast to AssemblyDocument and its referenced documents are walked.
        If IV.ActiveEditDocument.DocumentType = Inventor.DocumentTypeEnum.kPartDocumentObject Then
            ' Active part only
            PartDoc = IV.ActiveEditDocument
            ' A part that is not sheet metal, or has no flat pattern, is skipped here rather than
            ' unfolded.
            Dim SMCompDef As SheetMetalComponentDefinition = TryCast(CType(PartDoc, PartDocument).ComponentDefinition, SheetMetalComponentDefinition)
            If SMCompDef IsNot Nothing AndAlso SMCompDef.HasFlatPattern = True Then

                Parameter.CreateParams(PartDoc, change)
                ' A part is listed only if CreateParams left a nonzero sum of ParamsCountL, W, T
                ' and P; for example, counts 1, 1, 0, 0 sum to 2 and the part is listed, while all
                ' zeros skip it.
                If Parameter.ParamsCountL + Parameter.ParamsCountW + Parameter.ParamsCountT + Parameter.ParamsCountP > 0 Then
                    strOutputList.Add(System.IO.Path.GetFileName(PartDoc.FullFileName))
                    If change = True Then
                        intMaxExportCount += 1
                        ' The counter is incremented before CountItems sees it. A True answer
                        ' abandons the whole pass and returns Nothing, and the handlers that keep
                        ' the result then use 0 as the progress maximum.
                        If CountItems(intMaxExportCount) Then
                            Return Nothing
                        Else
                            PartDoc.Update()
                            If T = True Then
                                PartDoc.Save()
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' All parts in assembly
            Dim oAsmCompDef As Inventor.DocumentsEnumerator = CType(IV.ActiveEditDocument, Inventor.AssemblyDocument).AllReferencedDocuments
            ' AllReferencedDocuments yields every document the assembly references, directly or
            ' through subassemblies, once each.
            For Each PartDoc In oAsmCompDef
                Dim docSubType As String = PartDoc.DocumentSubType.DocumentSubTypeID
                ' Only documents with this exact subtype ID are processed, and the code below
                ' relies on that when it casts their component definition straight to
                ' SheetMetalComponentDefinition.
                If docSubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                    Dim strFullName As String = PartDoc.FullFileName
                    ' Every grid row whose column 0 equals the file name without extension is
                    ' handled; for example, "C:\Parts\Plate01.ipt" matches a row showing
                    ' "Plate01", and that row must also have its column 1 box ticked.
                    For i As Integer = 0 To DataGridView1.RowCount - 1
                        If DataGridView1.Rows(i).Cells(0).Value = IO.Path.GetFileNameWithoutExtension(strFullName) Then
                            If DataGridView1.Rows(i).Cells(1).Value = True Then
                                Dim oSheetDef As Inventor.SheetMetalComponentDefinition = CType(PartDoc, PartDocument).ComponentDefinition
                                ' In preview nothing is unfolded, so a part without a flat pattern
                                ' is listed only here. In apply mode the unfold sets
                                ' HasFlatPattern, so the same file can be listed a second time by
                                ' the parameter step below.
                                If oSheetDef.HasFlatPattern = False Then
                                    strOutputList.Add(System.IO.Path.GetFileName(strFullName))
                                    If change = True Then
                                        Try
                                            ' Unfold creates the flat pattern, Update2(True) has
                                            ' it computed and ExitEdit leaves flat-pattern
                                            ' editing; FlatPattern can be used only after Unfold
                                            ' has run.
                                            oSheetDef.Unfold()

                                            ' Update the part so that Inventor will compute the flat pattern.
                                            PartDoc.Update2(True)
                                            oSheetDef.FlatPattern.ExitEdit()
                                            ' Note: The part still needs to be saved and updated to show the
                                            ' flat pattern.
                                            Dim Exported As String
                                            If T = True Then
                                                PartDoc.Save()
                                            End If

                                            ' When IsFlat returns True for this row, the part gets
                                            ' no dimensions: its column 9 icon and tick are set
                                            ' from the Tag, and processing jumps to the next grid
                                            ' row.
                                            If IsFlat(i, PartDoc) = True Then
                                                ' Only "not flat" ("10000" in this row's column 9
                                                ' Tag) keeps the row ticked with a warning.
                                                Exported = DataGridView1.Item(9, i).Tag
                                                If Exported = "10000" Then
                                                    DataGridView1.Rows(i).Cells(9).Value = myIcons.GetIcon("Warning")
                                                    DataGridView1.Rows(i).Cells(1).Value = True
                                                Else
                                                    DataGridView1.Rows(i).Cells(9).Value = myIcons.GetIcon("Uncheck")
                                                    DataGridView1.Rows(i).Cells(1).Value = False
                                                End If
                                                GoTo SkipPart
                                            End If

                                            DataGridView1.Rows(i).Cells(9).Value = myIcons.GetIcon("Yes")
                                            ' A part that reaches this point is marked with the
                                            ' Yes icon, and the first element returned by
                                            ' UpdateDimensions is written to column 7 of the row.
                                            Dim SplitName() As String = UpdateDimensions(strFullName, PartDoc, oSheetDef, 0)
                                            DataGridView1.Item(7, i).Value = SplitName(0)
                                        Catch ex As Exception
                                            DataGridView1.Rows(i).Cells(9).Value = myIcons.GetIcon("Warning")

                                        End Try

                                    End If
                                End If

                                If oSheetDef.HasFlatPattern = True Then
                                    ' If CreateParams throws, this row is skipped without the file
                                    ' being listed.
                                    Try
                                        Parameter.CreateParams(PartDoc, change)
                                    Catch ex As Exception
                                        GoTo SkipPart
                                    End Try
                                    If Parameter.ParamsCountL + Parameter.ParamsCountW + Parameter.ParamsCountT + Parameter.ParamsCountP > 0 Then
                                        strOutputList.Add(System.IO.Path.GetFileName(strFullName))
                                        If change = True Then
                                            intMaxExportCount += 1
                                            If CountItems(intMaxExportCount) Then
                                                Return Nothing
                                            Else
                                                PartDoc.Update()
                                                If T = True Then
                                                    PartDoc.Save()
                                                End If
                                                ' Only the assembly path steps the progress bar and
                                                ' shows the file label. The label keeps just the
                                                ' root and file name, so "C:\Work\Parts\Plate01.ipt"
                                                ' shows as "Processing Part  C:\....\Plate01.ipt".
                                                ' Refresh repaints the label while the loop keeps
                                                ' the UI thread busy.
                                                TSProgressBar1.PerformStep()

                                                lblProgressExport.Visible = True
                                                lblProgressExport.Text = "Processing Part  " & IO.Path.GetPathRoot(strFullName) & "....\" & IO.Path.GetFileName(strFullName)
                                                lblProgressExport.Refresh()
                                            End If
                                        End If
                                    End If
                                End If

                            End If
                        End If
' The label sits at the end of the grid-row loop, so every GoTo SkipPart moves on to the next row
' for the same document, not to the next document.
SkipPart:
                    Next

                End If

            Next
        End If

        ' Sorting orders the names alphabetically for the status dialog, and
        ' ToArray(GetType(String)) turns the list into a String array.
        strOutputList.Sort()
        Return strOutputList.ToArray(GetType(String))
    End Function

    ''' <summary>
    ''' Lists, and in apply mode fixes, referenced documents whose display name or Part Number
    ''' property differs from the file name without extension. Documents of every type are
    ''' considered, rows are matched as in UpdateParams and library files are left alone.
    ''' </summary>
    Public Function UpdatePartNumber(ByVal change As Boolean)
        Dim PartDoc As Inventor.Document
        Dim oAsmCompDef As Inventor.DocumentsEnumerator = CType(IV.ActiveEditDocument, Inventor.AssemblyDocument).AllReferencedDocuments
        Dim strOutputList As ArrayList = New ArrayList()
        strOutputList.Clear()

        intMaxExportCount = 0

        For Each PartDoc In oAsmCompDef
            Dim strFullName As String = PartDoc.FullFileName
            For i As Integer = 0 To DataGridView1.RowCount - 1
                If DataGridView1.Rows(i).Cells(0).Value = IO.Path.GetFileNameWithoutExtension(strFullName) Then
                    If DataGridView1.Rows(i).Cells(1).Value = True Then
                        ' The library check comes first, so files matched by a library alias are
                        ' never listed or saved.
                        If Not isLibraryFile(strFullName) Then
                            ' The Try covers both the comparison and the edits, so an error for
                            ' one document is swallowed and the scan goes on with the next row.
                            Try
                                ' A file is listed unless both values already equal its file name;
                                ' for example, "Bracket.ipt" with display name "Bracket" and Part
                                ' Number "BR-7" fails the second test and is listed. VB's And
                                ' evaluates both sides, so the property lookup runs even when the
                                ' display name already differs.
                                If Not (Path.GetFileNameWithoutExtension(strFullName).ToString = PartDoc.DisplayName.ToString And Path.GetFileNameWithoutExtension(strFullName).ToString = PartDoc.PropertySets("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")("Part Number").Value.ToString) Then
                                    strOutputList.Add(System.IO.Path.GetFileName(strFullName))
                                    If change = True Then
                                        intMaxExportCount += 1
                                        If CountItems(intMaxExportCount) Then
                                            Return Nothing
                                        Else
                                            ' The display name and the Part Number are both set to
                                            ' the bare file name, and the document is then updated
                                            ' and always saved.
                                            PartDoc.DisplayName = System.IO.Path.GetFileNameWithoutExtension(strFullName)
                                            PartDoc.PropertySets("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")("Part Number").Value = System.IO.Path.GetFileNameWithoutExtension(strFullName)
                                            PartDoc.Update()
                                            PartDoc.Save()
                                            TSProgressBar1.PerformStep()

                                            lblProgressExport.Visible = True
                                            lblProgressExport.Text = "File " & IO.Path.GetPathRoot(strFullName) & "....\" & IO.Path.GetFileName(strFullName)
                                            lblProgressExport.Refresh()
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            Next
        Next

        strOutputList.Sort()
        Return strOutputList.ToArray(GetType(String))
    End Function

    ''' <summary>
    ''' Lists, and in apply mode converts, the ticked part documents whose length units differ from
    ''' oUnits; other document types among the referenced documents are ignored.
    ''' </summary>
    Public Function UpdateUnits(ByVal change As Boolean, ByVal oUnits As Inventor.UnitsTypeEnum)
        Dim PartDoc As Inventor.Document
        Dim oAsmCompDef As Inventor.DocumentsEnumerator = CType(IV.ActiveEditDocument, Inventor.AssemblyDocument).AllReferencedDocuments
        Dim strOutputList As ArrayList = New ArrayList()
        strOutputList.Clear()

        intMaxExportCount = 0

        For Each PartDoc In oAsmCompDef
            If PartDoc.DocumentType = Inventor.DocumentTypeEnum.kPartDocumentObject Then
                Dim strFullName As String = PartDoc.FullFileName
                For i As Integer = 0 To DataGridView1.RowCount - 1
                    If DataGridView1.Rows(i).Cells(0).Value = IO.Path.GetFileNameWithoutExtension(strFullName) Then
                        If DataGridView1.Rows(i).Cells(1).Value = True Then
                            Dim uom As Inventor.UnitsOfMeasure = PartDoc.UnitsOfMeasure
                            Dim oLengthUnits As Inventor.UnitsTypeEnum = uom.LengthUnits
                            ' Only the unit enum is compared, so a part already in the target
                            ' units is skipped whatever its display precision.
                            If oLengthUnits <> oUnits Then
                                strOutputList.Add(System.IO.Path.GetFileName(strFullName))
                                If change = True Then
                                    intMaxExportCount += 1
                                    If CountItems(intMaxExportCount) Then
                                        Return Nothing
                                    Else
                                        ' Every converted part gets a display precision of 3
                                        ' decimal places, whatever it had before.
                                        uom.LengthUnits = oUnits
                                        uom.LengthDisplayPrecision = 3

                                        PartDoc.Update()
                                        PartDoc.Save()
                                        TSProgressBar1.PerformStep()

                                        lblProgressExport.Visible = True
                                        lblProgressExport.Text = "File " & IO.Path.GetPathRoot(strFullName) & "....\" & IO.Path.GetFileName(strFullName)
                                        lblProgressExport.Refresh()

                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next

        strOutputList.Sort()
        Return strOutputList.ToArray(GetType(String))
    End Function

    ''' <summary>
    ''' Lists, and in apply mode checks in, drawings whose full paths are stored in the Tag of a
    ''' grid column. Column 10 is used normally and column 8 when oTableLayout is set.
    ''' </summary>
    Public Function AddToVault(ByVal change As Boolean)
        Dim strOutputList As ArrayList = New ArrayList()
        Dim strCheckinComment As String = "Checked in by Publish Tool"
        Dim ColumnNumber As Integer = 10

        If oTableLayout Then
            ColumnNumber = 8
        End If
        Dim strFilename As String

        For i As Integer = 0 To DataGridView1.RowCount - 1
            strFilename = DataGridView1.Item(ColumnNumber, i).Tag
            ' Tags that are Nothing or empty are skipped, as are tags whose first character is #,
            ' ?, ! or ;.
            If strFilename <> Nothing Then
                If strFilename.Length > 0 Then
                    If Not "#?!;".Contains(strFilename.Chars(0)) Then
                        If IO.File.Exists(strFilename) Then
                            Dim attr As Microsoft.VisualBasic.FileAttribute = Microsoft.VisualBasic.GetAttr(strFilename)
                            ' Read-only files are skipped. The bitwise And isolates the ReadOnly
                            ' flag, so attributes ReadOnly Or Archive yield ReadOnly and the file
                            ' is left out.
                            If (attr And Microsoft.VisualBasic.FileAttribute.ReadOnly) <> Microsoft.VisualBasic.FileAttribute.ReadOnly Then
                                strOutputList.Add(System.IO.Path.GetFileName(strFilename))
                                If change = True Then
                                    intMaxExportCount += 1
                                    If CountItems(intMaxExportCount) Then
                                        Return Nothing
                                    Else
                                        ' The drawing is opened visible and activated so that the
                                        ' check-in command that follows runs against it, and it is
                                        ' updated and saved before check-in.
                                        Dim oDrawingDoc As Inventor.DrawingDocument = IV.Documents.Open(strFilename, True)
                                        oDrawingDoc.Activate()
                                        oDrawingDoc.Update()
                                        oDrawingDoc.Save()

                                        IV.CommandManager.ControlDefinitions("VaultCheckinTop").Execute2(False)

                                        ' With SkipVaultDialog set, the window whose title is
                                        ' IV.Caption is brought forward and keystrokes are sent to
                                        ' it: the comment text, Tab, Enter, then Escape (Chr(27)).
                                        ' The drawing is then closed without saving. Without this
                                        ' setting the user answers the dialog and the drawing
                                        ' stays open.
                                        If mySettings.SkipVaultDialog = True Then
                                            AppActivate(IV.Caption)
                                            SendKeys.SendWait(strCheckinComment & vbTab & vbCrLf & Chr(27))
                                            oDrawingDoc.Close(False)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

        strOutputList.Sort()
        Return strOutputList.ToArray(GetType(String))
    End Function

    ''' <summary>
    ''' Used when IV.Documents is empty. Each ticked row gives a path made of column 2, a backslash
    ''' and column 0; for example, "D:\Dwg" and "A1.idw" give "D:\Dwg\A1.idw". Missing and read-only
    ''' files are skipped.
    ''' </summary>
    Public Function AddToVaultFromFolder(ByVal change As Boolean)

        Dim strOutputList As ArrayList = New ArrayList()
        strOutputList.Clear()
        Dim strFilename As String = String.Empty

        intMaxExportCount = 0

        For i As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value = True Then
                strFilename = DataGridView1.Rows(i).Cells(2).Value & "\" & DataGridView1.Rows(i).Cells(0).Value
                If IO.File.Exists(strFilename) Then
                    Dim attr As Microsoft.VisualBasic.FileAttribute = Microsoft.VisualBasic.GetAttr(strFilename)
                    If (attr And Microsoft.VisualBasic.FileAttribute.ReadOnly) <> Microsoft.VisualBasic.FileAttribute.ReadOnly Then
                        strOutputList.Add(System.IO.Path.GetFileName(strFilename))
                        If change = True Then
                            intMaxExportCount += 1
                            If CountItems(intMaxExportCount) Then
                                Return Nothing
                            Else
                                Dim oDoc As Inventor.DrawingDocument = IV.Documents.Open(strFilename, True)
                                oDoc.Activate()
                                ' After Activate the drawing is taken from IV.ActiveDocument and
                                ' saved, and the check-in command is run with Execute. No
                                ' keystrokes are sent, and the drawing is always closed without
                                ' saving.
                                Dim oDrawingDoc As Inventor.DrawingDocument = IV.ActiveDocument
                                oDrawingDoc.Save()
                                IV.CommandManager.ControlDefinitions("VaultCheckinTop").Execute()
                                oDrawingDoc.Close(False)
                            End If
                        End If
                    End If
                End If
            End If
        Next

        strOutputList.Sort()
        Return strOutputList.ToArray(GetType(String))
    End Function

    ''' <summary>
    ''' Reports whether strBestandsnaam contains any library alias returned by
    ''' IV.FileLocations.Libraries, which fills the count and arrays through its ByRef arguments.
    ''' The match is case-sensitive and may occur anywhere in the string, so an alias "Std" matches
    ''' "C:\Std\x.ipt". With no libraries the result is False.
    ''' </summary>
    Public Function isLibraryFile(ByVal strBestandsnaam As String) As Boolean
        Dim lngCount As Long
        Dim strPaths(0), strAliases(0) As String
        IV.FileLocations.Libraries(lngCount, strPaths, strAliases)
        Dim bolLibrary As Boolean = False
        If lngCount > 0 Then
            ' The loop does not stop at the first match; once a match sets the flag it stays True.
            For i = 0 To lngCount - 1
                If strBestandsnaam.Contains(strAliases(i)) Then
                    bolLibrary = True
                End If
            Next
        End If

        Return bolLibrary
    End Function

    ''' <summary>
    ''' Counts the grid rows whose column 1 box is ticked; an unset cell converts to False under
    ''' late binding and is not counted. With no declared type, the Integer is returned as Object.
    ''' </summary>
    Public Function CountCheckBoxes()
        Dim intCounter As Integer = 0
        For i As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value Then
                intCounter += 1
            End If
        Next
        Return intCounter
    End Function
End Class
