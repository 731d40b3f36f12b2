' Batch output for the documents listed in DataGridView1: DWG/DXF export through a translator
' add-in, printing to A4/A3 printers, regenerating part thumbnails and showing a preview of the
' current row. Rows are selected by the checkbox in column 1. Paths come from column 4 (folder)
' plus column 0 (file name), or from a cell's Tag. Each batch loop looks the document up in
' IV.Documents first, opens it only if it was not found, activates it, acts on the active document
' and closes only what it opened itself, so documents the user already had open stay open. The
' routines share mySettings for printer and ini paths, the IV application object, the
' intMaxExportCount counter and a single temp WMF file used for thumbnails.
Imports System.IO
Imports Inventor
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.CallType
Imports EldevoDXF
Imports System.IO.Compression

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised by ShowThumbnail with the preview image, the previewed document and the description
    ''' text, so listeners can mirror the preview.
    ''' </summary>
    Public Event EventFired As EventHandler(Of PreviewEventArgs)

    ''' <summary>
    ''' ShowThumbnail swaps this button's icon between a dark and a light variant, depending on how
    ''' bright the preview background is.
    ''' </summary>
    Friend WithEvents btnToggle As System.Windows.Forms.Button


#Region "PrintExport"

    ''' <summary>
    ''' Returns how many files were exported. It returns 0 when no ini file can be found even after
    ''' the settings dialog, and also when CountItems stops the run, even if earlier rows were
    ''' already written. _extensie is appended as given, so it must include the dot, e.g. ".dwg".
    ''' </summary>
    Public Function GenerateDWGfromFolder(ByVal _translator As TranslatorAddIn, _
                                            ByVal _extensie As String) As Integer
        Dim strThisPath As String = String.Empty
        Dim strExportFolder As String = ""
        Dim strAcadIniFile As String = mySettings.AcadIniFile

        Dim oDrawDoc As DrawingDocument = Nothing
        Dim bDrawingDocumentOpen As Boolean = False

        'Check if INI is present else do not create DWG files
        If System.IO.File.Exists(strAcadIniFile) = False Then
            ' Opens the settings dialog on tab index 4 so the ini path can be set. mySettings is
            ' re-read afterwards because the dialog only changes the stored settings.
            Dim oFormSettings As New frmSheetMetalSettings With {.IV = IV, .AssemblyFolder = AssemblyFolder, .SheetMetalLic = strSheetMetalLic, .CommonFilesPath = CommonFilesPath, .TabPageSelect = 4, .ShowInTaskbar = False, .TopMost = False}
            oFormSettings.startPTsettings()
            oFormSettings.ShowDialog()
            oFormSettings.Dispose()
            mySettings.ReadMySettings()
            strAcadIniFile = mySettings.AcadIniFile
            ' If the path is still missing after the dialog, nothing is exported.
            If System.IO.File.Exists(strAcadIniFile) = False Then Return 0
        End If

        Dim intCount As Integer = 0
        For j As Integer = 0 To DataGridView1.RowCount - 1 Step 1
            If Not DataGridView1.Rows.Item(j).Cells(1).Value = False Then
                ' The folder cell and the file name cell are joined with a backslash, e.g.
                ' "D:\Proj" and "frame.idw" give "D:\Proj\frame.idw".
                strThisPath = DataGridView1.Rows(j).Cells(4).Value & "\" & DataGridView1.Rows(j).Cells(0).Value
                ' A result of Nothing skips the row without counting it. The file name is appended
                ' to this folder below with no separator added.
                strExportFolder = FolderLocation(strThisPath, Nothing)

                If Not strExportFolder = Nothing Then
                    ' The counter is increased before CountItems checks it, so the current file is
                    ' included in the limit test.
                    intMaxExportCount += 1
                    If CountItems(intMaxExportCount) Then
                        Return 0
                    End If
                    lblProgressExport.Visible = True
                    ' Shows only the drive root and the file name, e.g. "D:\....\frame.idw", to
                    ' keep the label short.
                    lblProgressExport.Text = "File: " & System.IO.Path.GetPathRoot(strThisPath) & "....\" & System.IO.Path.GetFileName(strThisPath)
                    lblProgressExport.Refresh()

                    'Check if doc is already open
                    Try
                        ' ItemByName throws when the document is not in the open collection, and
                        ' the Catch treats that as "not open".
                        oDrawDoc = IV.Documents.ItemByName(strThisPath)
                        bDrawingDocumentOpen = True
                    Catch
                        bDrawingDocumentOpen = False
                    End Try

                    ' Documents opened here are opened visibly and are closed again after the
                    ' export.
                    If bDrawingDocumentOpen = False Then oDrawDoc = IV.Documents.Open(strThisPath, True)
                    oDrawDoc.Activate()
                    ' The document is re-read from ActiveDocument so that the translator works on
                    ' the activated instance.
                    oDrawDoc = IV.ActiveDocument

                    'Export steps
                    Dim oContext As TranslationContext = IV.TransientObjects.CreateTranslationContext()
                    ' File-browse mechanism is the context type used for a file-to-file
                    ' SaveCopyAs.
                    oContext.Type = IOMechanismEnum.kFileBrowseIOMechanism

                    Dim oOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap()
                    Dim oData As DataMedium = IV.TransientObjects.CreateDataMedium()

                    ' The ini option is set only when the translator reports that it has
                    ' SaveCopyAs options; otherwise the translator's defaults apply.
                    If _translator.HasSaveCopyAsOptions(oDrawDoc, oContext, oOptions) Then
                        oOptions.Value("Export_Acad_IniFile") = strAcadIniFile
                    End If

                    ' Example: folder "D:\Out\" + "frame" + ".dwg" gives "D:\Out\frame.dwg".
                    oData.FileName = strExportFolder & System.IO.Path.GetFileNameWithoutExtension(strThisPath) & _extensie
                    _translator.SaveCopyAs(oDrawDoc, oContext, oOptions, oData)

                    ' Only documents opened by this loop are closed. True means they are closed
                    ' without saving.
                    If bDrawingDocumentOpen = False Then oDrawDoc.Close(True)

                    intCount += 1
                End If
            End If
        Next
        Return intCount
    End Function

    ''' <summary>
    ''' Exports one drawing that is already open. FileName is the target folder, and the base name
    ''' is built by FileName2 from _fileNameProps, the document and the chosen layer configuration.
    ''' </summary>
    Public Sub DXFprintExecute(ByVal DXFAddIn As TranslatorAddIn, _
                               ByVal oDrawDoc As DrawingDocument, _
                               ByVal FileName As String, _
                               ByVal _fileNameProps() As String, _
                               ByVal oExtensie As String, _
                               ByVal strIniFile As String)
        Dim sFileName As String = Nothing

        Dim oContext As TranslationContext = IV.TransientObjects.CreateTranslationContext
        oContext.Type = IOMechanismEnum.kFileBrowseIOMechanism
        Dim oOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap
        Dim oDataMedium As DataMedium = IV.TransientObjects.CreateDataMedium
        ' As in the DWG export, the ini file is applied only when the translator exposes
        ' SaveCopyAs options.
        If DXFAddIn.HasSaveCopyAsOptions(oDrawDoc, oContext, oOptions) Then oOptions.Value("Export_Acad_IniFile") = strIniFile

        ' The selected layer configuration in the toolbar combo decides the name passed to
        ' FileName2.
        Dim oValue As String = tsCB1.ComboBox.SelectedItem
        ' With no selection, "Default" is used if the layer XML file exists. Otherwise the user is
        ' asked: Cancel stops without exporting, while OK opens settings tab 0 and then continues
        ' with no configuration name.
        If oValue = Nothing Then
            Dim eWhatToDoNow As DialogResult
            If IO.File.Exists(oLayerXMLfile) Then
                oValue = "Default"
            Else
                eWhatToDoNow = MessageBox.Show("Unable to load Layer Configuration!" & vbNewLine & _
                                                    "Press OK to open Settings.", strAppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                If eWhatToDoNow = DialogResult.Cancel Then
                    Exit Sub
                ElseIf eWhatToDoNow = DialogResult.OK Then
                    Dim oFormSettings As New frmSheetMetalSettings With {.IV = IV, .AssemblyFolder = AssemblyFolder, .SheetMetalLic = strSheetMetalLic, .CommonFilesPath = CommonFilesPath, .TabPageSelect = 0, .ShowInTaskbar = False, .TopMost = False}
                    oFormSettings.startPTsettings()
                    oFormSettings.ShowDialog()
                    oFormSettings.Dispose()
                End If
            End If
        End If

        ' FileName2 returns the base name without an extension; the extension is added on the next
        ' line.
        sFileName = FileName2(_fileNameProps, oDrawDoc, oValue, "PdfFileNaming", False, 0)
        ' Example: Combine("D:\Out", "frame" & ".dxf") gives "D:\Out\frame.dxf".
        sFileName = System.IO.Path.Combine(FileName, sFileName & oExtensie)
        oDataMedium.FileName = sFileName
        DXFAddIn.SaveCopyAs(oDrawDoc, oContext, oOptions, oDataMedium)
    End Sub

    ''' <summary>
    ''' Prints the master drawing (if one is set) and then each checked row whose file in the Tag of
    ''' column iCell exists. Returns the number of documents sent to print.
    ''' </summary>
    Public Function PrintDrawings(ByVal iCell As Integer, ByVal oAblaufFolder As String) As Integer
        Dim strFileName As String
        Dim oDrawDoc As DrawingDocument = Nothing
        Dim bDrawingDocumentOpen As Boolean = False
        Dim intCount As Integer = 0

        ' Without an A4 printer the function exits before printing anything, which returns the
        ' Integer default of 0.
        If String.IsNullOrEmpty(mySettings.PrinterA4) Then
            MessageBox.Show("Select an A4 printer", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Function
        End If

        If Not oMasterDrawing = Nothing Then
            Dim oMapOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap
            ' Makes the open skip missing referenced files instead of stopping to ask about them.
            oMapOptions.Add("SkipAllUnresolvedFiles", True)

            'Check if doc is already open
            Try
                oDrawDoc = IV.Documents.ItemByName(oMasterDrawing)
                bDrawingDocumentOpen = True
            Catch
                bDrawingDocumentOpen = False
            End Try

            ' The master drawing is opened visibly and closed again after printing only if it was
            ' not already open.
            If bDrawingDocumentOpen = False Then oDrawDoc = IV.Documents.OpenWithOptions(oMasterDrawing, oMapOptions, True)
            oDrawDoc.Activate()
            oDrawDoc = IV.ActiveDocument

            'Print Execute
            PrintExecute(oDrawDoc)
            If bDrawingDocumentOpen = False Then oDrawDoc.Close(True)
            intCount += 1
        End If

        For j As Integer = 0 To DataGridView1.RowCount - 1 Step 1
            If Not DataGridView1.Rows(j).Cells(1).Value = False Then
                strFileName = DataGridView1.Rows(j).Cells(iCell).Tag
                ' Example: a Tag of "?D:\a.idw" becomes "D:\a.idw" before the existence check.
                If strFileName.StartsWith("?") Then
                    strFileName = strFileName.Substring(1) 'remove the ? from the updated file
                End If

                ' Rows whose file does not exist are skipped and not counted.
                If System.IO.File.Exists(strFileName) Then
                    Dim oMapOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap
                    oMapOptions.Add("SkipAllUnresolvedFiles", True)

                    'Check if doc is already open
                    bDrawingDocumentOpen = False
                    ' The flag is also cleared just before the lookup, so a value from a previous
                    ' iteration cannot carry over.
                    Try
                        oDrawDoc = IV.Documents.ItemByName(strFileName)
                        bDrawingDocumentOpen = True
                    Catch
                        bDrawingDocumentOpen = False
                    End Try

                    If bDrawingDocumentOpen = False Then oDrawDoc = IV.Documents.OpenWithOptions(strFileName, oMapOptions, True)
                    oDrawDoc.Activate()
                    oDrawDoc = IV.ActiveDocument

                    'Print Execute
                    PrintExecute(oDrawDoc)
                    If bDrawingDocumentOpen = False Then oDrawDoc.Close(True)
                    intCount += 1
                End If
            End If
        Next
        Return intCount
    End Function

    ''' <summary>
    ''' Same open/print/close loop as PrintDrawings, but it prints every checked row from its folder
    ''' and name cells, with no existence check and no master drawing.
    ''' </summary>
    Public Function PrintDrawingsFromFolder() As Integer
        Dim intCount As Integer = 0
        Dim strThisPath As String = String.Empty
        Dim oDrawDoc As DrawingDocument = Nothing
        Dim bDrawingDocumentOpen As Boolean = False

        ' Without an A4 printer nothing is printed and the function returns 0.
        If String.IsNullOrEmpty(mySettings.PrinterA4) Then
            MessageBox.Show("Select an A4 printer", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Function
        End If

        For j As Integer = 0 To DataGridView1.RowCount - 1 Step 1
            If Not DataGridView1.Rows.Item(j).Cells(1).Value = False Then
                strThisPath = DataGridView1.Rows(j).Cells(4).Value & "\" & DataGridView1.Rows(j).Cells(0).Value

                'Check if doc is already open
                Try
                    oDrawDoc = IV.Documents.ItemByName(strThisPath)
                    bDrawingDocumentOpen = True
                Catch
                    bDrawingDocumentOpen = False
                End Try

                If bDrawingDocumentOpen = False Then oDrawDoc = IV.Documents.Open(strThisPath, True)
                oDrawDoc.Activate()
                oDrawDoc = IV.ActiveDocument

                PrintExecute(oDrawDoc)
                If bDrawingDocumentOpen = False Then oDrawDoc.Close(True)
                intCount += 1
            End If
        Next
        Return intCount
    End Function


    ''' <summary>
    ''' Configures the drawing's print manager from mySettings and submits one copy. The print
    ''' defaults to A4, and switches to A3 paper only when AllSheetsA4 is off and the first sheet is
    ''' not A4-sized.
    ''' </summary>
    Public Sub PrintExecute(ByVal _drawDoc As DrawingDocument)

        '//---------set printer options for dwg
        Dim oDrwPrtMgr As DrawingPrintManager = _drawDoc.PrintManager
        oDrwPrtMgr.ColorMode = PrintColorModeEnum.kPrintDefaultColorMode
        ' Best fit scales each sheet to the chosen paper size.
        oDrwPrtMgr.ScaleMode = PrintScaleModeEnum.kPrintBestFitScale
        oDrwPrtMgr.NumberOfCopies = 1
        oDrwPrtMgr.Printer = mySettings.PrinterA4
        oDrwPrtMgr.AllColorsAsBlack = mySettings.A4AllColorsAsBlack
        oDrwPrtMgr.PaperSize = PaperSizeEnum.kPaperSizeA4

        If mySettings.A4PrintAllSheets Then
            ' The print range comes from A4PrintAllSheets even when the A3 branch below is taken.
            oDrwPrtMgr.PrintRange = PrintRangeEnum.kPrintAllSheets
        Else
            oDrwPrtMgr.PrintRange = PrintRangeEnum.kPrintCurrentSheet
        End If

        If Not mySettings.AllSheetsA4 Then
            ' Only sheet 1 (Sheets is one-based) is checked; the other sheets print with whatever
            ' paper this choice sets.
            If Not _drawDoc.Sheets.Item(1).Size = DrawingSheetSizeEnum.kA4DrawingSheetSize Then
                ' With no A3 printer configured, the A4 printer is kept but paper size and
                ' black-print option switch to the A3 settings.
                If Not String.IsNullOrEmpty(mySettings.PrinterA3) Then oDrwPrtMgr.Printer = mySettings.PrinterA3
                oDrwPrtMgr.AllColorsAsBlack = mySettings.A3AllColorsAsBlack
                oDrwPrtMgr.PaperSize = PaperSizeEnum.kPaperSizeA3
            End If
        End If

        oDrwPrtMgr.SubmitPrint()
    End Sub

    ''' <summary>
    ''' Sends a PDF to a printer by launching SumatraPDF from the add-in's Lib folder with its
    ''' -print-to argument.
    ''' </summary>
    Public Sub PDFtoPrinter() 'With sumatraPDF
        Dim sumatraPath As String = AssemblyFolder & "Lib\SumatraPDF.exe"  ' Path to SumatraPDF
        Dim pdfPath As String = "C:\Metalix\DXF-import\U2-100066.pdf" ' Path to the PDF file
        Dim printerName As String = "\\printserver.example\Kyocera-FollowMe" ' Name of the printer

        ' Build the print arguments for SumatraPDF
        Dim printArguments As String = $"-print-to ""{printerName}"" ""{pdfPath}"""

        ' Set the process start info
        Dim process As New Process()
        process.StartInfo.FileName = sumatraPath
        process.StartInfo.Arguments = printArguments
        ' UseShellExecute must be False for CreateNoWindow to take effect when starting the
        ' executable directly.
        process.StartInfo.UseShellExecute = False
        process.StartInfo.CreateNoWindow = True

        ' Start the process
        process.Start()
        ' Blocks the calling thread until SumatraPDF exits.
        process.WaitForExit()

    End Sub

    Public Sub PublishTo3DPDF(o3DPDFAddIn As ApplicationAddIn)

        MessageBox.Show("3D PDF geklikt")

    End Sub


#End Region

    ''' <summary>
    ''' Fills picPreview and the labels for the current grid row. oTableLayout 2 reads an assembly
    ''' thumbnail, 3 reads a process-list document's thumbnail, and other values search AllPartsList
    ''' for a part. When Inventor has no open documents, the file is opened invisibly instead. Each
    ''' branch writes the picture to the same temp WMF and loads a copy. The label colours are then
    ''' set from the preview's brightness.
    ''' </summary>
    Sub ShowThumbnail()
        If IV.Documents.Count > 0 Then
            ' An empty grid has no current row to preview.
            If DataGridView1.Rows.Count = 0 Then Exit Sub
            If oTableLayout = 2 Then
                'Assembly
                oDocThumb = findDocByName(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Tag, False)
                ' The thumbnail is read from a document property set by ID. Nothing means no
                ' stored thumbnail, and the "NoThumbnail" icon is shown instead.
                Dim ipdThumb As IPictureDisp = oDocThumb.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(17).Value
                If ipdThumb Is Nothing Then
                    picPreview.Image = myIcons.GetIcon("NoThumbnail")
                    LabelSingleMass.Text = ""
                    Exit Sub
                End If
                ' All three branches write the same temp file; LoadThumbnailImage copies the image,
                ' so the file is not held open for the next thumbnail.
                Dim CatchFile As String = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "PartThumbnail.wmf")
                OleSavePictureFile(ipdThumb, CatchFile)
                picPreview.Image = LoadThumbnailImage(CatchFile)

                ' An empty description shows the "<Description>" placeholder.
                Dim strDesc As String = oDocThumb.PropertySets("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value
                If strDesc = Nothing Then
                    lblDescription.Text = "<Description>"
                Else
                    lblDescription.Text = strDesc
                End If
                RaiseEvent EventFired(Me, New PreviewEventArgs With {.Image = picPreview.Image, .Doc = oDocThumb, .Title = lblDescription.Text})

            ElseIf oTableLayout = 3 Then
                'Processlist
                If DataGridView1.Rows.Count = 0 Then
                    picPreview.Image = myIcons.GetIcon("NoThumbnail")
                    Exit Sub
                End If

                Dim intRow As Integer = DataGridView1.CurrentRow.Index
                ' Built with Path.Combine, so a folder cell without a trailing backslash still
                ' gives a valid path.
                Dim strDocToOpen As String = System.IO.Path.Combine(DataGridView1.Item(4, intRow).Value, DataGridView1.Item(0, intRow).Value)

                'check if document is already open
                Dim blnAlreadyOpen As Boolean
                oDocThumb = Nothing
                ' The open document is matched by an exact string compare on FullFileName, so a
                ' path that differs only in letter case is not found.
                For Each _activeDoc As Document In IV.Documents
                    If _activeDoc.FullFileName = strDocToOpen Then
                        'Is already open
                        oDocThumb = _activeDoc
                        blnAlreadyOpen = True
                        Exit For
                    End If
                Next

                'Needs to be open on the background to get not visible!
                Dim oMapOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap
                oMapOptions.Add("SkipAllUnresolvedFiles", True)
                If oDocThumb Is Nothing Then
                    oDocThumb = IV.Documents.OpenWithOptions(strDocToOpen, oMapOptions, False)
                End If

                Dim ipdThumb As stdole.IPictureDisp = oDocThumb.Thumbnail
                Dim CatchFile As String = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "PartThumbnail.wmf")
                OleSavePictureFile(ipdThumb, CatchFile)
                picPreview.Image = LoadThumbnailImage(CatchFile)
                lblDescription.Text = String.Empty

                ' Only a document opened for this preview is closed. True closes it without
                ' saving.
                If blnAlreadyOpen = False Then
                    'close the document
                    oDocThumb.Close(True)
                End If
            Else ' Parts
                ' The first file in AllPartsList whose name without extension equals column 0 is
                ' used; Exit For stops after it.
                For Each strFoundFile As Object In AllPartsList
                    If System.IO.Path.GetFileNameWithoutExtension(strFoundFile) = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value Then
                        oDocThumb = findDocByName(strFoundFile, False)

                        Dim ipdThumb As IPictureDisp = oDocThumb.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(17).Value
                        If ipdThumb Is Nothing Then
                            picPreview.Image = myIcons.GetIcon("NoThumbnail")
                            LabelSingleMass.Text = ""
                            Exit Sub
                        End If
                        Dim CatchFile As String = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "PartThumbnail.wmf")

                        OleSavePictureFile(ipdThumb, CatchFile)
                        picPreview.Image = LoadThumbnailImage(CatchFile)
                        Dim strDesc As String = oDocThumb.PropertySets("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value

                        Dim oMassProps As Inventor.MassProperties = oDocThumb.ComponentDefinition.MassProperties
                        ' Mass is rounded to one decimal, e.g. 12.346 gives "12.3 kg".
                        LabelSingleMass.Text = Math.Round(oMassProps.Mass, 1) & " kg"

                        If strDesc = Nothing Then
                            lblDescription.Text = "<Description>"
                        Else
                            lblDescription.Text = strDesc
                        End If

                        ' When the main document is an assembly and FindInWindow is set, every
                        ' occurrence of the previewed part is selected in that assembly. Focus
                        ' then returns to this form. And evaluates both operands.
                        If oDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject And mySettings.FindInWindow Then
                            Dim oAsmCompDef As AssemblyComponentDefinition = CType(oDoc, AssemblyDocument).ComponentDefinition
                            oSS = oDoc.SelectSet
                            oSS.Clear()

                            Dim oSelectOcc As ObjectCollection = IV.TransientObjects.CreateObjectCollection()
                            For Each oOcc As ComponentOccurrence In oAsmCompDef.Occurrences.AllReferencedOccurrences(oDocThumb)
                                oSelectOcc.Add(oOcc)
                            Next

                            oSS.SelectMultiple(oSelectOcc)
                            Me.Activate()
                        End If

                        RaiseEvent EventFired(Me, New PreviewEventArgs With {.Image = picPreview.Image, .Doc = oDocThumb, .Title = lblDescription.Text})
                        Exit For
                    End If
                Next
            End If
        Else
            'No active inventor thumbnail view
            Dim strDocFile As String = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value & "\" & DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            ' For layout 2, the path comes from the Tag of column 0 in the last row, not the
            ' current row.
            If oTableLayout = 2 Then strDocFile = DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(0).Tag
            Dim oDrawDoc As DrawingDocument = IV.Documents.Open(strDocFile, False)
            Dim ipdThumb As stdole.IPictureDisp = oDrawDoc.Thumbnail

            ' No Metafile from a picture handle on Mono: the picture goes through a file as above.
            Dim CatchFile As String = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "PartThumbnail.wmf")
            OleSavePictureFile(ipdThumb, CatchFile)
            Dim oMetafile As Image = LoadThumbnailImage(CatchFile)
            Dim oCallback As New System.Drawing.Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback)
            ' Scales the loaded image to the preview box size. The abort callback is required by
            ' GetThumbnailImage.
            picPreview.Image = oMetafile.GetThumbnailImage(picPreview.Width, picPreview.Height, oCallback, IntPtr.Zero)

            oDrawDoc.Close(False)
        End If

        'Mass
        LabelMass.ForeColor = System.Drawing.Color.Black
        LabelSingleMass.ForeColor = System.Drawing.Color.Black
        btnToggle.Image = myIcons.GetIcon("Visible")

        ' The control is rendered to a bitmap and pixel (1,1) is sampled. A brightness below 0.5
        ' (e.g. black, at 0) switches the labels and button icon to light variants.
        Dim ClientBitmap As New Bitmap(picPreview.ClientSize.Width, picPreview.Height)
        picPreview.DrawToBitmap(ClientBitmap, picPreview.ClientRectangle)
        Dim ClientColor As System.Drawing.Color = ClientBitmap.GetPixel(1, 1)
        ClientBitmap.Dispose()

        If ClientColor.GetBrightness < 0.5 Then
            LabelMass.ForeColor = System.Drawing.Color.LightYellow
            LabelSingleMass.ForeColor = System.Drawing.Color.LightYellow
            btnToggle.Image = myIcons.GetIcon("VisibleLight")
        End If

    End Sub

    ''' <summary>
    ''' The returned Bitmap is independent of the loaded image, which is disposed when the Using
    ''' block ends.
    ''' </summary>
    Private Function LoadThumbnailImage(ByVal fileName As String) As Image
        Using img As Image = Image.FromFile(fileName, True)
            Return New Bitmap(img)
        End Using
    End Function

    ''' <summary>
    ''' Regenerates thumbnails for checked parts. The current colour scheme, background, 3D
    ''' indicator and new-window display mode are saved, then switched to a plain look with the
    ''' given display mode. Each matching part is opened, set to the home view and Master design
    ''' view, and saved with its active window as the thumbnail. The saved settings are restored at
    ''' the end.
    ''' </summary>
    Sub ChangeThumbnails(ByVal oDispMode As Integer)
        Dim oldActiveColorSchemeName As String = IV.ActiveColorScheme.Name
        Dim oldBackgroundEnum As BackgroundTypeEnum = IV.ColorSchemes.BackgroundType
        Dim oldShowIndicatorState As Boolean = IV.GeneralOptions.Show3DIndicator
        ' The display mode is held as its integer text and converted back when it is restored.
        Dim oldDisplayModeEnum As String = CInt(IV.DisplayOptions.NewWindowDisplayMode)

        Dim iCount As Integer = 0
        ' Silent operation keeps Inventor from showing dialogs during open and save. At the end it
        ' is set to bSilentOperation rather than to the value it had here.
        IV.SilentOperation = True
        IV.GeneralOptions.Show3DIndicator = False
        IV.ColorSchemes.Item("Presentation").Activate()
        IV.ColorSchemes.BackgroundType = BackgroundTypeEnum.kOneColorBackgroundType
        IV.DisplayOptions.NewWindowDisplayMode = oDispMode 'Display Mode
        Dim oDoc As Document

        For j As Integer = 0 To DataGridView1.RowCount - 1 Step 1
            ' Here only a cell value of True selects a row.
            If DataGridView1.Rows.Item(j).Cells(1).Value = True Then

                For Each strFoundFile As Object In AllPartsList
                    If System.IO.Path.GetFileNameWithoutExtension(strFoundFile) = DataGridView1.Rows.Item(j).Cells(0).Value Then

                        oDoc = IV.Documents.Open(strFoundFile, True)
                        ' Home view is set before saving so that the thumbnail shows that view.
                        IV.ActiveView.GoHome()

                        ' The cast requires the opened file to be a part document.
                        Dim oRepMgr As Inventor.RepresentationsManager = CType(IV.ActiveDocument, PartDocument).ComponentDefinition.RepresentationsManager
                        Dim oDesRep As DesignViewRepresentations = oRepMgr.DesignViewRepresentations
                        Dim oRep As DesignViewRepresentation = oRepMgr.ActiveDesignViewRepresentation

                        Try
                            ' If the Master view is missing or the save fails, the part is closed
                            ' without counting it.
                            oDesRep.Item("Master").Activate()

                            ' The thumbnail is taken from the active window at save time, so it
                            ' reflects the scheme and view set above.
                            oDoc.SetThumbnailSaveOption(ThumbnailSaveOptionEnum.kActiveWindowOnSave)

                            oDoc.Save()
                            oDoc.Close(False)
                            iCount += 1
                        Catch ex As Exception
                            oDoc.Close(False)
                        End Try
                    End If
                Next
            End If
        Next

        ' Restores the settings saved at the start, after all rows are done.
        IV.GeneralOptions.Show3DIndicator = oldShowIndicatorState
        IV.ColorSchemes.Item(oldActiveColorSchemeName).Activate()
        IV.ColorSchemes.BackgroundType = oldBackgroundEnum
        IV.DisplayOptions.NewWindowDisplayMode = oldDisplayModeEnum
        IV.SilentOperation = bSilentOperation

        lblProgressExport.Text = "Task finished"
        ' Example: three saved parts give "3 thumbnails(s) successful generated".
        MessageBox.Show("Finished!" & vbNewLine & iCount & " thumbnails(s) successful generated ", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        btnOpenFlatPatternFolder.Enabled = True
        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub

    ''' <summary>
    ''' Writes a JPEG beside the source image with the same base name. The extension comes from
    ''' ImageFormat.ToString, so "D:\img\a.bmp" gives "D:\img\a.Jpeg". Any exception returns False.
    ''' </summary>
    Public Function ConvertBMP(ByVal BMPFullPath As String) As Boolean
        Dim MYFILETYPE As ImageFormat = ImageFormat.Jpeg
        Try
            Using myImage As New Bitmap(BMPFullPath)
                Dim CreateFile As String = System.IO.Path.GetDirectoryName(BMPFullPath) & "\"
                CreateFile += System.IO.Path.GetFileNameWithoutExtension(BMPFullPath)
                CreateFile = CreateFile & "." & MYFILETYPE.ToString()
                myImage.Save(CreateFile, MYFILETYPE)
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns text describing the unfold method: the bend table name, the linear K-factor with a
    ''' trailing unit removed, or "Equation". Any other method type returns an empty string.
    ''' </summary>
    Function kFactor(ByVal oSheetMetalCompDef As SheetMetalComponentDefinition)
        Dim oStrKfactor As String = String.Empty
        Select Case oSheetMetalCompDef.UnfoldMethod.UnfoldMethodType
            Case UnfoldMethodTypeEnum.kBendTableUnfoldMethod
                oStrKfactor = oSheetMetalCompDef.UnfoldMethod.Name.ToString
            Case UnfoldMethodTypeEnum.kLinearUnfoldMethod
                ' When the text ends in "ul", the last three characters are dropped, e.g. "0.44
                ' ul" becomes "0.44".
                If oSheetMetalCompDef.UnfoldMethod.kFactor.ToString.EndsWith("ul") Then
                    oStrKfactor = oSheetMetalCompDef.UnfoldMethod.kFactor.Remove(oSheetMetalCompDef.UnfoldMethod.kFactor.Length - 3, 3)
                Else
                    oStrKfactor = oSheetMetalCompDef.UnfoldMethod.kFactor.ToString
                End If
            Case UnfoldMethodTypeEnum.kCustomEquationUnfoldMethod
                oStrKfactor = "Equation"
        End Select
        Return oStrKfactor
    End Function

End Class
