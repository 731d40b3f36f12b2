' Saves five checkbox states as custom properties, and runs a batch export driven by a workflow
' XML file. AblaufZenvelin reads the child elements of the file's Workflow root as ordered steps.
' For each step it applies a filter through the toolbar combo box, ticks every grid row, and calls
' the DXF, STEP, PDF, parts-list, CSV or Excel routine that the step's Export entry names. Output
' goes into a job folder under cboFlatPatternMap, and a log there receives timed entries through
' CreateLogFile. IV.SilentOperation is on during the run and is reset from bSilentOperation at the
' end; subfolders created in the run are archived when the workflow's ZIP attribute is true.
Imports Inventor
Imports System.IO
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.IO.Path
Imports System.IO.Compression
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.Xml
Imports System.Xml.XPath

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only receives the return value of each Add call below; nothing in this class reads it.
    ''' </summary>
    Private invProperty As Inventor.Property
    ''' <summary>
    ''' Written back into IV.SilentOperation when AblaufZenvelin finishes, so the host's silent
    ''' state after a run is whatever this field holds.
    ''' </summary>
    Private bSilentOperation As Boolean
    ''' <summary>
    ''' Used here only in the log header.
    ''' </summary>
    Private oLang As String
    ''' <summary>
    ''' Its values are the filter IDs a workflow step may name; a step whose filter number is not
    ''' among them is logged and skipped.
    ''' </summary>
    Private dictionary As Dictionary(Of String, Integer)

    ''' <summary>
    ''' Writes each option into invCustomPropertySet, then reapplies filter 1 and disables Apply
    ''' until something re-enables it.
    ''' </summary>
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click

        Dim bDefault As Boolean

        'Bendlines
        bDefault = chkEnableBendLines.Checked
        ' Add throws when a property of that name already exists, and the Catch then sets the
        ' existing property's Value, so each block works as add-or-update; the same pattern covers
        ' all five properties.
        Try
            invProperty = invCustomPropertySet.Add(bDefault, "Bendlines")
        Catch ex As Exception
            invCustomPropertySet("Bendlines").Value = chkEnableBendLines.Checked
        End Try

        'Featurelines
        bDefault = chkEnableFeatureLines.Checked
        Try
            invProperty = invCustomPropertySet.Add(bDefault, "Featurelines")
        Catch ex As Exception
            invCustomPropertySet("Featurelines").Value = chkEnableFeatureLines.Checked
        End Try

        'Tangentlines
        bDefault = chkEnableTangentLines.Checked
        Try
            invProperty = invCustomPropertySet.Add(bDefault, "Tangentlines")
        Catch ex As Exception
            invCustomPropertySet("Tangentlines").Value = chkEnableTangentLines.Checked
        End Try

        'Polylines
        bDefault = chkPolyLine.Checked
        Try
            invProperty = invCustomPropertySet.Add(bDefault, "Polylines")
        Catch ex As Exception
            invCustomPropertySet("Polylines").Value = chkPolyLine.Checked
        End Try

        '"Except from export"
        bDefault = chkExceptFromExport.Checked
        Try
            invProperty = invCustomPropertySet.Add(bDefault, "ExceptFromExport")
        Catch ex As Exception
            invCustomPropertySet("ExceptFromExport").Value = chkExceptFromExport.Checked
        End Try

        ' Reapplies filter 1 after the properties change, passing False as the second argument.
        SelectFilter(1, False)
        btnApply.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs every step of strAblaufFile in order; oSTEPaddIn is handed to the DXF and STEP routines
    ''' and PDFAddIn to the PDF routines.
    ''' </summary>
    Public Sub AblaufZenvelin(oSTEPaddIn As Inventor.TranslatorAddIn,
                            PDFAddIn As TranslatorAddIn)

        ' Start time; each "<n>" in the log is seconds elapsed since here, rounded to two
        ' decimals.
        Dim sTime As DateTime = Now
        ' Captured once because the step loop rewrites tsmUpdateQty, and every step must start
        ' from the same quantity text.
        Dim strJobNumber As String = tsmJobNumber.Text
        Dim strUpdateQty As String = tsmUpdateQty.Text
        Dim strLogFolder As String = Nothing
        Dim bJobFolderNew As Boolean = False

        ' With an empty job number the literal folder name "Job Number" is used, e.g. base folder
        ' B gives B\Job Number.
        If strJobNumber <> String.Empty Then
            strLogFolder = cboFlatPatternMap.Text & "\" & strJobNumber
        Else
            strLogFolder = cboFlatPatternMap.Text & "\" & "Job Number"
            strJobNumber = "Job Number"
        End If

        'Create project folder
        If Not Directory.Exists(strLogFolder) Then 'make directory
            ' A failed create is swallowed and bJobFolderNew stays False, so the log then reports
            ' the folder as already existing.
            Try
                Directory.CreateDirectory(strLogFolder)
                bJobFolderNew = True
            Catch ex As Exception
            End Try
        Else
            bJobFolderNew = False
        End If

        ' Design file name, a dash and the raw job number text, e.g. Frame.iam with job 1234 gives
        ' Frame-1234.log; an empty job number gives Frame-.log.
        Dim strLogFile As String = strLogFolder & "\" & GetFileNameWithoutExtension(IV.ActiveEditDocument.FullFileName) & "-" & tsmJobNumber.Text & ".log" 'file name for the log file
        ' Holds only subfolders created during this run, and only these are archived at the end.
        Dim strSubfolders As New List(Of String)

        'If a logfile exists in the folder, it is deleted
        If IO.File.Exists(strLogFile) Then
            ' Removing the old log makes each run start on an empty file, since every later entry
            ' goes to this same path.
            Try
                IO.File.Delete(strLogFile)
            Catch ex As Exception
            End Try
        End If

        'Logfile start
        CreateLogFile("----START LOGFILE PUBLISH TOOL-----" & vbCrLf &
                      "PT VERSION:  " & My.Application.Info.Version.ToString & vbCrLf &
                      "INVENTOR VERSION:  " & IV.SoftwareVersion.DisplayVersion & vbCrLf &
                      "DESIGN:  " & IV.ActiveEditDocument.FullFileName & vbCrLf &
                      "DATE:  " & Now & vbCrLf &
                      "Language:  " & oLang & vbCrLf &
                      "-------------------------------------------------", strLogFile)
        If bJobFolderNew Then
            CreateLogFile("    Project folder '" & tsmJobNumber.Text & "' new created!  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)
        Else
            CreateLogFile("    Project folder: '" & tsmJobNumber.Text & "' already exists!  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)
        End If

        Dim TargetFolderMasterdrawing As String = Nothing  'mit exportierte Unterordner

        Dim FLAT_PATTERN_DIE As String = Nothing
        Dim strFileExt As String = Nothing
        ' Set from the Workflow element's ZIP attribute; a missing or unparsable attribute leaves
        ' it False, which skips the archive step.
        Dim bGoOn As Boolean

        'Workflowdatei in Variable XMLdoc laden
        Dim xmlDoc_Filter As New XmlDocument
        ' Load throws on a missing or malformed workflow file, and nothing catches it, so the run
        ' stops before silent mode is switched on.
        xmlDoc_Filter.Load(strAblaufFile)

        ' Only a root named Workflow is read; each of its child elements is one step, processed in
        ' document order.
        Dim xmlNode_WorkflowElement As XmlNode = xmlDoc_Filter.SelectSingleNode("/Workflow")

        ' The ZIP flag is read here but used only after every step has run.
        Dim attribute As XmlAttribute = xmlNode_WorkflowElement.Attributes.Item("ZIP")

        If Not attribute Is Nothing Then
            Boolean.TryParse(attribute.Value, bGoOn)
        End If


        ' Host dialogs are suppressed for the whole batch; the restore below runs only if the
        ' method reaches its end.
        IV.SilentOperation = True

        ' Declared outside the step loop, so a step without a Filter entry keeps the number from
        ' the previous step.
        Dim FilterNumber As Integer 'Autodesk-Filter ID
        Dim strRootNodeName As String = Nothing
        Dim intCount As Integer
        'Loops xml file to find root node:
        For intCount = 0 To xmlNode_WorkflowElement.ChildNodes.Count - 1
            'nodename x.--> node
            strRootNodeName = xmlNode_WorkflowElement.ChildNodes(intCount).Name
            ' Steps are numbered from 1 in the log, e.g. the third child element logs as "3) -->
            ' name".
            CreateLogFile($"{intCount + 1}) --> {strRootNodeName}  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)

            'Alle Child-Nodes eines immer gleichen root-nodes der XML eingrenzen; xPath-Statement zusammenbauen
            Dim xmlSelNodes As XmlNode = xmlDoc_Filter.SelectSingleNode("Workflow/" & xmlNode_WorkflowElement.ChildNodes(intCount).Name)

            ' Reset at the start of each step, so a setting missing from one step does not carry
            ' over from the previous step.
            Dim SubfolderName As String = Nothing 'Unterordner in dem die Daten abgelegt werden
            Dim TargetFolder As String = Nothing 'Folder for export
            Dim strExportFormat As String = Nothing 'Exportformate
            Dim strDrawingsPrefix As String = Nothing 'Drawingprefix 
            Dim strPartslistXMLname As String = Nothing 'Partslist-XML-filename
            Dim bMasterDwg As Boolean = False 'Master-drawing-file

            'Read subnode values in a loop
            For Each oSubNode As XmlNode In xmlSelNodes
                'ALLE Infos aus den child-nodes entnehmen:

                Select Case oSubNode.Attributes.GetNamedItem("Name").Value
                    Case "Filter"
                        ' CInt and CBool throw on text they cannot convert, and a sub-element
                        ' without a Name attribute fails on the Select line; none of this is
                        ' caught.
                        FilterNumber = CInt(oSubNode.Attributes.GetNamedItem("Value").Value)
                    Case "Subfolder"
                        SubfolderName = oSubNode.Attributes.GetNamedItem("Value").Value
                    Case "Export"
                        strExportFormat = oSubNode.Attributes.GetNamedItem("Value").Value
                    Case "Prefix"
                        strDrawingsPrefix = oSubNode.Attributes.GetNamedItem("Value").Value
                    Case "Masterdwg"
                        bMasterDwg = CBool(oSubNode.Attributes.GetNamedItem("Value").Value)
                    Case "Partslist"
                        strPartslistXMLname = oSubNode.Attributes.GetNamedItem("Value").Value
                End Select
            Next

            'Check for defined filter type----------------------------------------------
            If Not dictionary.ContainsValue(FilterNumber) Then
                ' The step is logged and skipped, and its folder, grid selection and export are
                ' never touched.
                CreateLogFile("    Filter does not exist: " & FilterNumber, strLogFile)
                Continue For
            End If

            'Apply filter
            tsCB0.ComboBox.SelectedValue = FilterNumber
            ' Selecting by value changes the combo box text; that text is logged as the filter's
            ' name and is also the key for the work-center lookup below.
            CreateLogFile("    Set filter: " & tsCB0.ComboBox.Text & "-[" & FilterNumber & "]  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)

            '*****************************************************************************************
            'Find doc type
            Dim doc_WorkCenter As New XmlDocument
            Dim selNode_WorkCenter As XmlNodeList = Nothing
            If IO.File.Exists(helper.WorkCentersXML) Then
                doc_WorkCenter.Load(helper.WorkCentersXML)
                ' Matches Workcenter elements whose Name equals the selected filter's display
                ' text; only the first match is used.
                selNode_WorkCenter = doc_WorkCenter.SelectNodes("/Workcenters/Workcenter[@Name='" & tsCB0.ComboBox.Text & "']")
            End If

            ' A matching work center decides alone: Type "Sheet Metal" gives Sheet Metal, anything
            ' else stays All. Filters 1, 2, 3 and 203 map to Sheet Metal only when no work center
            ' matches or the file is absent, so filter 2 with a matching work center of another
            ' type stays All.
            Dim strDocType As String = "All"
            If selNode_WorkCenter IsNot Nothing AndAlso selNode_WorkCenter.Count > 0 Then
                Dim attribute_WorkCenter = selNode_WorkCenter(0).Attributes("Type")
                If Not attribute_WorkCenter Is Nothing Then
                    If attribute_WorkCenter.Value = "Sheet Metal" Then
                        strDocType = "Sheet Metal"
                    End If
                End If
            Else
                Select Case FilterNumber
                    Case 1, 2, 3
                        strDocType = "Sheet Metal"
                    Case 203 'Profiles
                        strDocType = "Sheet Metal"
                    Case Else
                End Select
            End If
            CreateLogFile("    DocTyoe: " & strDocType, strLogFile)
            '****************************************************************************
            'Define index
            Dim indexPrintFileName As Integer = 8
            ' Column indexes for the quantity and print routines. The defaults are 5 and 8, and
            ' Sheet Metal uses 4 and 10. Filters 203 and 204 force the quantity index to 4
            ' whatever the document type, e.g. filter 204 with doc type All gives 4 and 8.
            Dim indexUpdateQuantity As Integer = 5

            If strDocType = "Sheet Metal" Then
                indexUpdateQuantity = 4
                indexPrintFileName = 10
            ElseIf strDocType = "Profiles" Then
                indexUpdateQuantity = 5
                indexPrintFileName = 8
            End If

            Select Case FilterNumber
                Case 203
                    indexUpdateQuantity = 4
                Case 204 'Tubes und pipes
                    indexUpdateQuantity = 4
                Case Else
            End Select
            '****************************************************************************
            'Update quantity
            tsmUpdateQty.Text = strUpdateQty
            ' The quantity text is reset to the captured value first, so each step's
            ' FindJobQuantity call starts from the same input.
            If FilterNumber <> 202 Then 'don't update quantity of Masterdrawing
                FindJobQuantity(strUpdateQty, False, indexUpdateQuantity)
            End If

            'Destination folder for export
            TargetFolderMasterdrawing = strLogFolder & "\" & SubfolderName & "\"
            ' The grid contents at this point reflect the filter just selected.
            If DataGridView1.RowCount > 0 Then
                CreateLogFile("    Number of items: " & DataGridView1.RowCount, strLogFile)
            Else
                CreateLogFile("    Number of items: 0", strLogFile)
                ' An empty grid skips the step, except for a 2DPDFmerged step where
                ' FindDrawingFile finds a drawing for oAblaufDoc.
                If strExportFormat <> "2DPDFmerged" OrElse FindDrawingFile(oAblaufDoc.FullFileName) = Nothing Then
                    Continue For
                End If
            End If

            'Looking if folder for export exists
            If Not Directory.Exists(TargetFolderMasterdrawing) Then 'make directory
                ' Only folders created here are queued for archiving, so a subfolder left by an
                ' earlier run is not zipped again; a failed create is swallowed and nothing is
                ' queued.
                Try
                    Directory.CreateDirectory(TargetFolderMasterdrawing)
                    strSubfolders.Add(SubfolderName)
                    CreateLogFile("    Subfolder: '" & SubfolderName & "' new created!  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)
                Catch ex As Exception
                End Try
            Else
                CreateLogFile("    Subfolder: '" & SubfolderName & "' already exists!  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)
            End If


            'Selecting all files in datagridview
            For m As Integer = 0 To DataGridView1.RowCount - 1
                ' Cell 1 acts as the row selection checkbox; every unchecked row is ticked so the
                ' export routines process the whole filtered list.
                If DataGridView1.Rows(m).Cells(1).Value = False Then
                    DataGridView1.Rows(m).Cells(1).Value = True
                End If
            Next
            CreateLogFile("    All files selected.  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)

            'Folder for export
            TargetFolder = strJobNumber & "\" & SubfolderName & "\"

            'Mode
            Select Case strExportFormat
                ' TargetFolder is relative (job\Subfolder\), while the GeneratePDFlist and Excel
                ' calls below receive paths built from strLogFolder; each routine gets the form
                ' passed to it here.
                Case "DXF"
                    ' Option string for SheetMetalWrite; a DXF step for a non-sheet-metal document
                    ' writes STEP files through GenerateSTEP instead.
                    FLAT_PATTERN_DIE = "FLAT PATTERN DXF?AcadVersion="
                    strFileExt = ".dxf"
                    If strDocType = "Sheet Metal" Then
                        SheetMetalWrite(FLAT_PATTERN_DIE, strFileExt, oSTEPaddIn, FolderPartsFlag, TargetFolder)
                        CreateLogFile("    Sheet metal DXF-files exported!  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)
                    Else
                        GenerateSTEP(oSTEPaddIn, TargetFolder, ".stp")
                        CreateLogFile("     ?????!", strLogFile)
                    End If
                    TSProgressBar1.Value = 0
                ' FLAT_PATTERN_DIE is not set in this branch, so SheetMetalWrite gets the value
                ' left by an earlier DXF step in the same run, or Nothing.
                Case "STEP"
                    strFileExt = ".stp"
                    'Sheet Metal and Profiles STEP
                    If strDocType = "Sheet Metal" Then
                        SheetMetalWrite(FLAT_PATTERN_DIE, strFileExt, oSTEPaddIn, FolderPartsFlag, TargetFolder)
                        CreateLogFile("    Sheet metal STEP-files exported!  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)
                    ElseIf strDocType = "Profiles" Then
                        GenerateSTEPfromFrames(oSTEPaddIn, TargetFolder)
                    Else
                        'Mode STEP
                        GenerateSTEP(oSTEPaddIn, TargetFolder, ".stp")
                        CreateLogFile("    STEP-files exported!  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)
                    End If
                    TSProgressBar1.Value = 0
                ' Filter 202 prints from a folder. Otherwise an ApprenticePrinter setting of
                ' "NONE" or Nothing sends output through the PDF translator, and any other value
                ' uses GeneratePDFlist; False selects the unmerged variant in both folder and list
                ' calls.
                Case "2DPDF"
                    If FilterNumber = 202 Then
                        GeneratePDFfromFolder(PDFAddIn, TargetFolder, False)
                    Else
                        'If sPrinter = "nothing" or no printer
                        If mySettings.ApprenticePrinter = "NONE" Or mySettings.ApprenticePrinter = Nothing Then
                            GeneratePDF(PDFAddIn, indexPrintFileName, TargetFolder)
                        Else 'print with Apprentice
                            GeneratePDFlist(strLogFolder, indexPrintFileName, strLogFolder & "\" & SubfolderName, strRootNodeName, False, bMasterDwg, strLogFile, sTime)
                        End If
                    End If

                ' Merged output follows the same printer choice, but the result is one PDF named
                ' by the step's prefix and the design's file name.
                Case "2DPDFmerged"

                    If FilterNumber = 202 Then
                        GeneratePDFfromFolder(PDFAddIn, TargetFolder, True)
                    Else
                        Dim strDrawNumber = IO.Path.GetFileNameWithoutExtension(oAblaufDoc.FullFileName)
                        ' e.g. base B, job 1234, subfolder PDF, prefix "A-" and design Frame.iam
                        ' give B\1234\PDF\A-Frame.pdf.
                        Dim strAuftragsPDF = cboFlatPatternMap.Text & "\" & TargetFolder & strDrawingsPrefix & strDrawNumber & ".pdf"

                        'If no printer
                        If mySettings.ApprenticePrinter = "NONE" Or mySettings.ApprenticePrinter = Nothing Then

                            ' Without a configured printer, the individual PDFs are written to
                            ' ApprenticeFolder rather than the job folder.
                            GeneratePDF(PDFAddIn, indexPrintFileName, mySettings.ApprenticeFolder)

                            'Print with Apprentice
                        Else

                            'masterdraw.pdf + dwg.pdf
                            GeneratePDFlist(strLogFolder, indexPrintFileName, TargetFolder & strDrawingsPrefix, strRootNodeName, True, bMasterDwg, strLogFile, sTime)

                        End If

                        'Print (merged) file
                        _printPDF24(strAuftragsPDF)

                        'Delete *pdf files
                        Dim files() As String = Directory.GetFiles(mySettings.ApprenticeFolder, "*.pdf")
                        ' Every PDF in ApprenticeFolder is deleted after the merged print, not
                        ' only those from this step; a file that cannot be deleted is left in
                        ' place.
                        For Each pdfFile As String In files
                            Try
                                IO.File.Delete(pdfFile)
                            Catch ex As Exception
                            End Try
                        Next


                    End If

                ' The configuration file is loaded only when the step names a Partslist, and the
                ' log entry is written in both cases.
                Case "PDFpartslist"

                    Dim xmlDocPartslist As New XmlDocument

                    If Not strPartslistXMLname = Nothing Then
                        xmlDocPartslist.Load(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Eldevo\Partslist Configuration.xml")
                    End If

                    TSProgressBar1.Value = 0
                    CreateLogFile("    Partslist with Prefix '" & strDrawingsPrefix & "' exported!  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)

                Case "CSV"
                    Dim fieldsCSVList As String = Nothing

                    ' Sheet Metal uses the CSVlist1.txt field list with mode 1; every other type
                    ' uses CSVlist2.txt with mode 2, both read from the active project's design
                    ' data path.
                    If strDocType = "Sheet Metal" Then
                        'Sheet Metal parts list
                        fieldsCSVList = readListCSVfrmFile(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Eldevo\CSVlist1.txt")
                        ExportPartsListCSV(fieldsCSVList, 1, TargetFolder & strDrawingsPrefix, ".csv", Nothing, False)
                    Else
                        'Everything
                        fieldsCSVList = readListCSVfrmFile(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Eldevo\CSVlist2.txt")
                        ExportPartsListCSV(fieldsCSVList, 2, TargetFolder & strDrawingsPrefix, ".csv", Nothing, False)
                    End If

                    CreateLogFile("    CSV-file with Prefix '" & strDrawingsPrefix & "' exported!  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)

                Case "EXCEL"

                    If strPartslistXMLname <> Nothing Then
                        ' GetDirectoryName drops the trailing separator of a data path such as
                        ' D:\Data\, giving D:\Data, so the concatenation below adds exactly one
                        ' backslash.
                        Dim file As String = IO.Path.GetDirectoryName(oDesignProjectMgr.ActiveDesignProject.DesignDataPath) & "\Eldevo\" & strPartslistXMLname
                        ' A False result is logged as a missing configuration file, and nothing
                        ' else is reported for this step.
                        If ExcelPartsList(file, strLogFolder & "\" & SubfolderName & strDrawingsPrefix, True) = True Then
                            CreateLogFile("    Excel parts list exported!  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)
                        Else
                            CreateLogFile("    '" & IO.Path.GetFileName(file) & "' not exists!", strLogFile)
                        End If

                    End If


            End Select

        Next

        '========================================================
        'ZIP-files
        If bGoOn = True Then
            ' After the loop intCount equals the number of steps, so with three steps this entry
            ' is logged as "4) --> ZIP-files".
            CreateLogFile($"{intCount + 1}) --> ZIP-files.  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)

            For Each Subfolder In strSubfolders

                ' Only subfolders that contain at least one file or directory are archived; empty
                ' ones are passed over without a log entry.
                Dim strFolderZipSource As String = strLogFolder & "\" & Subfolder 'new Zip file
                'If Subfolder with files
                If (Directory.EnumerateFiles(strFolderZipSource).Count <> 0) OrElse (Directory.EnumerateDirectories(strFolderZipSource).Count <> 0) Then

                    ' A .7z archive with 7-Zip, else a .zip one.
                    Dim strPathExeProgramFilesFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
                    Dim exe7z As String = Combine(strPathExeProgramFilesFolder, "7-Zip\7z.exe")
                    ' The archive format depends only on whether 7z.exe exists under Program
                    ' Files: .7z if it does, .zip otherwise.
                    Dim strDateiendung = If(IO.File.Exists(exe7z), ".7z", ".zip")
                    ' The archive sits next to its subfolder, e.g. subfolder DXF with job 1234
                    ' gives DXF-1234.7z in the job folder.
                    Dim strFolderZipDestination As String = strLogFolder & "\" & Subfolder & "-" & strJobNumber & strDateiendung

                    ' An old archive is removed first; if it cannot be deleted, that subfolder is
                    ' not archived in this run.
                    If IO.File.Exists(strFolderZipDestination) Then
                        Try
                            IO.File.Delete(strFolderZipDestination)
                        Catch ex As Exception
                            Continue For
                        End Try
                    End If

                    Thread.Sleep(2000) '2s

                    'If 7z.exe exists
                    If IO.File.Exists(exe7z) Then
                        ' The "a" command with the \* pattern adds the subfolder's contents, not
                        ' the folder itself, to the archive.
                        Dim args As String = "a """ & strFolderZipDestination & """ """ & strFolderZipSource & """\*"
                        Dim myProcess As New ProcessStartInfo
                        myProcess.FileName = strPathExeProgramFilesFolder & "\7-Zip\7z.exe"
                        myProcess.Arguments = args

                        ' The run blocks until the archiver exits; its exit code is not checked,
                        ' so the success entry below is logged in either case.
                        Dim x As Process = Process.Start(myProcess)
                        x.WaitForExit() 'Warten bis der Prozess endet
                        '-------------------------------------------------
                    Else
                        ' CreateFromDirectory refuses an existing destination, which the delete
                        ' above has already removed.
                        ZipFile.CreateFromDirectory(strFolderZipSource, strFolderZipDestination)
                    End If
                    CreateLogFile("    ZIP-file '" & Subfolder & "-" & strJobNumber & strDateiendung & "' new created!  <" & Round(Now.Subtract(sTime).TotalSeconds, 2) & ">", strLogFile)

                End If

            Next

        End If

        'Delete TEMP-Masterdrawing-Folder
        Dim strMasterdrawingFolderName As String = strLogFolder & "\" & "Masterdrawing\"
        ' The Masterdrawing subfolder and everything in it are removed after archiving, so any
        ' archive of it is already written.
        If Directory.Exists(strMasterdrawingFolderName) Then
            Directory.Delete(strMasterdrawingFolderName, True)
        End If

        ' Resets the host's silent mode from bSilentOperation.
        IV.SilentOperation = bSilentOperation

        ' The elapsed time is shown before the closing log entry is written, so the log stays open
        ' for that final line.
        Dim msg As Integer = MessageBox.Show("Finished in " & Round(Now.Subtract(sTime).TotalSeconds, 2) & " seconds!" & vbCrLf & "View log file?", strAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        CreateLogFile("-------------------------------------------------" & vbCrLf &
                      "END OF LOG FILE", strLogFile)

        ' 6 is the Yes result of the dialog.
        If msg = 6 Then 'yes
            Shell("notepad.exe " & strLogFile, AppWinStyle.NormalFocus)
        End If

    End Sub

End Class
