' Exports drawing documents to PDF or DXF files, one per checked row of DataGridView1, plus an
' optional master drawing named in chkInclMasterDrawing.Tag. GeneratePDF and
' GenerateDXFfromDrawing share one pattern: FolderLocation picks the target folder, the drawing is
' reused if already open or else opened, a FileNameProps array is filled from the grid, and the
' export routine writes the file. GeneratePDFfromFolder takes the folder and file name straight
' from the grid. PDFprintExecute builds each file name with FileName2 and writes it through the
' translator add-in. The PdfNotes executable in the Lib folder can stamp notes onto each PDF and
' merge the PDFs into one.
Imports Inventor
Imports EldevoLib

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Tag holds the master drawing path; a Tag containing ";" is never exported by either
    ''' master-drawing branch.
    ''' </summary>
    Friend WithEvents chkInclMasterDrawing As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The selected item is the layer configuration name, used by the folder-structure XML and by
    ''' PDFprintExecute for file naming.
    ''' </summary>
    Friend WithEvents tsCB1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents chkMergerPDF As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Count of checked rows seen so far, passed to CountItems on each row; the two PDF methods
    ''' reset it to 0 before their loops.
    ''' </summary>
    Dim intMaxExportCount As Integer

    ''' <summary>
    ''' Returns the number of PDFs written, or 0 when CountItems returns True or FolderLocation
    ''' gives no folder for a row, even if some files were already written. iCell is the grid column
    ''' whose cell Tag holds the drawing path.
    ''' </summary>
    Public Function GeneratePDF(ByVal PDFAddIn As TranslatorAddIn, ByVal iCell As Integer, ByVal oAblaufFolder As String) As Integer

        Dim strFileName As String = ""
        Dim oPartFullPath As String
        Dim oDrawDoc As DrawingDocument = Nothing
        Dim oDrawingOpen As Boolean = False
        Dim oAddedFileCount As Integer = 0
        Dim sFileName As String = Nothing
        Dim oItemNo As String = Nothing
        Dim sUMat As String = Nothing
        Dim sQty As String = "1"
        Dim sThickness As String = Nothing
        Dim sDimStr As String = Nothing
        ' Placeholder used in file names and notes unless the sheet-metal flag is set, in which
        ' case the menu job number is used.
        Dim sJobNo As String = "Job Number"
        If bSheetMetalLic Then
            sJobNo = tsmJobNumber.Text
        End If

        Dim FolderStructurePDF As Boolean = False
        Dim LabelPDF1, LabelPDF2 As String
        Dim LabelPDFprop1, LabelPDFprop2 As String
        Dim PDFFileList As New List(Of String)
        ' When enabled and the XML properties load, the top folder and subfolder labels come from
        ' the chosen configuration; a label outside the built-in list is a property name, and
        ' iProps maps it to its property set for the per-row lookup below.
        If mySettings.FolderStructurePDF1 Then
            XMLlib.oConfig = CStr(tsCB1.ComboBox.SelectedItem)
            XMLlib.layerXMLfile = oLayerXMLfile
            XMLlib.LoadXMLfile2()
            If XMLlib.LoadXMLproperties() Then
                FolderStructurePDF = True

                LabelPDF1 = XMLlib.TopFolder
                Dim lst As String() = {"Nothing", "Material", "PartName", "Thickness", "JobNumber", "Thickness-Material", "Material-Thickness"}
                If Not lst.Contains(LabelPDF1) Then
                    iProps.iProp = LabelPDF1
                    LabelPDFprop1 = iProps.iProp2
                End If
                LabelPDF2 = XMLlib.SubFolder
                If Not lst.Contains(LabelPDF2) Then
                    iProps.iProp = LabelPDF2
                    LabelPDFprop2 = iProps.iProp2
                End If
            End If
        End If

        ' The master drawing is exported first, so its PDF heads PDFFileList and the merged file.
        If chkInclMasterDrawing.Tag <> Nothing Then
            If Not chkInclMasterDrawing.Tag.ToString.Contains(";") Then
                strFileName = FolderLocation(chkInclMasterDrawing.Tag, oAblaufFolder)
                If strFileName IsNot Nothing And System.IO.File.Exists(chkInclMasterDrawing.Tag) Then
                    'open Document
                    Dim oReadOnlyOptions1 As NameValueMap = IV.TransientObjects.CreateNameValueMap
                    oReadOnlyOptions1.Add("SkipAllUnresolvedFiles", True)
                    ' ItemByName reuses a drawing the user already has open; the Catch treats a
                    ' failed lookup as not open, and only drawings opened here are closed
                    ' afterwards.
                    Try
                        oDrawDoc = IV.Documents.ItemByName(chkInclMasterDrawing.Tag)
                        oDrawingOpen = True
                    Catch
                        oDrawingOpen = False
                    End Try
                    If Not oDrawingOpen Then
                        oDrawDoc = IV.Documents.OpenWithOptions(chkInclMasterDrawing.Tag, oReadOnlyOptions1, True)
                    End If
                    sFileName = System.IO.Path.GetFileNameWithoutExtension(chkInclMasterDrawing.Tag)
                    ' Slot order is fixed for FileName2: 0 unused, 1 file name, 2 job, 3 item, 4
                    ' material, 5 thickness, 6 quantity, 7 dimensions. For the master drawing,
                    ' item, material, thickness and dimensions are still Nothing and quantity is
                    ' "1".
                    Dim FileNameProps As String() = {Nothing, sFileName, sJobNo, oItemNo, sUMat, sThickness, sQty, sDimStr}
                    PDFFileList.Add(PDFprintExecute(PDFAddIn, oDrawDoc, strFileName, FileNameProps))

                    If oDrawingOpen = False Then
                        oDrawDoc.Close(True)
                    End If
                    oAddedFileCount += 1
                End If
            End If
        End If

        intMaxExportCount = 0
        For i = 0 To DataGridView1.RowCount - 1
            ' Column 1 is the export checkbox; unchecked rows are skipped and not counted.
            If DataGridView1.Rows(i).Cells(1).Value = False Then
                Continue For
            End If
            intMaxExportCount += 1
            If CountItems(intMaxExportCount) Then
                Return 0
            End If
            oPartFullPath = DataGridView1.Rows(i).Cells(iCell).Tag
            ' A leading "?" is removed from the stored path before use, so "?C:\D\A.idw" becomes
            ' "C:\D\A.idw".
            If oPartFullPath.StartsWith("?") Then oPartFullPath = oPartFullPath.Substring(1)
            ' The row's part decides the output folder; without a matching part, the drawing.
            Dim oFile As String = oPartFullPath
            For Each f As String In AllPartsList
                If System.IO.Path.GetFileNameWithoutExtension(f) = DataGridView1.Rows(i).Cells(0).Value Then
                    oFile = f
                    Exit For
                End If
            Next
            strFileName = FolderLocation(oFile, oAblaufFolder)
            ' A string compared with Nothing is also equal when empty, so an empty folder ends the
            ' whole export as well.
            If strFileName = Nothing Then
                Return 0
            End If
            ' A row whose drawing file is missing is skipped silently and does not advance the
            ' progress bar.
            If System.IO.File.Exists(oPartFullPath) Then

                lblProgressExport.Visible = True
                lblProgressExport.Text = ("File: " & System.IO.Path.GetPathRoot(oFile) & "....\" & System.IO.Path.GetFileName(oFile))
                lblProgressExport.Refresh()

                'open Document
                Dim oReadOnlyOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap
                oReadOnlyOptions.Add("SkipAllUnresolvedFiles", True)
                oDrawingOpen = False
                Try
                    oDrawDoc = IV.Documents.ItemByName(oPartFullPath)
                    oDrawingOpen = True
                Catch
                    oDrawingOpen = False
                End Try
                If Not oDrawingOpen Then
                    oDrawDoc = IV.Documents.OpenWithOptions(oPartFullPath, oReadOnlyOptions, True)
                End If
                sFileName = System.IO.Path.GetFileNameWithoutExtension(oDrawDoc.FullFileName)
                oItemNo = DataGridView1.Rows(i).Cells(3).Value
                sUMat = DataGridView1.Rows(i).Cells(6).Value
                sUMat = findIllegalChars(sUMat)
                ' Layout 0 keeps quantity in column 4 and thickness in column 5; the other layout
                ' has quantity in column 5 and leaves thickness from earlier rows.
                If oTableLayout = 0 Then 'Normal
                    sQty = DataGridView1.Rows(i).Cells(4).Value
                    sThickness = DataGridView1.Rows(i).Cells(5).Value
                Else
                    sQty = DataGridView1.Rows(i).Cells(5).Value
                End If
                If DataGridView1.Rows(i).Cells(7).Value <> "N/A" Then sDimStr = DataGridView1.Rows(i).Cells(7).Value

                ' Folder structure applies only to the sheet-metal grid. The XMLlib fields must be
                ' set before CreateFolderStructure, which returns the final folder through
                ' XMLlib.FileName.
                If FolderStructurePDF And DataGridView1.Name = "SheetMetalGrid" Then
                    XMLlib.dxfPartName = sFileName
                    XMLlib.dxfJobNumber = sJobNo
                    XMLlib.dxfItem = oItemNo
                    XMLlib.FileName = strFileName
                    XMLlib.dxfmaterial = sUMat
                    XMLlib.dxfThickness = sThickness
                    XMLlib.dxfQty = sQty
                    XMLlib.dxfDimensions = sDimStr

                    ' Properties are read from the model shown in the first view of the drawing's
                    ' active sheet, not from the drawing itself.
                    Dim oDoc As Document = oDrawDoc.ActiveSheet.DrawingViews(1).ReferencedDocumentDescriptor.ReferencedDocument
                    If LabelPDFprop1 = Nothing Then
                        XMLlib.TopFolder = LabelPDF1
                    Else
                        Try
                            ' If the property set or property is missing, TopFolder is the
                            ' configured label, not the previous row's value.
                            XMLlib.TopFolder = oDoc.PropertySets.Item(LabelPDFprop1).Item(LabelPDF1).Value
                        Catch ex As Exception
                            XMLlib.TopFolder = LabelPDF1
                        End Try
                    End If
                    If LabelPDFprop2 = Nothing Then
                        XMLlib.SubFolder = LabelPDF2
                    Else
                        Try
                            ' On failure SubFolder keeps whatever value it held before, unlike
                            ' TopFolder.
                            XMLlib.SubFolder = oDoc.PropertySets.Item(LabelPDFprop2).Item(LabelPDF2).Value
                        Catch ex As Exception
                        End Try
                    End If
                    XMLlib.CreateFolderStructure()
                    strFileName = XMLlib.FileName
                End If

                ' Grid columns for revision and state in the notes: 3 and 14 by default, 2 and 20
                ' for layout 0.
                Dim iCell1 = 3
                Dim iCell2 = 14
                If oTableLayout = 0 Then 'Normal
                    ' Drops the text after the last space, so "3 mm" becomes "3"; the cell must
                    ' contain a space or Substring throws.
                    sThickness = sThickness.Substring(0, sThickness.LastIndexOf(" "))
                    iCell1 = 2
                    iCell2 = 20
                End If
                Dim FileNameProps As String() = {Nothing, sFileName, sJobNo, oItemNo, sUMat, sThickness, sQty, sDimStr}
                ' The returned full PDF path is needed both for the notes step and for the merge
                ' list.
                Dim sPDF As String = PDFprintExecute(PDFAddIn, oDrawDoc, strFileName, FileNameProps)
                PDFFileList.Add(sPDF)

                'PDF Note
                If mySettings.PrintQTYtoPDF Then
                    ' Notes come from PdfNotes.xml under the Eldevo folder of the active project's
                    ' design data path; nothing happens if that file is absent.
                    Dim sPath As String = System.IO.Path.Combine(oDesignProjectMgr.ActiveDesignProject.DesignDataPath, "Eldevo\PdfNotes.xml")
                    ' The table stays empty when the notes file cannot be read, so no note is added.
                    Dim oNotes As New DataSet, oTable As New DataTable
                    Dim sNotes As String = Nothing
                    If System.IO.File.Exists(sPath) Then
                        Try
                            oNotes.ReadXml(sPath)
                            If oNotes.Tables.Count > 0 Then
                                oTable = oNotes.Tables(0)
                            End If
                        Catch ex As Exception
                        End Try
                        Dim oChecked As Boolean
                        Dim sSep As String = Nothing
                        ' Only rows whose first column parses as True are used; column 1 names a
                        ' field and is replaced by its value for this row. Rows join with ";" and
                        ' fields with ",": rows (True, Qty) and (True, Job Number) with quantity 4
                        ' and job J1 give "True,4;True,J1".
                        For ii = 0 To oTable.Rows.Count - 1
                            ' A value that fails to parse leaves oChecked as the previous row's
                            ' result, since TryParse sets it to False only on a False result or
                            ' failure.
                            Boolean.TryParse(oTable.Rows(ii)(0), oChecked)
                            If oChecked Then
                                Select Case oTable.Rows(ii)(1)
                                    Case "Qty"
                                        oTable.Rows(ii)(1) = sQty
                                    Case "Job Number"
                                        oTable.Rows(ii)(1) = sJobNo
                                    Case "Revision"
                                        oTable.Rows(ii)(1) = DataGridView1.Rows(i).Cells(iCell1).Value
                                    Case "Vault Revision"
                                        oTable.Rows(ii)(1) = DataGridView1.Rows(i).Cells(iCell1).Tag
                                    Case "State"
                                    Case "Vault State"
                                        oTable.Rows(ii)(1) = DataGridView1.Rows(i).Cells(iCell2).Value
                                    Case "Plot Date"
                                        ' The plot date uses the current culture format, so its
                                        ' text varies with the user's regional settings.
                                        oTable.Rows(ii)(1) = DateTime.Now.ToString(Globalization.CultureInfo.CurrentCulture)
                                End Select
                                ' sNotes starts as Nothing, which equals "", so the first row gets
                                ' no separator and every later one gets ";".
                                If sNotes <> "" Then sSep = ";"
                                sNotes &= sSep & String.Join(",", oTable.Rows(ii).ItemArray.Select(Function(f) If(IsDBNull(f), "", f.ToString())))
                            End If
                        Next

                        Dim psi As New ProcessStartInfo
                        psi.WorkingDirectory = System.IO.Path.Combine(AssemblyFolder, "Lib")
                        psi.FileName = System.IO.Path.Combine(AssemblyFolder, "Lib\EldevoPdfNotes.exe")
                        ' Arguments are the PDF path, the quoted note string and "False", the
                        ' non-merge mode; WaitForExit keeps the next drawing from being exported
                        ' before the notes are written.
                        psi.Arguments = String.Format("""{0}"" ""{1}"" {2}", sPDF, sNotes, "False")

                        Dim oProc As Process = Process.Start(psi)
                        oProc.WaitForExit()
                    End If
                End If

                If oDrawingOpen = False Then
                    oDrawDoc.Close(True)
                End If
                oAddedFileCount += 1

                ' The progress bar steps only for rows actually exported.
                TSProgressBar1.PerformStep()
            End If
        Next

        ' Merging needs at least two PDFs. The output is named after the main assembly in the
        ' folder shown in cboFlatPatternMap: for "Frame.iam" it is "Frame_merged.pdf". Inputs are
        ' listed in export order, joined by ";".
        If chkMergerPDF.Checked And PDFFileList.Count > 1 Then
            Dim sPDFlist = String.Join(";", PDFFileList)
            Dim strFile = System.IO.Path.GetFileNameWithoutExtension(helper.MainAssemblyDoc.FullFileName) & "_merged.pdf"
            strFile = System.IO.Path.Combine(cboFlatPatternMap.Text, strFile)
            Dim psi As New ProcessStartInfo
            psi.WorkingDirectory = System.IO.Path.Combine(AssemblyFolder, "Lib")
            psi.FileName = System.IO.Path.Combine(AssemblyFolder, "Lib\EldevoPdfNotes.exe")
            ' The third argument "True" switches the helper to merge mode, with the output file
            ' first.
            psi.Arguments = String.Format("""{0}"" ""{1}"" {2}", strFile, sPDFlist, "True")

            Dim oProc As Process = Process.Start(psi)
            oProc.WaitForExit()
        End If
        Return oAddedFileCount
    End Function

    ''' <summary>
    ''' Exports drawings listed by folder and name in the grid, with column 4 as the folder and
    ''' column 0 as the file name. CountItems returning True only stops the loop, so the count
    ''' written so far is still returned; a row with no folder is skipped.
    ''' </summary>
    Public Function GeneratePDFfromFolder(ByVal PDFAddIn As TranslatorAddIn, ByVal oAblaufFolder As String, ByVal oMerge As Boolean) As Integer
        Dim strPartFullPath As String = String.Empty
        Dim strFileName As String = ""
        Dim iPartCount As Integer = 0
        Dim sFileName As String = Nothing
        Dim oItemNo As String = Nothing
        Dim sUMat As String = Nothing
        Dim sQty As String = "1"
        Dim sThickness As String = Nothing
        Dim sDimStr As String = Nothing
        Dim sJobNo As String = "Job Number"
        If bSheetMetalLic Then
            sJobNo = tsmJobNumber.Text
        End If
        Dim oDrawDoc As DrawingDocument = Nothing
        Dim bOpenDrawing As Boolean = False
        Dim PdfFileList As New ArrayList
        intMaxExportCount = 0
        For i = 0 To DataGridView1.RowCount - 1
            ' Unlike GeneratePDF, this test treats any value other than True, including an empty
            ' cell, as unchecked.
            If DataGridView1.Rows(i).Cells(1).Value <> True Then
                Continue For
            End If
            intMaxExportCount += 1
            If CountItems(intMaxExportCount) Then
                Exit For
            End If
            strPartFullPath = DataGridView1.Rows(i).Cells(4).Value & "\" & DataGridView1.Rows(i).Cells(0).Value 'Folder & Filename
            strFileName = FolderLocation(strPartFullPath, oAblaufFolder)
            If strFileName = Nothing Then
                Continue For
            End If

            lblProgressExport.Visible = True
            lblProgressExport.Text = ("File: " & System.IO.Path.GetPathRoot(strPartFullPath) & "....\" & System.IO.Path.GetFileName(strPartFullPath))
            lblProgressExport.Refresh()
            'open drawing document
            Try
                oDrawDoc = IV.Documents.ItemByName(strPartFullPath)
                bOpenDrawing = True
            Catch Ex As Exception
                bOpenDrawing = False
            End Try
            If bOpenDrawing = False Then
                ' No skip-unresolved option here, so opening can behave differently from the
                ' grid-driven export.
                oDrawDoc = IV.Documents.Open(strPartFullPath, True)
            End If
            ' Activating and then reading ActiveDocument makes the drawing the active one before
            ' export.
            oDrawDoc.Activate()
            oDrawDoc = IV.ActiveDocument
            sFileName = System.IO.Path.GetFileNameWithoutExtension(strPartFullPath)
            ' Only the file name and job number are set; item, material, thickness and dimensions
            ' stay Nothing and quantity stays "1" for every row.
            Dim FileNameProps As String() = {Nothing, sFileName, sJobNo, oItemNo, sUMat, sThickness, sQty, sDimStr}
            Dim sPDF As String = PDFprintExecute(PDFAddIn, oDrawDoc, strFileName, FileNameProps)
            PdfFileList.Add(sPDF)

            If bOpenDrawing = False Then
                oDrawDoc.Close(True)
            End If
            iPartCount += 1
            ' The status shows exported files against all grid rows, checked or not, e.g. "3/10
            ' Files".
            TSFileStatusExport.Text = iPartCount & "/" & DataGridView1.RowCount & " " & lng("Files")
            TSProgressBar1.PerformStep()
        Next

        ' Sorting orders the merge by full path text rather than by grid order.
        PdfFileList.Sort()
        ' Merged as in GeneratePDF, in name order.
        If oMerge And PdfFileList.Count > 1 Then
            Dim strFile = System.IO.Path.Combine(cboFlatPatternMap.Text, System.IO.Path.GetFileNameWithoutExtension(helper.MainAssemblyDoc.FullFileName) & "_merged.pdf")
            Dim psi As New ProcessStartInfo
            psi.WorkingDirectory = System.IO.Path.Combine(AssemblyFolder, "Lib")
            psi.FileName = System.IO.Path.Combine(AssemblyFolder, "Lib\EldevoPdfNotes.exe")
            psi.Arguments = String.Format("""{0}"" ""{1}"" {2}", strFile, String.Join(";", PdfFileList.ToArray()), "True")
            Process.Start(psi).WaitForExit()
        End If
        Return iPartCount
    End Function

    ''' <summary>
    ''' Writes one PDF of oDrawDoc into the folder FileName and returns its full path, or Nothing
    ''' when the user cancels the missing-configuration prompt.
    ''' </summary>
    Public Function PDFprintExecute(ByVal PDFAddIn As TranslatorAddIn, ByVal oDrawDoc As DrawingDocument, ByVal FileName As String, ByVal _fileNameProps As String()) As String
        Dim context As TranslationContext = IV.TransientObjects.CreateTranslationContext
        context.Type = IOMechanismEnum.kFileBrowseIOMechanism

        Dim options As NameValueMap = IV.TransientObjects.CreateNameValueMap

        Dim DataMedium As DataMedium = IV.TransientObjects.CreateDataMedium

        Dim strFileName As String = Nothing

        ' Settings are applied only when the add-in reports options for this document; otherwise
        ' the add-in's own defaults are used.
        If PDFAddIn.HasSaveCopyAsOptions(oDrawDoc, context, options) Then
            options.Value("All_Color_AS_Black") = mySettings.PDFColorsBlack
            options.Value("Remove_Line_Weights") = mySettings.PDFLineWeights
            options.Value("Vector_Resolution") = mySettings.PDFResolution

            ' Unless a sheet range is configured, every sheet is printed.
            If Not mySettings.PDFSheetRange Then options.Value("Sheet_Range") = Inventor.PrintRangeEnum.kPrintAllSheets
        End If

        Dim oLayerConfig_ As String = CStr(tsCB1.ComboBox.SelectedItem)
        ' With no configuration selected, "Default" is used when the layer XML file exists;
        ' otherwise the user is offered the settings dialog.
        If oLayerConfig_ = Nothing Then
            If System.IO.File.Exists(oLayerXMLfile) Then
                oLayerConfig_ = "Default"
            Else
                Dim ans As DialogResult = MessageBox.Show("Unable to load Layer Configuration!" & vbNewLine & _
                    "Press OK to open Settings." _
                    , strAppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                If ans = DialogResult.Cancel Then
                    Return Nothing
                ElseIf ans = DialogResult.OK Then
                    Dim fSet As New frmSheetMetalSettings
                    fSet.IV = IV
                    fSet.AssemblyFolder = AssemblyFolder
                    fSet.SheetMetalLic = strSheetMetalLic
                    fSet.CommonFilesPath = CommonFilesPath
                    fSet.TabPageSelect = 0
                    fSet.ShowInTaskbar = False
                    fSet.TopMost = False
                    fSet.startPTsettings()
                    fSet.ShowDialog()
                    fSet.Dispose()
                End If
            End If
        End If

        ' FileName2 builds the base name from the props array and the "PdfFileNaming" rule of the
        ' chosen configuration.
        strFileName = FileName2(_fileNameProps, oDrawDoc, oLayerConfig_, "PdfFileNaming", False, 0)

        ' Folder and name are joined with ".pdf" appended, e.g. "C:\Out" and "P100" give
        ' "C:\Out\P100.pdf".
        strFileName = System.IO.Path.Combine(FileName, strFileName & ".pdf")
        DataMedium.FileName = strFileName

        PDFAddIn.SaveCopyAs(oDrawDoc, context, options, DataMedium)
        Return strFileName
    End Function

    ''' <summary>
    ''' Exports each checked drawing to DXF with extension oExtensie and returns the number written,
    ''' or 0 when no configuration file is available or CountItems returns True.
    ''' </summary>
    Public Function GenerateDXFfromDrawing(ByVal DXFAddIn As TranslatorAddIn, ByVal iCell As Integer, ByVal oAblaufFolder As String, ByVal oExtensie As String) As Integer
        Dim oDrawingOpen As Boolean = False
        Dim oConfigurationFile As String = mySettings.AcadIniFile
        ' The DXF export needs the configured ini file. If it is missing, the settings dialog
        ' opens on tab 4, settings are re-read, and export ends with 0 if the file is still
        ' absent.
        If Not System.IO.File.Exists(oConfigurationFile) Then
            Dim fSet As New frmSheetMetalSettings
            fSet.IV = IV
            fSet.AssemblyFolder = AssemblyFolder
            fSet.SheetMetalLic = strSheetMetalLic
            fSet.CommonFilesPath = CommonFilesPath
            fSet.TabPageSelect = 4
            fSet.ShowInTaskbar = False
            fSet.TopMost = False
            fSet.startPTsettings()
            fSet.ShowDialog()
            fSet.Dispose()

            mySettings.ReadMySettings()
            oConfigurationFile = mySettings.AcadIniFile
            If Not System.IO.File.Exists(oConfigurationFile) Then
                Return 0
            End If
        End If

        Dim tmpFile2, strFileName As String
        strFileName = ""
        Dim oDrawDoc As DrawingDocument = Nothing
        Dim iPartCount As Integer = 0
        Dim sFileName As String = Nothing
        Dim oItemNo As String = Nothing
        Dim sUMat As String = Nothing
        Dim sQuantity As String = "1"
        Dim sThickness As String = Nothing
        Dim sDimStr As String = Nothing
        Dim sJobNo As String = "Job Number"
        If bSheetMetalLic Then
            sJobNo = tsmJobNumber.Text
        End If

        ' The master drawing is exported only when oMasterDrawing is also set, unlike the PDF
        ' export.
        If oMasterDrawing <> Nothing And chkInclMasterDrawing.Tag <> Nothing Then
            If Not chkInclMasterDrawing.Tag.ToString.Contains(";") Then
                strFileName = FolderLocation(chkInclMasterDrawing.Tag, oAblaufFolder)
                If strFileName IsNot Nothing And System.IO.File.Exists(chkInclMasterDrawing.Tag) Then
                    'open Document
                    Dim oReadOnlyOptions1 As NameValueMap = IV.TransientObjects.CreateNameValueMap
                    oReadOnlyOptions1.Add("SkipAllUnresolvedFiles", True)
                    Try
                        oDrawDoc = IV.Documents.ItemByName(chkInclMasterDrawing.Tag)
                        oDrawingOpen = True
                    Catch
                        oDrawingOpen = False
                    End Try
                    If Not oDrawingOpen Then
                        oDrawDoc = IV.Documents.OpenWithOptions(chkInclMasterDrawing.Tag, oReadOnlyOptions1, True)
                    End If
                    oDrawDoc.Activate()
                    oDrawDoc = IV.ActiveDocument
                    sFileName = System.IO.Path.GetFileNameWithoutExtension(chkInclMasterDrawing.Tag)

                    Dim FileNameProps As String() = {Nothing, sFileName, sJobNo, oItemNo, sUMat, sThickness, sQuantity, sDimStr}
                    DXFprintExecute(DXFAddIn, oDrawDoc, strFileName, FileNameProps, oExtensie, oConfigurationFile)
                    If oDrawingOpen = False Then
                        oDrawDoc.Close(True)
                    End If
                    iPartCount += 1
                End If
            End If
        End If

        For i = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value = False Then
                Continue For
            End If
            ' The counter is not reset here, so it continues from any earlier export on this form.
            intMaxExportCount += 1
            If CountItems(intMaxExportCount) Then
                Return 0
            End If
            tmpFile2 = DataGridView1.Rows(i).Cells(iCell).Tag
            If tmpFile2.StartsWith("?") Then tmpFile2 = tmpFile2.Substring(1)
            ' The row's part decides the output folder; without a matching part, the drawing.
            Dim oFile As String = tmpFile2
            For Each f As String In AllPartsList
                If System.IO.Path.GetFileNameWithoutExtension(f) = DataGridView1.Rows(i).Cells(0).Value Then
                    oFile = f
                    Exit For
                End If
            Next
            strFileName = FolderLocation(oFile, oAblaufFolder)
            ' Unlike GeneratePDF, a row with no folder is skipped and the loop goes on.
            If strFileName = Nothing Then
                Continue For
            End If
            If System.IO.File.Exists(tmpFile2) Then

                lblProgressExport.Visible = True
                lblProgressExport.Text = ("File: " & System.IO.Path.GetPathRoot(oFile) & "....\" & System.IO.Path.GetFileName(oFile))
                lblProgressExport.Refresh()
                'open Document
                Dim oReadOnlyOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap
                oReadOnlyOptions.Add("SkipAllUnresolvedFiles", True)
                oDrawingOpen = False
                Try
                    oDrawDoc = IV.Documents.ItemByName(tmpFile2)
                    oDrawingOpen = True
                Catch
                    oDrawingOpen = False
                End Try
                If Not oDrawingOpen Then
                    oDrawDoc = IV.Documents.OpenWithOptions(tmpFile2, oReadOnlyOptions, True)
                End If
                oDrawDoc.Activate()
                oDrawDoc = IV.ActiveDocument

                If oTableLayout = 0 Then 'Normal
                    sQuantity = DataGridView1.Rows(i).Cells(4).Value
                    sThickness = DataGridView1.Rows(i).Cells(5).Value
                    ' Same trimming as in GeneratePDF: "3 mm" becomes "3", and a value without a
                    ' space throws.
                    sThickness = sThickness.Substring(0, sThickness.LastIndexOf(" "))
                Else
                    sQuantity = DataGridView1.Rows(i).Cells(5).Value
                End If

                ' The file name comes from the matched part path, or from the drawing when no part
                ' matched, whereas GeneratePDF uses the drawing's own name.
                sFileName = System.IO.Path.GetFileNameWithoutExtension(oFile)
                oItemNo = DataGridView1.Rows(i).Cells(3).Value
                sUMat = DataGridView1.Rows(i).Cells(6).Value
                sUMat = findIllegalChars(sUMat)
                If DataGridView1.Rows(i).Cells(7).Value <> "N/A" Then sDimStr = DataGridView1.Rows(i).Cells(7).Value

                Dim FileNameProps As String() = {Nothing, sFileName, sJobNo, oItemNo, sUMat, sThickness, sQuantity, sDimStr}
                ' The row's data goes to DXFprintExecute along with the file extension and the
                ' checked configuration file.
                DXFprintExecute(DXFAddIn, oDrawDoc, strFileName, FileNameProps, oExtensie, oConfigurationFile)
                If oDrawingOpen = False Then
                    oDrawDoc.Close(True)
                End If
                iPartCount += 1
                TSProgressBar1.PerformStep()
            End If
        Next
        ' Counts the master drawing and each row whose drawing file existed.
        Return iPartCount
    End Function

End Class
