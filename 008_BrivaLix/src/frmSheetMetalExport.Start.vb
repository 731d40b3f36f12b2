Imports System.IO
Imports System.Xml
Imports Inventor

' The start of the export dialog: what clsDefaultClass.StartPublishTool sets, startPT, the
' filter choice and the grid fill from the active document.
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>Folder of the add-in and its tools (Languages, Lib, Sample Files).</summary>
    Friend Property AssemblyFolder As String
    ''' <summary>True when no document was open as the tool started.</summary>
    Friend Property NoDocsOpen As Boolean
    ''' <summary>Licence string of the add-in, "&lt;Publish Tool&gt;;&lt;Publish Tool Batch&gt;", e.g. "True;False".</summary>
    Friend Property strSheetMetalLic As String

    ' Built-in work centres: name and id (the ids FilterIndex and InvisibleFilters store).
    Private Shared ReadOnly BuiltInFilters As (Name As String, Id As Integer)() = {
        ("Sheet Metal Parts", 1), ("Folded Sheet Metal Parts", 2), ("Flat Sheet Metal Parts", 3),
        ("Threaded Sheet Metal Parts", 203), ("Library Parts", 4), ("All Parts", 200),
        ("All Parts (no Sheet Metal)", 201), ("Drawings", 202), ("Frame Generator Parts", 204),
        ("Content Center Parts", 205), ("Active Drawings", 206)}

    Private Const SheetMetalSubType As String = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}"

    ''' <summary>
    ''' Prepares the dialog after the caller has set IV, AssemblyFolder, NoDocsOpen,
    ''' strSheetMetalLic and CommonFilesPath: settings, icons, language, project data, layer
    ''' configuration, licence, work centres, and the grid of the chosen work centre.
    ''' </summary>
    Public Sub startPT()
        mySettings.ReadMySettings()

        myIcons.CommonFilesPath = CommonFilesPath
        myIcons.dpi = CInt(CreateGraphics().DpiX)
        myIcons.LoadFolder()
        Icon = myIcons.GetIconAsIcon("LogoPT")
        tsImage1.Image = myIcons.GetIcon("LogoPT")
        tsmiSetFilter.Image = myIcons.GetIcon("Settings16")
        btnSettings.Image = myIcons.GetIcon("Settings16")
        btnFlatPatternMap.Image = myIcons.GetIcon("SearchFolder16")
        btnHelp.Image = myIcons.GetIcon("Question16")
        btnReadVault.Image = myIcons.GetIcon("NoVault")

        Try
            lng = New LanguagesLib.Languages(AssemblyFolder, "Languages")
            lng.FromLanguageName(iProps.GetTaalBestand())
        Catch ex As Exception
        End Try
        SetTextLanguages()

        oDesignProjectMgr = IV.DesignProjectManager
        _isVaultProject = (oDesignProjectMgr.ActiveDesignProject.ProjectType = MultiUserModeEnum.kVaultMode)
        Try
            WelkeHandler = IV.ApplicationAddIns.ItemById("{3AD251E3-02DD-4B8C-8882-86C97C80E00C}").Activated
        Catch ex As Exception
        End Try
        btnReadVault.Enabled = _isVaultProject

        oLayerXMLfile = Path.Combine(oDesignProjectMgr.ActiveDesignProject.DesignDataPath, "Eldevo\DXFlayers.xml")
        LoadLayerConfigurations()

        ' The licence decides as in the settings dialog; without it the dialog stays "Lite".
        bSheetMetalLic = CBool(strSheetMetalLic.Split(";"c)(0))
        If bSheetMetalLic Then strAppName = My.Resources.AppName
        Me.Text = strAppName

        bSilentOperation = IV.SilentOperation
        oLang = IV.LanguageCode

        If Not NoDocsOpen Then
            oDoc = IV.ActiveEditDocument
            bIsPart = (oDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject)
            helper.MainAssemblyDoc = oDoc
            SetJobNumberField(tsCB1.Text)
            oMasterDrawing = FindDrawingFile(oDoc.FullFileName)
            chkInclMasterDrawing.Tag = oMasterDrawing
        End If

        LoadWorkCenters()
        SelectFilter(CInt(tsCB0.ComboBox.SelectedValue), NoDocsOpen)
    End Sub

    ''' <summary>DXFlayers.xml of the project: the configurations into tsCB1 ("Default" or the
    ''' first chosen), and the chosen one as config.</summary>
    Private Sub LoadLayerConfigurations()
        helper = New Helper With {.IV = IV, .LayersXML = oLayerXMLfile}
        helper.LoadConfig(True)
        tsCB1.Items.Clear()
        For Each configName In helper.AvailableConfigs
            tsCB1.Items.Add(configName)
        Next
        If tsCB1.Items.Contains("Default") Then
            tsCB1.SelectedItem = "Default"
        ElseIf tsCB1.Items.Count > 0 Then
            tsCB1.SelectedIndex = 0
        End If
        tsCB1.Enabled = tsCB1.Items.Count > 1
        helper.ExportConfig = tsCB1.Text
        config = helper.LoadConfig(False)
    End Sub

    ''' <summary>The work centres into tsCB0: the built-in ones and those of Workcenters.xml (ids
    ''' from 5 on, in file order), less Config.InvisibleFilters; Config.FilterIndex is chosen.</summary>
    Private Sub LoadWorkCenters()
        dictionary = New Dictionary(Of String, Integer)
        For Each f In BuiltInFilters
            dictionary(lng(f.Name)) = f.Id
        Next
        If IO.File.Exists(helper.WorkCentersXML) Then
            Dim xml As New XmlDocument
            xml.Load(helper.WorkCentersXML)
            Dim id As Integer = 5
            For Each node As XmlNode In xml.SelectNodes("Workcenters/Workcenter")
                dictionary(node.Attributes(0).Value) = id
                id += 1
            Next
        End If
        Dim hidden = Split(mySettings.InvisibleFilters, ",")
        Dim shown = dictionary.Where(Function(kv) Not hidden.Contains(kv.Value.ToString)).ToList()

        tsCB0.ComboBox.DataSource = New BindingSource(shown, Nothing)
        tsCB0.ComboBox.DisplayMember = "Key"
        tsCB0.ComboBox.ValueMember = "Value"
        If shown.Any(Function(kv) kv.Value = mySettings.FilterIndex) Then
            tsCB0.ComboBox.SelectedValue = mySettings.FilterIndex
        ElseIf shown.Count > 0 Then
            tsCB0.ComboBox.SelectedIndex = 0
        End If
    End Sub

    Private Sub frmSheetMetalExport_Load(sender As Object, e As EventArgs) Handles Me.Load
        TabControlExport_SelectedIndexChanged(TabControlExport, EventArgs.Empty)
        tsmiOverwriteFiles.Checked = mySettings.OverwriteDXF
        tsmiModal.Checked = mySettings.ShowModal
        tsmiFindInWindow.Checked = mySettings.FindInWindow
    End Sub

    ''' <summary>After the first fill the controls' runtime handlers are joined, so filling them
    ''' in startPT fires none.</summary>
    Private Sub frmSheetMetalExport_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        AddHandler tsCB0.SelectedIndexChanged, AddressOf SetButtons
        AddHandler tsCB1.SelectedIndexChanged, AddressOf SetButtons1
        AddHandler tsmUpdateQty.TextChanged, AddressOf SetUpdateButton
        AddHandler btnReadVault.CheckedChanged, AddressOf SetButtons2
        AddHandler DataGridView1.CellValueChanged, AddressOf HandlersAction
        AddHandler btnFlatPatternMap.Click, AddressOf btnFlatPatternMap_Click_1
    End Sub

    ''' <summary>A ticked or edited cell: the status shows the ticked count at once.</summary>
    Private Sub HandlersAction(sender As Object, e As DataGridViewCellEventArgs)
        TSFileStatusExport.Text = CountCheckBoxes() & "/" & DataGridView1.RowCount - intCountRowsBom & " " & lng("Files")
    End Sub

    ''' <summary>
    ''' The model's drawing: a drawing of the same name (.idw, else .dwg) in the model's folder,
    ''' or Nothing.
    ''' </summary>
    Public Function FindDrawingFile(model As String) As String
        If String.IsNullOrEmpty(model) Then Return Nothing
        For Each ext In {".idw", ".dwg"}
            Dim dwg = Path.ChangeExtension(model, ext)
            If IO.File.Exists(dwg) Then Return dwg
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the grid for the work centre filterId: sheet-metal parts (layout 0), parts (1),
    ''' frame-generator members (2) or drawings (3) of the active document. With no document open
    ''' the grid gets the work centre's columns and no rows.
    ''' </summary>
    Public Sub SelectFilter(ByVal filterId As Integer, ByVal noDocs As Boolean)
        RemoveHandler DataGridView1.SelectionChanged, AddressOf DataGridView1_SelectionChanged
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        AllPartsList.Clear()
        FindDrawingList.Clear()
        MultiBodylist.Clear()
        intCountRowsBom = 0

        Select Case FilterKind(filterId)
            Case "Drawings"
                oTableLayout = 3
                _buildDgvDrawings()
                If Not noDocs Then FillDrawings(filterId = 206)
            Case "Structures"
                If noDocs Then
                    oTableLayout = 2
                    _buildDgvFrameGenerator()
                Else
                    FGPartsRead(True, False)
                End If
            Case "All"
                oTableLayout = 1
                _buildDgvAllParts()
                If Not noDocs Then FillParts(filterId)
            Case Else
                oTableLayout = 0
                _buildDgvSheetMetal()
                If Not noDocs Then FillSheetMetal(filterId)
        End Select

        TSFileStatusExport.Text = CountCheckBoxes() & "/" & DataGridView1.RowCount & " " & lng("Files")
        AddHandler DataGridView1.SelectionChanged, AddressOf DataGridView1_SelectionChanged
        DataGridView1_SelectionChanged(DataGridView1, EventArgs.Empty)
    End Sub

    ''' <summary>"Sheet Metal", "All", "Drawings" or "Structures" (built-in ids; a custom work
    ''' centre by its Type attribute, "Sheet Metal" or "All").</summary>
    Private Function FilterKind(filterId As Integer) As String
        Select Case filterId
            Case 1, 2, 3, 203 : Return "Sheet Metal"
            Case 202, 206 : Return "Drawings"
            Case 204 : Return "Structures"
            Case 4, 200, 201, 205 : Return "All"
        End Select
        If CustomWorkCenter(filterId)?.Attributes("Type")?.Value = "Sheet Metal" Then Return "Sheet Metal"
        Return "All"
    End Function

    ''' <summary>The Workcenter element of a custom work centre (by its name in tsCB0), Nothing for
    ''' the built-in ones.</summary>
    Private Function CustomWorkCenter(filterId As Integer) As XmlNode
        If BuiltInFilters.Any(Function(f) f.Id = filterId) Then Return Nothing
        Dim name = dictionary.FirstOrDefault(Function(kv) kv.Value = filterId).Key
        If name Is Nothing OrElse Not IO.File.Exists(helper.WorkCentersXML) Then Return Nothing
        Dim xml As New XmlDocument
        xml.Load(helper.WorkCentersXML)
        For Each node As XmlNode In xml.SelectNodes("Workcenters/Workcenter")
            If node.Attributes(0).Value = name Then Return node
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' True when the part meets the custom work centre's Item conditions (Condition 0 is,
    ''' 1 contains, 2 ends with, 3 starts with, 4 is empty, 5 is not: the frmFilters list), all
    ''' of them (Operator AND) or one (OR); True without a custom work centre.
    ''' </summary>
    Private Function MeetsWorkCenter(part As Document, centre As XmlNode) As Boolean
        If centre Is Nothing Then Return True
        Dim items = centre.SelectNodes("Item")
        If items.Count = 0 Then Return True
        Dim anyOf = centre.Attributes("Operator")?.Value = "OR"
        For Each item As XmlNode In items
            Dim value = WorkCenterValue(part, item.Attributes("Property").Value)
            Dim wanted = item.Attributes("Value").Value
            Dim hit As Boolean
            Select Case CInt(item.Attributes("Condition").Value)
                Case 0 : hit = (value = wanted)
                Case 1 : hit = value.Contains(wanted)
                Case 2 : hit = value.EndsWith(wanted)
                Case 3 : hit = value.StartsWith(wanted)
                Case 4 : hit = (value = "")
                Case 5 : hit = (value <> wanted)
            End Select
            If hit = anyOf Then Return anyOf
        Next
        Return Not anyOf
    End Function

    ''' <summary>A filter property of the part: "File Name", "Folder Path", or an iProperty of
    ''' that name (the custom ones included); "" when the part has none.</summary>
    Private Shared Function WorkCenterValue(part As Document, name As String) As String
        Select Case name
            Case "File Name" : Return Path.GetFileName(part.FullFileName)
            Case "Folder Path" : Return Path.GetDirectoryName(part.FullFileName)
        End Select
        For Each setId In {SummarySet, CompanySet, DesignSet, DocSummarySet}
            For Each p As [Property] In part.PropertySets.Item(setId)
                If p.Name = name Then Return CStr(p.Value)
            Next
        Next
        Return ""
    End Function

    ''' <summary>The part documents of the active document: the part itself, or every part an
    ''' assembly references (each once).</summary>
    Private Function ActiveParts() As List(Of Document)
        Dim parts As New List(Of Document)
        Dim active As Document = IV.ActiveEditDocument
        If active.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            parts.Add(active)
        ElseIf active.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
            For Each d As Document In CType(active, AssemblyDocument).AllReferencedDocuments
                If d.DocumentType = DocumentTypeEnum.kPartDocumentObject Then parts.Add(d)
            Next
        End If
        Return parts
    End Function

    ''' <summary>How many times the part is used in the active assembly: its occurrences less the
    ''' suppressed ones and those that are (or sit in) reference components, as the frame
    ''' grid counts; 1 for the active part itself.</summary>
    Private Function UsedQuantity(part As Document) As Integer
        Dim active As Document = IV.ActiveEditDocument
        If active.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then Return 1
        Dim occs As ComponentOccurrencesEnumerator = CType(active, AssemblyDocument).ComponentDefinition.Occurrences.AllReferencedOccurrences(part)
        Dim hidden As Integer = 0
        For c As Integer = 1 To occs.Count
            If occs.Item(c).BOMStructure = BOMStructureEnum.kReferenceBOMStructure OrElse occs.Item(c).Suppressed Then
                hidden += 1
            Else
                ' A top-level occurrence has no parent and counts as used (as in FGPartsRead).
                Try
                    hidden = FindParents(occs, c, hidden, BOMStructureEnum.kReferenceBOMStructure)
                Catch ex As Exception
                End Try
            End If
        Next
        Return occs.Count - hidden
    End Function

    ''' <summary>Column 0's Tag: the part's file, then each assembly that holds it directly (the
    ''' active assembly for a top-level occurrence), each once; the Where Used menu lists these.</summary>
    Private Function WhereUsed(part As Document) As List(Of String)
        Dim list As New List(Of String) From {part.FullFileName}
        Dim active As Document = IV.ActiveEditDocument
        If active.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then Return list
        Dim occs As ComponentOccurrencesEnumerator = CType(active, AssemblyDocument).ComponentDefinition.Occurrences.AllReferencedOccurrences(part)
        For c As Integer = 1 To occs.Count
            Dim parent As ComponentOccurrence = occs.Item(c).ParentOccurrence
            Dim assy As String = If(parent Is Nothing, active.FullDocumentName, parent.ReferencedDocumentDescriptor.FullDocumentName)
            If Not list.Contains(assy) Then list.Add(assy)
        Next
        Return list
    End Function

    Private Shared Function PropText(doc As Document, setId As String, name As String) As String
        Try
            Return CStr(doc.PropertySets.Item(setId).Item(name).Value)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Const SummarySet As String = "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}"
    Private Const DocSummarySet As String = "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}"
    Private Const DesignSet As String = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
    Private Const CompanySet As String = "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}"

    ''' <summary>Layout 0: one row per sheet-metal part (filter 2 only parts with bends, 3 only
    ''' parts without, 203 only parts with threaded holes, a custom work centre only parts that
    ''' meet its conditions), then the flat-pattern and drawing state of each row (loadDrawingData,
    ''' which also greys out library parts).</summary>
    Private Sub FillSheetMetal(filterId As Integer)
        Dim item As Integer = 1
        Dim centre = CustomWorkCenter(filterId)
        For Each part In ActiveParts()
            If part.DocumentSubType.DocumentSubTypeID <> SheetMetalSubType Then Continue For
            Dim compDef As SheetMetalComponentDefinition = CType(part, PartDocument).ComponentDefinition
            Select Case filterId
                Case 2 : If compDef.Bends.Count = 0 Then Continue For
                Case 3 : If compDef.Bends.Count > 0 Then Continue For
                ' A part without a solid body has no threaded holes.
                Case 203 : If compDef.SurfaceBodies.Count = 0 OrElse Not hasThreadedHoles(compDef) Then Continue For
            End Select
            If Not MeetsWorkCenter(part, centre) Then Continue For
            Dim qty = UsedQuantity(part)
            Dim sizes = UpdateDimensions(part.FullFileName, part, compDef)
            Dim unfold As String = kFactor(compDef)
            AllPartsList.Add(part.FullFileName)
            Dim r = DataGridView1.Rows.Add()
            With DataGridView1.Rows(r)
                .Cells(0).Value = Path.GetFileNameWithoutExtension(part.FullFileName)
                .Cells(0).Tag = WhereUsed(part)
                .Cells(1).Value = False
                .Cells(2).Value = PropText(part, SummarySet, "Revision Number")
                .Cells(3).Value = item
                .Cells(4).Value = qty
                .Cells(5).Value = sizes(1)
                .Cells(6).Value = PropText(part, DesignSet, "Material")
                .Cells(7).Value = sizes(0)
                .Cells(8).Value = unfold
                .Cells(14).Value = PropText(part, DesignSet, "Part Number")
                .Cells(14).Tag = part.FullDocumentName
                .Cells(15).Value = PropText(part, DesignSet, "Description")
                .Cells(16).Value = PropText(part, SummarySet, "Title")
                .Cells(19).Value = PropText(part, SummarySet, "Subject")
                .Cells(24).Value = PropText(part, DesignSet, "Stock Number")
            End With
            item += 1
        Next
        If DataGridView1.RowCount > 0 Then loadDrawingData()
    End Sub

    ''' <summary>Layout 1: one row per part (200 all, 201 no sheet metal, 4 and 205 library
    ''' parts: content-center parts are library files; a custom work centre the parts that meet
    ''' its conditions).</summary>
    Private Sub FillParts(filterId As Integer)
        Dim item As Integer = 1
        Dim centre = CustomWorkCenter(filterId)
        For Each part In ActiveParts()
            Dim isLibrary = isLibraryFile(part.FullFileName)
            Select Case filterId
                Case 201 : If part.DocumentSubType.DocumentSubTypeID = SheetMetalSubType Then Continue For
                Case 4, 205 : If Not isLibrary Then Continue For
            End Select
            If Not MeetsWorkCenter(part, centre) Then Continue For
            Dim dwg = FindDrawingFile(part.FullFileName)
            AllPartsList.Add(part.FullFileName)
            Dim r = DataGridView1.Rows.Add()
            With DataGridView1.Rows(r)
                .Cells(0).Value = Path.GetFileNameWithoutExtension(part.FullFileName)
                .Cells(0).Tag = WhereUsed(part)
                .Cells(1).Value = Not isLibrary
                .Cells(2).Value = PropText(part, DesignSet, "Description")
                .Cells(3).Value = PropText(part, SummarySet, "Revision Number")
                .Cells(4).Value = item
                .Cells(5).Value = UsedQuantity(part)
                .Cells(6).Value = PropText(part, DesignSet, "Material")
                .Cells(7).Value = PropText(part, DesignSet, "Vendor")
                .Cells(8).Value = myIcons.GetIcon(If(dwg Is Nothing, "Nothing", "InventorIDW"))
                .Cells(8).Tag = If(dwg, "Nothing")
                .Cells(9).Value = PropText(part, DesignSet, "Part Number")
                .Cells(9).Tag = part.FullFileName
                .Cells(10).Value = PropText(part, SummarySet, "Title")
                .Cells(13).Value = PropText(part, SummarySet, "Subject")
                .Cells(17).Value = PropText(part, DesignSet, "Stock Number")
                If isLibrary Then .DefaultCellStyle.ForeColor = System.Drawing.Color.Gray
            End With
            item += 1
        Next
    End Sub

    ''' <summary>Layout 3: the drawings of the active document and of the parts it uses (202), or
    ''' the open drawings (206).</summary>
    Private Sub FillDrawings(openOnly As Boolean)
        Dim files As New List(Of String)
        If openOnly Then
            For Each d As Document In IV.Documents
                If d.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then files.Add(d.FullFileName)
            Next
        Else
            Dim models As New List(Of String) From {IV.ActiveEditDocument.FullFileName}
            models.AddRange(ActiveParts().Select(Function(p) p.FullFileName))
            For Each m In models
                Dim dwg = FindDrawingFile(m)
                If dwg IsNot Nothing AndAlso Not files.Contains(dwg) Then files.Add(dwg)
            Next
        End If
        For Each f In files
            Dim r = DataGridView1.Rows.Add()
            With DataGridView1.Rows(r)
                .Cells(0).Value = Path.GetFileName(f)
                .Cells(0).Tag = f
                .Cells(1).Value = True
                .Cells(4).Value = Path.GetDirectoryName(f)
                If Path.GetExtension(f).ToLower = ".idw" Then
                    Dim d As DrawingDocument = Nothing
                    For Each o As Document In IV.Documents
                        If o.FullFileName = f Then d = o
                    Next
                    If d Is Nothing Then d = IV.Documents.Open(f, False)
                    .Cells(2).Value = PropText(d, SummarySet, "Revision Number")
                    .Cells(3).Value = PropText(d, DesignSet, "Description")
                    .Cells(5).Value = d.Sheets.Item(1).Size.ToString
                End If
            End With
        Next
    End Sub
End Class
