Imports System.IO
Imports System.Xml
Imports Inventor

' The Export button and the other events of the export dialog's file and export area: it
' dispatches, on the shown export tab and its checked option, to the export routines of the
' other pieces (as the workflow AblaufZenvelin and the batch Exports do), and the members only
' these exports call.
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ' Translator add-ins of the host, by client id.
    Private Const STEPTranslatorId As String = "{90AF7F40-0C01-11D5-8E83-0010B541CD80}"
    Private Const IGESTranslatorId As String = "{90AF7F44-0C01-11D5-8E83-0010B541CD80}"
    Private Const PDFTranslatorId As String = "{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}"
    Private Const DXFTranslatorId As String = "{C24E3AC4-122E-11D5-8E91-0010B541CD80}"
    Private Const DWGTranslatorId As String = "{C24E3AC2-122E-11D5-8E91-0010B541CD80}"

    ''' <summary>The favourite export folders of cboFlatPatternMap, one a line.</summary>
    Private ReadOnly Property FavoritesFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Eldevo", "FavoriteLocations.txt")
        End Get
    End Property

    Private Function Translator(id As String) As TranslatorAddIn
        Return CType(IV.ApplicationAddIns.ItemById(id), TranslatorAddIn)
    End Function

    ''' <summary>
    ''' Exports the ticked rows as the shown tab's checked option asks: Models (flat patterns or
    ''' models to DXF, DWG, STEP, flat STEP, IGES), Drawings (PDF, DXF, DWG, print) or BOM (XML,
    ''' CSV, batch). A model or drawing export needs a ticked row; in folder mode the folder must
    ''' exist or be created.
    ''' </summary>
    Private Sub btnExportFlatPattern_Click(sender As Object, e As EventArgs) Handles btnExportFlatPattern.Click
        Dim tab As Integer = TabControlExport.SelectedIndex
        Dim intChecked As Integer = CountCheckBoxes()
        If tab <> 2 AndAlso intChecked = 0 Then
            MessageBox.Show(lng("No files selected") & "!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If rbnFlatPatternFolder.Checked AndAlso Not CheckIfFolderExist(cboFlatPatternMap.Text) Then Exit Sub

        TSProgressBar1.Minimum = 0
        TSProgressBar1.Maximum = Math.Max(intChecked, 1)
        TSProgressBar1.Step = 1
        TSProgressBar1.Value = 0

        ' The drawing column: 10 in the sheet-metal grid, 8 in the others (as the workflow).
        Dim iDrawingCell As Integer = If(oTableLayout = 0, 10, 8)

        Select Case tab
            Case 0
                Select Case True
                    Case rbnExportOptionsDXF.Checked, rbnExportOptionsDWG.Checked
                        Dim ext As String = If(rbnExportOptionsDXF.Checked, ".dxf", ".dwg")
                        If oTableLayout = 0 Then
                            SheetMetalWrite("FLAT PATTERN " & ext.Substring(1).ToUpper & "?AcadVersion=", ext, Translator(STEPTranslatorId), FolderPartsFlag, "")
                        Else
                            GenerateSTEP(Translator(STEPTranslatorId), "", ".stp")
                        End If
                    Case rbnExportOptionsSTEP.Checked
                        If oTableLayout = 0 Then
                            SheetMetalWrite(Nothing, ".stp", Translator(STEPTranslatorId), FolderPartsFlag, "")
                        ElseIf oTableLayout = 2 Then
                            GenerateSTEPfromFrames(Translator(STEPTranslatorId), "")
                        Else
                            GenerateSTEP(Translator(STEPTranslatorId), "", ".stp")
                        End If
                    Case rbnExportOptionsSTEPflat.Checked
                        If oTableLayout = 0 Then SheetMetalWrite(Nothing, ".sat", Translator(STEPTranslatorId), FolderPartsFlag, "")
                    Case rbnExportOptionsIGES.Checked
                        If oTableLayout = 0 Then
                            SheetMetalWrite(Nothing, ".igs", Translator(IGESTranslatorId), FolderPartsFlag, "")
                        Else
                            GenerateSTEP(Translator(IGESTranslatorId), "", ".igs")
                        End If
                End Select
            Case 1
                Select Case True
                    Case rbnExportOptionsPDF.Checked
                        If oTableLayout = 3 Then
                            GeneratePDFfromFolder(Translator(PDFTranslatorId), "", chkMergerPDF.Checked)
                        Else
                            GeneratePDF(Translator(PDFTranslatorId), iDrawingCell, "")
                        End If
                    Case rbnExportDrawingDXF.Checked, rbnExportDrawingDWG.Checked
                        Dim ext As String = If(rbnExportDrawingDXF.Checked, ".dxf", ".dwg")
                        Dim addIn = Translator(If(rbnExportDrawingDXF.Checked, DXFTranslatorId, DWGTranslatorId))
                        If oTableLayout = 3 Then
                            GenerateDWGfromFolder(addIn, ext)
                        Else
                            GenerateDXFfromDrawing(addIn, iDrawingCell, "", ext)
                        End If
                    Case rbnPrint.Checked
                        If oTableLayout = 3 Then
                            PrintDrawingsFromFolder()
                        Else
                            PrintDrawings(iDrawingCell, "")
                        End If
                End Select
            Case 2
                Select Case True
                    Case rbnExportBOM_XML.Checked
                        XML_export(tsCB1.Text)
                    Case rbnExportBOM_CSV.Checked
                        Dim listType As Integer = If(oTableLayout = 0, 1, 2)
                        Dim fields As String = readListCSVfrmFile(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Eldevo\CSVlist" & listType & ".txt")
                        ExportPartsListCSV(fields, listType, FolderLocation(IV.ActiveEditDocument.FullFileName, ""), ".csv", Nothing, False)
                    Case rbnExportOptionsBatch.Checked
                        If strAblaufFile IsNot Nothing Then
                            AblaufZenvelin(Translator(STEPTranslatorId), Translator(PDFTranslatorId))
                        ElseIf BatchInfo IsNot Nothing Then
                            Exports()
                        End If
                End Select
        End Select

        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
        btnOpenFlatPatternFolder.Enabled = True
    End Sub

    ''' <summary>Closes the dialog; the settings changed here are saved first.</summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        mySettings.SaveMySettings("frmSheetMetalExport")
        IV.SilentOperation = bSilentOperation
        Me.Close()
    End Sub

    ''' <summary>Tooltip: the export, the ticked count and where the files go.</summary>
    Private Sub btnExportFlatPattern_MouseHover(sender As Object, e As EventArgs) Handles btnExportFlatPattern.MouseHover
        Dim checkedOption = TabControlExport.SelectedTab.Controls.OfType(Of RadioButton).FirstOrDefault(Function(r) r.Checked)
        Dim target As String = If(rbnFlatPatternFolder.Checked, cboFlatPatternMap.Text, lng("Part location"))
        tt1.SetToolTip(btnExportFlatPattern, lng("Export") & " " & If(checkedOption?.Text, "") & ": " & CountCheckBoxes() & " " & lng("Files") & vbCrLf & target)
    End Sub

    ''' <summary>Fills the folder list with the favourites.</summary>
    Private Sub cboFlatPatternMap_DropDown(sender As Object, e As EventArgs) Handles cboFlatPatternMap.DropDown
        Dim current As String = cboFlatPatternMap.Text
        cboFlatPatternMap.Items.Clear()
        For Each folder In ReadFavorites()
            cboFlatPatternMap.Items.Add(folder)
        Next
        cboFlatPatternMap.Text = current
    End Sub

    Private Sub cboFlatPatternMap_MouseHover(sender As Object, e As EventArgs) Handles cboFlatPatternMap.MouseHover
        tt1.SetToolTip(cboFlatPatternMap, cboFlatPatternMap.Text)
    End Sub

    Private Function ReadFavorites() As List(Of String)
        If Not IO.File.Exists(FavoritesFile) Then Return New List(Of String)
        Return IO.File.ReadAllLines(FavoritesFile).Where(Function(l) l.Trim <> "").ToList()
    End Function

    Private Sub WriteFavorites(folders As List(Of String))
        Directory.CreateDirectory(Path.GetDirectoryName(FavoritesFile))
        IO.File.WriteAllLines(FavoritesFile, folders)
    End Sub

    ''' <summary>Save (a new folder), Remove (a listed one) and Open (when the list exists).</summary>
    Private Sub cmsCustomLocations_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsCustomLocations.Opening
        Dim favorites = ReadFavorites()
        Dim folder As String = cboFlatPatternMap.Text.Trim
        cmsiAddToFile.Enabled = folder <> "" AndAlso Not favorites.Contains(folder)
        cmsiDeleteFromFile.Enabled = favorites.Contains(folder)
        cmsiOpenFile.Enabled = IO.File.Exists(FavoritesFile)
    End Sub

    Private Sub cmsiAddToFile_Click(sender As Object, e As EventArgs) Handles cmsiAddToFile.Click
        Dim favorites = ReadFavorites()
        Dim folder As String = cboFlatPatternMap.Text.Trim
        If folder = "" OrElse favorites.Contains(folder) Then Exit Sub
        favorites.Add(folder)
        WriteFavorites(favorites)
        cboFlatPatternMap.Items.Add(folder)
    End Sub

    Private Sub cmsiDeleteFromFile_Click(sender As Object, e As EventArgs) Handles cmsiDeleteFromFile.Click
        Dim favorites = ReadFavorites()
        Dim folder As String = cboFlatPatternMap.Text.Trim
        If favorites.Remove(folder) Then WriteFavorites(favorites)
        cboFlatPatternMap.Items.Remove(folder)
    End Sub

    Private Sub cmsiOpenFile_Click(sender As Object, e As EventArgs) Handles cmsiOpenFile.Click
        Shell("notepad.exe """ & FavoritesFile & """", AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>The logo shows the licence window, as Help ▸ License.</summary>
    Private Sub tsImage1_Click(sender As Object, e As EventArgs) Handles tsImage1.Click
        tsmiAbout_Click(sender, e)
    End Sub

    ''' <summary>Opens the settings on the Work Centers page; afterwards the work centres and the
    ''' grid are built anew.</summary>
    Private Sub tsmiSetFilter_Click(sender As Object, e As EventArgs) Handles tsmiSetFilter.Click
        Dim settingsForm As New frmSheetMetalSettings With {
            .IV = IV,
            .AssemblyFolder = AssemblyFolder,
            .SheetMetalLic = strSheetMetalLic,
            .CommonFilesPath = CommonFilesPath,
            .TabPageSelect = 8,
            .ShowInTaskbar = False,
            .TopMost = False
        }
        settingsForm.startPTsettings()
        settingsForm.ShowDialog()
        settingsForm.Dispose()
        mySettings.ReadMySettings()
        RemoveHandler tsCB0.SelectedIndexChanged, AddressOf SetButtons
        LoadWorkCenters()
        AddHandler tsCB0.SelectedIndexChanged, AddressOf SetButtons
        SelectFilter(CInt(tsCB0.ComboBox.SelectedValue), NoDocsOpen)
    End Sub

    ''' <summary>
    ''' One naming item's text for a file name: prefix (ID), value, suffix; an empty value gives
    ''' "" (as FileName2 drops the whole entry). Values: the grid's File Name, Job Number, Item,
    ''' Qty, Material, Thickness (without unit), Dimensions, else the document's iProperty.
    ''' </summary>
    Public Function GetFilenameValue(mDoc As Document, item As FileNamingItem, _row As Integer) As String
        Dim value As String = Nothing
        Dim sheetMetal As Boolean = (oTableLayout = 0)
        Select Case item.Value
            Case "File Name"
                value = Path.GetFileNameWithoutExtension(mDoc.FullFileName)
            Case "Job Number"
                value = tsmJobNumber.Text
            Case "Item"
                value = CStr(DataGridView1.Rows(_row).Cells(If(sheetMetal, 3, 4)).Value)
            Case "Qty"
                value = CStr(DataGridView1.Rows(_row).Cells(If(sheetMetal, 4, 5)).Value)
            Case "Material"
                value = CStr(DataGridView1.Rows(_row).Cells(6).Value)
            Case "Thickness"
                If sheetMetal Then
                    value = CStr(DataGridView1.Rows(_row).Cells(5).Value)
                    If value IsNot Nothing AndAlso value.Contains(" ") Then value = value.Substring(0, value.LastIndexOf(" "))
                End If
            Case "Dimensions"
                If sheetMetal AndAlso CStr(DataGridView1.Rows(_row).Cells(7).Value) <> "N/A" Then value = CStr(DataGridView1.Rows(_row).Cells(7).Value)
            Case Else
                Try
                    iProps.iProp = item.Value
                    value = CStr(mDoc.PropertySets.Item(iProps.iProp2).Item(item.Value).Value)
                Catch ex As Exception
                    value = item.Value & " not found!"
                End Try
        End Select
        If String.IsNullOrEmpty(value) Then Return ""
        Return item.ID & value & item.Suffix
    End Function

    ''' <summary>The 999 comments a written DXF carries (REVISIONID, CONFIGURATION).</summary>
    Private Class HelperDXF
        Public Property RevisionID As String
        Public Property ExportConfig As String
        Private _lines As ArrayList

        Public Sub Load(file As String)
            _lines = EldevoLib.DXFlib.ReadDXF(file)
        End Sub

        ''' <summary>Reads the comments at the file's start (group code 999).</summary>
        Public Sub GetRevisionID()
            For i As Integer = 0 To _lines.Count - 2 Step 2
                If CStr(_lines(i)).Trim <> "999" Then Exit For
                Dim comment As String = CStr(_lines(i + 1))
                If comment.StartsWith("REVISIONID=") Then RevisionID = comment.Substring("REVISIONID=".Length)
                If comment.StartsWith("CONFIGURATION=") Then ExportConfig = comment.Substring("CONFIGURATION=".Length)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The parts list of the ticked rows as CSV: a header of the fields (";"-list, as the
    ''' CSVlist files give them), then a line a row, ";"-separated, written to
    ''' &lt;target&gt;&lt;active document name&gt;&lt;extension&gt; (target is a folder ending in "\" or a
    ''' folder and a name prefix; a relative one lies under the export folder). cellExtension
    ''' replaces the part's extension in File Name fields; isOrd quotes text values.
    ''' </summary>
    Public Sub ExportPartsListCSV(fields As Object, listType As Integer, target As String, extension As String, cellExtension As Object, isOrd As Boolean)
        If String.IsNullOrEmpty(fields) Then
            MessageBox.Show(lng("No fields for the parts list") & "!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim words As String() = CStr(fields).Split(";"c)
        If Not Path.IsPathRooted(target) Then target = cboFlatPatternMap.Text & "\" & target
        Dim file As String = target & Path.GetFileNameWithoutExtension(IV.ActiveEditDocument.FullFileName) & extension
        Dim iType As Integer = If(listType = 1, 0, 1)

        Dim lines As New List(Of String) From {String.Join(";", words)}
        For i As Integer = 0 To DataGridView1.RowCount - 1
            If Not CBool(DataGridView1.Rows(i).Cells(1).Value) Then Continue For
            Dim tag = DataGridView1.Rows(i).Cells(0).Tag
            Dim fileName As String = If(TypeOf tag Is System.Collections.IList, CStr(tag(0)), CStr(tag))
            Dim rowDoc As Document = findDocByName(fileName)
            If rowDoc Is Nothing Then rowDoc = IV.Documents.Open(fileName, False)
            Dim row As Integer = i
            lines.Add(String.Join(";", words.Select(Function(w) ExportFillPartsListCSV(rowDoc, w, row, iType, cellExtension, isOrd))))
        Next
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllLines(file, lines)
    End Sub

    ''' <summary>Adds a child element with the text to the node.</summary>
    Private Shared Sub AddXmlValue(xmlDoc As XmlDocument, node As XmlNode, name As String, value As Object)
        Dim el As XmlElement = xmlDoc.CreateElement(name)
        el.InnerText = If(value Is Nothing, "", CStr(value))
        node.AppendChild(el)
    End Sub

    ''' <summary>
    ''' Fills a Part node from the document: part number, description, revision, material, the
    ''' file, the project, and (rowIndex of a grid row; 9999 is the main document) the row's
    ''' quantity and, for sheet metal, thickness and flat size.
    ''' </summary>
    Public Sub VullenXMLparts(doc As Object, xmlDoc As XmlDocument, rowIndex As Integer, node As XmlNode, compDef As Object, project As String)
        Dim d As Document = doc
        AddXmlValue(xmlDoc, node, "PartNumber", PropText(d, DesignSet, "Part Number"))
        AddXmlValue(xmlDoc, node, "Description", PropText(d, DesignSet, "Description"))
        AddXmlValue(xmlDoc, node, "Revision", PropText(d, SummarySet, "Revision Number"))
        AddXmlValue(xmlDoc, node, "Material", PropText(d, DesignSet, "Material"))
        AddXmlValue(xmlDoc, node, "FileName", Path.GetFileName(d.FullFileName))
        AddXmlValue(xmlDoc, node, "Project", project)
        If rowIndex = 9999 Then
            AddXmlValue(xmlDoc, node, "Quantity", 1)
        Else
            With DataGridView1.Rows(rowIndex)
                AddXmlValue(xmlDoc, node, "Quantity", .Cells(If(oTableLayout = 0, 4, 5)).Value)
                If oTableLayout = 0 Then
                    AddXmlValue(xmlDoc, node, "Thickness", .Cells(5).Value)
                    AddXmlValue(xmlDoc, node, "Dimensions", .Cells(7).Value)
                End If
            End With
        End If
    End Sub

    ''' <summary>A virtual component (no file): its name and quantity 1.</summary>
    Public Sub VP_VullenXMLpartsTEST(occurrence As Object, xmlDoc As XmlDocument, node As XmlNode, compDef As Object, project As String)
        AddXmlValue(xmlDoc, node, "PartNumber", CStr(occurrence.Name).Split(":"c)(0))
        AddXmlValue(xmlDoc, node, "Project", project)
        AddXmlValue(xmlDoc, node, "Quantity", 1)
    End Sub

    ''' <summary>The assembly structure: the active assembly (level 0) and each sub-assembly
    ''' (its depth), each with its direct components and their counts.</summary>
    Public Sub GenerateXMLnode2(xmlDoc As XmlDocument, node As XmlNode)
        AddAssemblyNode(xmlDoc, node, IV.ActiveEditDocument, 0)
    End Sub

    Private Sub AddAssemblyNode(xmlDoc As XmlDocument, node As XmlNode, asmDoc As Document, level As Integer)
        If asmDoc.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then Exit Sub
        Dim asmNode As XmlNode = MaakStartUpConfiguratieAssy(xmlDoc, PropText(asmDoc, DesignSet, "Part Number"), CStr(level))
        node.AppendChild(asmNode)
        Dim counts As New Dictionary(Of Document, Integer)
        For Each occ As ComponentOccurrence In CType(asmDoc, AssemblyDocument).ComponentDefinition.Occurrences
            If occ.Suppressed OrElse occ.BOMStructure = BOMStructureEnum.kReferenceBOMStructure Then Continue For
            Dim child As Document = occ.ReferencedDocumentDescriptor.ReferencedDocument
            counts(child) = If(counts.ContainsKey(child), counts(child), 0) + 1
        Next
        For Each kv In counts
            Dim item As XmlElement = xmlDoc.CreateElement("Item")
            item.SetAttribute("PartNumber", PropText(kv.Key, DesignSet, "Part Number"))
            item.SetAttribute("Quantity", CStr(kv.Value))
            asmNode.AppendChild(item)
        Next
        For Each kv In counts
            AddAssemblyNode(xmlDoc, node, kv.Key, level + 1)
        Next
    End Sub

    ''' <summary>The parts-only BOM of the ticked rows: part number and quantity in the assembly.</summary>
    Public Sub GenerateXMLnode3(xmlDoc As XmlDocument, node As XmlNode)
        For Each part In ActiveParts()
            Dim row = DataGridView1.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) CStr(r.Cells(0).Value) = Path.GetFileNameWithoutExtension(part.FullFileName))
            If row Is Nothing OrElse Not CBool(row.Cells(1).Value) Then Continue For
            Dim item As XmlElement = xmlDoc.CreateElement("Item")
            item.SetAttribute("PartNumber", PropText(part, DesignSet, "Part Number"))
            item.SetAttribute("Quantity", CStr(UsedQuantity(part)))
            node.AppendChild(item)
        Next
    End Sub
End Class
