' Builds a menu of Excel templates and exports the active Inventor document's data into a copy of
' the chosen template. Each click on the drop-down button lists .xlsx files from the active
' project's design-data subfolder and from the add-in's sample folder, and each menu item carries
' its template path in its Tag. A click on an item either runs a dedicated export picked by its
' label or, for any other label, calls ExcelPartsList. ExcelPartsList reads the template's Config
' sheet into a DataTable and builds the output name from it; ExcelCalculatie then saves the
' template under that name, deletes the Config sheet and fills the first sheet. The shared setting
' CloseExcel decides whether Excel stays visible or is saved, closed and released.
Imports System.IO
Imports Inventor
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Windows.Threading
Imports BMHV23
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Deployment.Application
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports System.Xml.Serialization
Imports System.Diagnostics
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    'Variables

    Private Sub ToolStripDropDownButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSDropDownButton1.Click
        ' The submenu is rebuilt on every click, so clearing it first stops items from piling up.
        tsmiPartsListExcel.DropDownItems.Clear() 'empty menu
        Try
            Dim aryPrStats As System.IO.FileInfo() = {}
            ' A missing folder leaves the array empty, so the Concat below still works; project
            ' templates come before sample templates in the menu.
            Dim oDIproject As New System.IO.DirectoryInfo(System.IO.Path.Combine(oDesignProjectMgr.ActiveDesignProject.DesignDataPath, "Eldevo"))
            If oDIproject.Exists Then
                aryPrStats = oDIproject.GetFiles("*.xlsx")
            End If
            Dim aryPrStatsDefault As System.IO.FileInfo() = {}
            Dim oDIprojectDefault As New System.IO.DirectoryInfo(System.IO.Path.Combine(AssemblyFolder, "Sample Files"))
            If oDIprojectDefault.Exists Then
                aryPrStatsDefault = oDIprojectDefault.GetFiles("*.xlsx")
            End If
            Dim filesxlsx As System.IO.FileInfo() = aryPrStats.Concat(aryPrStatsDefault).ToArray()
            If filesxlsx.Count < 1 Then
                Me.tsmiPartsListExcel.Enabled = False
                Exit Sub
            End If
            For Each file In filesxlsx
                ' A failure on one file skips only that file, not the rest of the list.
                Try
                    ' Excel's lock files for open workbooks start with "~$" and also match *.xlsx.
                    If file.Name.StartsWith("~$") Then Continue For 'Skip temp files
                    ' Drops the five-character ".xlsx" extension: "Sample.xlsx" (11 characters)
                    ' gives Substring(0, 6) = "Sample". QuizItem_Click matches this text against
                    ' its Case labels.
                    Dim tsmi As New ToolStripMenuItem(file.Name.Substring(0, file.Name.Length - 5))
                    ' The full path travels in Tag and is read back as the template to load.
                    tsmi.Tag = file.FullName
                    tsmiPartsListExcel.DropDownItems.Add(tsmi)
                    ' Removing before adding keeps at most one Click subscription on the item.
                    RemoveHandler tsmi.Click, AddressOf QuizItem_Click
                    AddHandler tsmi.Click, AddressOf QuizItem_Click
                Catch exc As Exception
                End Try
            Next
            ' The close-Excel toggle is added only when at least one template item made it into
            ' the menu.
            If tsmiPartsListExcel.DropDownItems.Count > 0 Then
                tsmiPartsListExcel.DropDownItems.Add(New ToolStripSeparator)
                Dim tsmi As New ToolStripMenuItem("Close Excel after export")
                ' This Tag marks the item as the toggle rather than a template path;
                ' QuizItem_Click checks for it first.
                tsmi.Tag = "25A"
                ' With CheckOnClick the Checked state flips before Click fires, so the handler
                ' stores the new state.
                tsmi.CheckOnClick = True
                tsmi.Checked = mySettings.CloseExcel
                tsmiPartsListExcel.DropDownItems.Add(tsmi)
                RemoveHandler tsmi.Click, AddressOf QuizItem_Click
                AddHandler tsmi.Click, AddressOf QuizItem_Click
            End If
        Catch exc As Exception
        End Try
    End Sub

    Private Sub QuizItem_Click(sender As Object, e As EventArgs)
        ' Every output file is written into this folder, and nothing happens unless
        ' CheckIfFolderExist accepts it.
        Dim strFPlocatie As String = cboFlatPatternMap.Text
        If CheckIfFolderExist(strFPlocatie) = True Then
            Dim tsmiItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            Dim strLabel As String = tsmiItem.Text
            ' The toggle is handled before the part-number read and the license check, so changing
            ' it needs only a valid output folder.
            If tsmiItem.Tag = "25A" Then
                mySettings.CloseExcel = tsmiItem.Checked
                Exit Sub
            End If
            Dim FileFP As String = tsmiItem.Tag.ToString
            Dim myOEM As Inventor.Property
            Dim strPartnumber As String = IV.ActiveEditDocument.PropertySets("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")("Part Number").Value
            If (bSheetMetalLic = False) Then
                MessageBox.Show("Export to Excel is not available in the Lite version." & vbCrLf & "Buy a license for the full-version.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' Matching uses the menu text, which is the template file name without its extension.
            ' Only exact matches get a dedicated export, and for example folder "D:\Out" with part
            ' number "P-100" gives "D:\Out\PartsList P-100.xlsx" in the PartsList cases.
            Select Case strLabel
                Case "PartsList Sheet Metal ZENVELIN"
                    strPartnumber = strFPlocatie & "\" & "PartsList " & strPartnumber & ".xlsx"
                    ExcelSheetMetalZenvelin(FileFP, strPartnumber)
                Case "PartsList ZENVELIN"
                    strPartnumber = strFPlocatie & "\" & "PartsList " & strPartnumber & ".xlsx"
                    ExcelZenvelin(FileFP, strPartnumber)
                Case "Sheet Metal Valbelix"
                    ' The value of property 2 of this set is appended to the part number: "P-100"
                    ' with "Frame" becomes "P-100 - Frame", which both file names below use.
                    myOEM = IV.ActiveEditDocument.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(2) 'System.Runtime.InteropServices.COMException (0x80010001): Call was rejected by callee
                    Dim strDesc As String = myOEM.Value
                    If Not strDesc Is Nothing Then
                        strPartnumber = strPartnumber & " - " & strDesc
                    End If
                    ' The same template is exported twice into two files, passing 0 for the first
                    ' and 1 for the second.
                    ExcelSheetMetalValbelix(FileFP, strFPlocatie & "\" & "Lasersnijlijst " & strPartnumber & ".xlsx", 0)
                    ExcelSheetMetalValbelix(FileFP, strFPlocatie & "\" & "Watersnijlijst " & strPartnumber & ".xlsx", 1)
                Case "Bestellijst Valbelix"
                    strPartnumber = strFPlocatie & "\" & "Bestellijst " & strPartnumber & ".xlsx"
                    ExcelBestellijstValbelix(FileFP, strPartnumber)
                Case "Parts List Norneto"
                    strPartnumber = strFPlocatie & "\" & "Part List " & strPartnumber & ".xlsx"
                    ExcelNorneto(FileFP, strPartnumber)
                Case "PartsList MIBEVIA"
                    strPartnumber = strFPlocatie & "\" & "PartsList " & strPartnumber & ".xlsx"
                    ExcelMibevia(FileFP, strPartnumber)
                Case Else
                    ' Only the folder is passed, because ExcelPartsList builds its own file name
                    ' from the template's Config sheet; the message appears only when it returns
                    ' True.
                    If ExcelPartsList(FileFP, strFPlocatie) Then MessageBox.Show(strLabel & " export finished!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns False without starting Excel when the template file is missing or its Config sheet
    ''' cannot be read; otherwise returns the result of ExcelCalculatie, with _batch passed through.
    ''' </summary>
    Public Function ExcelPartsList(FileToLoad As String, strFPlocatie As String, Optional _batch As Boolean = False) As Boolean
        Dim strPartnumber As String = IV.ActiveEditDocument.PropertySets("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")("Part Number").Value
        If Not System.IO.File.Exists(FileToLoad) Then Return False
        Dim dt2 As System.Data.DataTable
        ' The importer is chosen by the host's major version, and versions above 28 use
        ' ImportExceltoDatatable28.
        If IV.SoftwareVersion.Major > 28 Then 'Inventor 2024 > version 29 -> open in read only mode (parallel search in Inventor PartsList causes problems)
            dt2 = ImportExceltoDatatable28(FileToLoad, "Config")
        Else
            dt2 = ImportExceltoDatatable(FileToLoad, "Config")
        End If
        ' Nothing means no usable Config sheet. The user may open the help page in the default
        ' browser, and False is returned either way.
        If dt2 Is Nothing Then
            If MessageBox.Show("Excel template is not correct." & vbCrLf & "Click OK for help.", My.Resources.AppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.OK Then
                Dim psi = New ProcessStartInfo("https://publisher.example/create-parts-lists-in-excel/") With {.UseShellExecute = True}
                Process.Start(psi)
            End If
            Return False
        End If
        Dim strFileName As String = FindPartslistName("Name", dt2)
        ' Example: a "Name" row of "BOM", folder "D:\Out" and part number "P-100" give "D:\Out\BOM
        ' P-100.xlsx"; without a "Name" row the prefix is "Parts List".
        strPartnumber = strFPlocatie & "\" & strFileName & " " & strPartnumber & ".xlsx"
        Return ExcelCalculatie(FileToLoad, strPartnumber, dt2, _batch)
    End Function

    ''' <summary>
    ''' Follows the same steps as ExcelCalculatie, but it closes all open workbooks and reopens the
    ''' copy. It reports only a failed SaveAs and never quits Excel or releases COM objects.
    ''' </summary>
    Public Sub ExcelCalculatie_old(strTemplatePL As String, strPartList As String, dt2 As System.Data.DataTable, Optional _batch As Boolean = False)
        Dim ExcelApplication1 As Object = CreateObject("Excel.Application")                                            'Open Excel
        Dim ExcelWK1 As Object = ExcelApplication1.Workbooks.Open(strTemplatePL)
        Try
            ExcelWK1.SaveAs(strPartList)                                                                               'Excel template saved as..
        Catch ex As Exception
            ExcelApplication1.Workbooks.Close
            MessageBox.Show("Unable to copy Excel template")
            Exit Sub
        End Try
        'close template to avoid autosave response
        ExcelApplication1.Workbooks.Close
        ' After the reopen, all further edits go to the saved copy, not to the template.
        ExcelWK1 = ExcelApplication1.Workbooks.Open(strPartList)
        Try
            ExcelWK1.AutoSaveOn = False
        Catch ex As Exception
        End Try
        Dim ExcelWS1 As Object = ExcelWK1.Worksheets("Config")                                         'Work sheet 1 = Config
        ' Turning alerts off suppresses Excel's confirmation on sheet deletion, and both paths
        ' turn them back on.
        ExcelApplication1.DisplayAlerts = False
        Try
            ExcelWS1.Delete()
            ExcelApplication1.DisplayAlerts = True
        Catch ex As Exception
            ExcelApplication1.DisplayAlerts = True
        End Try
        ExcelWS1 = ExcelWK1.Worksheets(1)    'Work sheet 1
        If _batch = False And mySettings.CloseExcel = False Then ExcelApplication1.Visible = True                          'Show Excel
        FindExcelProperty("Header", dt2, ExcelWS1)
        Dim tup1 As Tuple(Of Integer, Integer) = FillExcelFields("Cell", dt2, ExcelWS1)                   'Fill cells with value
        FillVirtualComponents("VC", dt2, ExcelWS1, tup1.Item1, tup1.Item2)
        If _batch = True Or mySettings.CloseExcel = True Then
            ExcelWK1.Save()
            ExcelApplication1.Workbooks.Close()
        End If
        If mySettings.CloseExcel Then btnOpenFlatPatternFolder.Enabled = True

    End Sub
    ''' <summary>
    ''' SaveAs happens first, so the template itself is never changed. The copy then loses its
    ''' Config sheet and worksheet 1 is filled from dt2 in three passes. Any exception is shown in a
    ''' message box and gives False.
    ''' </summary>
    Public Function ExcelCalculatie(strTemplatePL As String, strPartList As String, dt2 As System.Data.DataTable, Optional _batch As Boolean = False) As Boolean
        Dim ExcelApplication1 As Object = Nothing
        Dim ExcelWK1 As Object = Nothing
        Dim ExcelWS1 As Object = Nothing
        Try
            ExcelApplication1 = CreateObject("Excel.Application")                                            'Open Excel
            ' With alerts off, SaveAs overwrites an existing file of the same name without
            ' prompting.
            ExcelApplication1.DisplayAlerts = False
            ExcelWK1 = ExcelApplication1.Workbooks.Open(strTemplatePL)
            ExcelWK1.SaveAs(strPartList)                                                                     'Excel template saved as..
            ' If setting AutoSaveOn fails, the failure is ignored and the export continues.
            Try
                ExcelWK1.AutoSaveOn = False
            Catch ex As Exception
            End Try
            ' A template without a Config sheet is tolerated, and Finally restores DisplayAlerts
            ' even when Delete throws.
            Try                                                                                              'Delete config sheet
                ExcelWS1 = ExcelWK1.Worksheets("Config")                                                     'Work sheet1= Config
                Try
                    ExcelApplication1.DisplayAlerts = False
                    ExcelWS1.Delete()
                Finally
                    ExcelApplication1.DisplayAlerts = True
                End Try
                If Marshal.IsComObject(ExcelWS1) Then Marshal.ReleaseComObject(ExcelWS1)
                ExcelWS1 = Nothing

            Catch ex As Exception
            End Try
            ' After the deletion, index 1 is the first remaining sheet, and it receives all the
            ' data.
            ExcelWS1 = ExcelWK1.Worksheets(1)                                                                'Work sheet... 1
            If _batch = False Then
                If mySettings.CloseExcel = False Then ExcelApplication1.Visible = True                       'Show Excel if required
            End If
            ' Order matters: "Header" rows are written first, then "Cell" rows. The pair of
            ' integers that FillExcelFields returns is handed to FillVirtualComponents for the
            ' "VC" rows.
            FindExcelProperty("Header", dt2, ExcelWS1)
            Dim tup1 As Tuple(Of Integer, Integer) = FillExcelFields("Cell", dt2, ExcelWS1)                  'Fill cells with value
            FillVirtualComponents("VC", dt2, ExcelWS1, tup1.Item1, tup1.Item2)
            ' Batch runs always save and quit, whatever the setting, so no Excel window is left
            ' behind.
            If _batch = True OrElse mySettings.CloseExcel = True Then
                ExcelWK1.Save()
                ExcelWK1.Close(True)
                ExcelApplication1.Quit()
                If Marshal.IsComObject(ExcelWS1) Then Marshal.ReleaseComObject(ExcelWS1)
                If Marshal.IsComObject(ExcelWK1) Then Marshal.ReleaseComObject(ExcelWK1)
                If Marshal.IsComObject(ExcelApplication1) Then Marshal.ReleaseComObject(ExcelApplication1)
                ExcelWS1 = Nothing
                ExcelWK1 = Nothing
                ExcelApplication1 = Nothing
                'Release Excel object
            End If
            If mySettings.CloseExcel Then
                btnOpenFlatPatternFolder.Enabled = True
                Return True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        Finally
            ' References still set after an exception are released here. The two GC calls then
            ' flush the remaining runtime wrappers so the Excel process can end.
            If _batch = True OrElse mySettings.CloseExcel = True Then
                If ExcelWS1 IsNot Nothing AndAlso Marshal.IsComObject(ExcelWS1) Then Marshal.ReleaseComObject(ExcelWS1)
                If ExcelWK1 IsNot Nothing AndAlso Marshal.IsComObject(ExcelWK1) Then Marshal.ReleaseComObject(ExcelWK1)
                If ExcelApplication1 IsNot Nothing AndAlso Marshal.IsComObject(ExcelApplication1) Then Marshal.ReleaseComObject(ExcelApplication1)
                GC.Collect()
                GC.WaitForPendingFinalizers()
            End If
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Scans column 0 for oType and returns column 1 of the first match. When no row matches or an
    ''' exception occurs, the default "Parts List" is kept.
    ''' </summary>
    Public Function FindPartslistName(oType As String, dt2 As System.Data.DataTable) As String
        Dim strPLname As String = "Parts List"
        Try
            'Find filename
            For i_row As Integer = 0 To dt2.Rows.Count - 1
                'find oType in Excel
                ' If no row matches, "Parts List" is returned.
                If dt2.Rows(i_row).Item(0).ToString = oType Then ' Code can be made faster by using sorted datatable
                    'get filename for Partslist
                    strPLname = dt2.Rows(i_row).Item(1).ToString
                    Return strPLname
                End If

            Next
        Catch ex As Exception
        End Try
        Return strPLname
    End Function
    ''' <summary>
    ''' For each row whose column 0 equals oType, column 1 names a property and column 2 a cell
    ''' reference, and the property's value is written into that cell. An exception silently stops
    ''' the remaining rows.
    ''' </summary>
    Public Sub FindExcelProperty(oType As String, dt2 As System.Data.DataTable, ExcelWS1 As Object)
        Try
            Dim strExcelMapping As String = Nothing
            'find iProp and fill in Excel
            For i_row As Integer = 0 To dt2.Rows.Count - 1
                'find oType in Excel
                strExcelMapping = dt2.Rows(i_row).Item(0).ToString
                If strExcelMapping = oType Then ' Code can be made faster by using sorted datatable
                    'fill Excel with iProp
                    strExcelMapping = dt2.Rows(i_row).Item(1).ToString
                    Dim arrCell As Integer()
                    ' Element 1 of the converted reference is used as the row and element 0 as the
                    ' column, matching Excel's Cells(row, column).
                    arrCell = LetterNaarGetal(dt2.Rows(i_row).Item(2).ToString)
                    ' Assigning the property name to iProps.iProp and then reading iProps.iProp2
                    ' yields the property set that is searched for that name.
                    iProps.iProp = strExcelMapping
                    Dim Props As String = iProps.iProp2
                    ExcelWS1.Cells(arrCell(1), arrCell(0)) = IV.ActiveEditDocument.PropertySets(Props)(strExcelMapping).Value
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
