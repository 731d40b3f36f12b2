Imports System.IO
Imports System.Reflection
Imports Inventor.StandIn

''' <summary>The Publish Tool's Tools menu, grid menus and the dialogs they open, on copies of the
''' samples in a temporary folder.</summary>
Public Class ToolsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder: the GUID in "N" format is 32 hex digits with no
    ''' dashes, so no test reads another test's copies. Dispose deletes the folder with everything
    ''' in it.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "EldeVoTools" & Guid.NewGuid().ToString("N"))
    Private ReadOnly app As InventorApplication
    ''' <summary>
    ''' Holds the export dialog under test. OpenFromRibbon, OpenWithLicense or the test sets it,
    ''' Member reads it, and Dispose closes it.
    ''' </summary>
    Private form As Form

    ''' <summary>
    ''' xUnit builds a new instance for each test. Every test therefore starts with fresh copies of
    ''' the samples and no settings file, so the program runs on its own defaults.
    ''' </summary>
    Public Sub New()
        File.Delete(SettingsFile)
        Directory.CreateDirectory(folder)
        ' Only these five samples are copied, and the grid's rows and the drawings come from them.
        ' Overwrite is on, so a leftover file with the same name never stops the copy.
        For Each f In {"Frame.iam", "Plate.ipt", "Bracket.ipt", "Shaft.ipt", "Bracket.idw"}
            File.Copy(Sample(f), Path.Combine(folder, f), True)
        Next
        app = New InventorApplication() With {.MainWindow = New Form()}
        ' Frame.iam becomes the open document, so the Publish Tool lists its parts (Bracket,
        ' Plate, Shaft) in the grid.
        app.Documents.Open(Path.Combine(folder, "Frame.iam"), True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The dialog is closed before the folder is deleted, because the folder holds the files it
        ' worked on.
        If form IsNot Nothing Then form.Close()
        ' The vault tests set ELDEVO_VAULT for the whole process. Clearing it here keeps the next
        ' test from reading a vault folder that no longer exists.
        Environment.SetEnvironmentVariable("ELDEVO_VAULT", Nothing)
        File.Delete(SettingsFile)
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>Clicks the ribbon's Publish Tool button and returns the export dialog.</summary>
    Private Function OpenFromRibbon() As Form
        ' StartAddIn closes each licence dialog raised during Activate. The ribbon command then
        ' opens the export dialog, and Single requires exactly one such dialog, which holds
        ' because Dispose closes the previous test's dialog. DoEvents runs the messages queued by
        ' showing the form before the test reads it.
        StartAddIn(app)
        app.CommandManagerImpl.Definitions.Find("EldeVo:PublishTool").Execute()
        form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.GetType().Name = "frmSheetMetalExport")
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Reads a member of the dialog by name through reflection, trying properties first. VB exposes
    ''' WithEvents controls as properties, while plain fields such as settings objects are found by
    ''' the fallback. A name that is neither makes GetField return Nothing, and the call fails
    ''' there.
    ''' </summary>
    Private Function Member(name As String) As Object
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim p = form.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(form)
        Return form.GetType().GetField(name, flags).GetValue(form)
    End Function

    Private ReadOnly Property Grid As DataGridView
        Get
            Return CType(Member("DataGridView1"), DataGridView)
        End Get
    End Property

    ''' <summary>
    ''' Column 1 is the tick box. Setting Value directly ticks every row, Shaft included, without a
    ''' mouse click.
    ''' </summary>
    Private Sub TickAll()
        For Each r As DataGridViewRow In Grid.Rows
            r.Cells(1).Value = True
        Next
    End Sub

    ''' <summary>Runs the action; each modal dialog of the given type it opens is handed to
    ''' answer, every other modal dialog is closed.</summary>
    Private Shared Sub Answering(formType As String, answer As Action(Of Form), action As Action)
        ' Only reorders the arguments of WithDialogsClosed, so each test can write the triggering
        ' action last.
        WithDialogsClosed(action, formType, answer)
    End Sub

    ''' <summary>
    ''' Find searches the form's control tree recursively. Single throws if the button is missing or
    ''' its name appears twice, so a renamed button fails the test at this point.
    ''' </summary>
    Private Shared Function Click(button As String) As Action(Of Form)
        Return Sub(f) CType(f.Controls.Find(button, True).Single(), Button).PerformClick()
    End Function

    ''' <summary>The value of a property in a saved document file, or Nothing.</summary>
    Private Function SavedProperty(file As String, name As String) As String
        Dim doc = XDocument.Load(Path.Combine(folder, file))
        Return doc.Descendants("Property").Where(Function(p) p.@name = name).Select(Function(p) p.Value).FirstOrDefault()
    End Function

    <Fact>
    Public Sub WriteQtyToIPropertySavesEachTickedPartsQuantity()
        OpenFromRibbon()
        ' mySettings is reached late-bound, so this QtyPropertyField value is what the Qty command
        ' reads when it runs.
        Dim settings = Member("mySettings")
        settings.QtyPropertyField = "Qty"
        TickAll()
        ' Before writing, the menu command shows frmParameterStatus, and its btnUpdateParameters
        ' button confirms the write. Bracket then gets 2 and Plate gets 1, while Shaft gets no Qty
        ' although it was ticked.
        Answering("frmParameterStatus", Click("btnUpdateParameters"), Sub() CType(Member("tsmiQtyField"), ToolStripMenuItem).PerformClick())
        Assert.Equal("2", SavedProperty("Bracket.ipt", "Qty"))
        Assert.Equal("1", SavedProperty("Plate.ipt", "Qty"))
        Assert.Null(SavedProperty("Shaft.ipt", "Qty"))
    End Sub
    ''' <summary>Right-clicks the cell as the user does (the current cell first).</summary>
    Private Sub RightClick(row As Integer, column As Integer)
        ' The current cell is set first, as a real right-click would do, so handlers that read
        ' CurrentCell see the clicked row. OnMouseDown is protected, so it is invoked through
        ' reflection. Virtual dispatch reaches DataGridView's override and the form's MouseDown
        ' handlers, at the cell's centre point (the \ operator is integer division).
        Grid.CurrentCell = Grid.Rows(row).Cells(column)
        Dim rect = Grid.GetCellDisplayRectangle(column, row, False)
        Dim args As New MouseEventArgs(MouseButtons.Right, 1, rect.X + rect.Width \ 2, rect.Y + rect.Height \ 2, 0)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid, {args})
    End Sub

    Private Function RowOf(name As String) As Integer
        ' Column 0 holds the part name. Single throws when no row, or more than one, has that
        ' name.
        Return Grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = name).Index
    End Function

    <Fact>
    Public Sub GridMenuOpensThePartsDrawing()
        OpenFromRibbon()
        RightClick(RowOf("Bracket"), 0)
        ' Right-clicking the name column selects cmsSheetMetal. Bracket already has Bracket.idw,
        ' so Open is enabled and Create is not.
        Assert.Same(Member("cmsSheetMetal"), Grid.ContextMenuStrip)
        Dim openDrawing = CType(Member("tsmiOpenDrawing"), ToolStripMenuItem)
        Assert.True(openDrawing.Enabled)
        Assert.False(CType(Member("tsmiCreateDrawing"), ToolStripMenuItem).Enabled)
        openDrawing.PerformClick()
        Assert.Contains(app.Documents.Cast(Of Inventor.Document), Function(d) d.FullFileName.EndsWith("Bracket.idw"))
    End Sub

    <Fact>
    Public Sub ConfigureSortingKeepsTheChosenLevels()
        OpenFromRibbon()
        Answering("frmTableSort", Sub(f)
                                      ' Value 6 at level one with rbnSortby1a checked is stored as
                                      ' "6;False" in SortingListSM. The export dialog's btnCancel
                                      ' still writes the setting.
                                      CType(f.Controls.Find("cboSortby1", True).Single(), ComboBox).SelectedValue = 6
                                      CType(f.Controls.Find("rbnSortby1a", True).Single(), RadioButton).Checked = True
                                      Click("btnOkSort")(f)
                                  End Sub, Sub() CType(Member("tsmiDefaulSort"), ToolStripMenuItem).PerformClick())
        CType(Member("btnCancel"), Button).PerformClick()
        Assert.Equal("6;False", StoredSetting("SortingListSM"))
    End Sub

    <Fact>
    Public Sub ConfigureSortingNeverOffersLevelTwosFieldAtLevelThree()
        OpenFromRibbon()
        Dim offered As Integer() = Nothing
        Answering("frmTableSort", Sub(f)
                                      Dim box = Function(name As String) CType(f.Controls.Find(name, True).Single(), ComboBox)
                                      ' Level two is set to 7 and then changed to 5. Level three
                                      ' must drop 5 and offer 7 again, which proves its list is
                                      ' rebuilt on each change rather than only added to.
                                      box("cboSortby1").SelectedValue = 6
                                      box("cboSortby2").SelectedValue = 7
                                      box("cboSortby2").SelectedValue = 5
                                      offered = box("cboSortby3").Items.Cast(Of Object).Select(Function(i) CInt(i.Value)).ToArray()
                                      Click("btnCancelSort")(f)
                                  End Sub, Sub() CType(Member("tsmiDefaulSort"), ToolStripMenuItem).PerformClick())
        Assert.DoesNotContain(5, offered)
        Assert.Contains(7, offered)
    End Sub

    <Fact>
    Public Sub StartDialogModalIsStoredForTheNextStart()
        OpenFromRibbon()
        ' ShowModal starts off because the settings file was deleted. One click turns it on, and
        ' the value reaches the store when the dialog closes, even through Cancel.
        CType(Member("tsmiModal"), ToolStripMenuItem).PerformClick()
        CType(Member("btnCancel"), Button).PerformClick()
        Assert.Equal("True", StoredSetting("ShowModal"))
    End Sub

    Private Shared Function StoredSetting(name As String) As String
        ' The ?. operator returns Nothing when the element is absent, rather than throwing.
        Return XDocument.Load(SettingsFile).Root.Element(name)?.Value
    End Function

    ''' <summary>Starts the tool as the add-in does, with the licence string given.</summary>
    Private Function OpenWithLicense(license As String) As Form
        ' This skips the add-in and its licence check entirely. "True;False" is the licence string
        ' the add-in holds after a fresh trial, so the tool runs as licensed for the Publish Tool.
        form = StartPublishTool(app, license)
        Return form
    End Function

    ''' <summary>Opens Tools and clicks the parts-list template of that name; the message boxes
    ''' shown meanwhile are closed and their count returned.</summary>
    Private Function ExportPartsList(template As String, target As String) As Integer
        ' The combo's text is the export folder. The drop-down is opened before its submenu is
        ' searched, and the item is picked by its visible template name.
        CType(Member("cboFlatPatternMap"), ComboBox).Text = target
        CType(Member("TSDropDownButton1"), ToolStripDropDownButton).PerformClick()
        Dim item = CType(Member("tsmiPartsListExcel"), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = template)
        ' The timer ticks inside each box's own modal loop and closes every modal form it finds.
        ' The HashSet counts a box once even if it stays open across several ticks, so the result
        ' is the number of distinct boxes.
        Dim boxes As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                       boxes.Add(f)
                                       f.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            item.PerformClick()
        Finally
            timer.Dispose()
        End Try
        Return boxes.Count
    End Function

    <Fact>
    Public Sub PartsListToExcelFillsTheTemplateWithTheTickedRows()
        OpenWithLicense("True;False")
        ' CloseExcel makes the export close the workbook, which lets ClosedXML open the file
        ' below.
        Member("mySettings").CloseExcel = True
        TickAll()
        Dim target = Directory.CreateDirectory(Path.Combine(folder, "out")).FullName
        ExportPartsList("Parts List", target)

        Dim closedXml = Assembly.LoadFrom(Path.Combine(AddInFolder, "ClosedXML.dll"))
        ' The workbook is named after the template plus the assembly's number, the same FR-001
        ' that cell (2,2) holds.
        Dim book As Object = Activator.CreateInstance(closedXml.GetType("ClosedXML.Excel.XLWorkbook"), {Path.Combine(target, "Parts List FR-001.xlsx")})
        Assert.Equal({"Parts List"}, CType(book.Worksheets, IEnumerable).Cast(Of Object).Select(Function(s) CStr(s.Name)))
        Dim sheet As Object = book.Worksheet(1)
        Assert.Equal("FR-001", CStr(sheet.Cell(2, 2).GetString()))
        ' Rows 5 and 6, columns 2 to 8 (Range(2, 7) gives seven columns), are joined with "|" and
        ' sorted. The assertion therefore fixes each row's content but not the row order. Shaft is
        ' ticked yet missing, and row 7 stays empty.
        Dim rows = Enumerable.Range(5, 2).Select(Function(r) String.Join("|", Enumerable.Range(2, 7).Select(Function(c) CStr(sheet.Cell(r, c).GetString())))).OrderBy(Function(s) s)
        Assert.Equal({"BR-100|Bracket 2 mm|Steel|2 mm|120 mm|80 mm|2", "PL-200|Plate 3 mm|Stainless Steel|3 mm|200 mm|100 mm|1"}, rows)
        ' Column 1 numbers the two rows 1 and 2 whichever part comes first.
        Assert.Equal({"1", "2"}, {CStr(sheet.Cell(5, 1).GetString()), CStr(sheet.Cell(6, 1).GetString())})
        Assert.Equal("", CStr(sheet.Cell(7, 2).GetString()))
    End Sub

    <Fact>
    Public Sub AnExcelTemplateThatCannotBeReadIsReportedOnceAndWritesNothing()
        ' The trailing separator matters because the program joins this path with the Eldevo
        ' folder. Templates are listed from DesignData\Eldevo, which is where the menu item
        ' "Broken" comes from.
        Dim designData = Directory.CreateDirectory(Path.Combine(folder, "DesignData")).FullName & Path.DirectorySeparatorChar
        app.DesignDataPath = designData
        Directory.CreateDirectory(Path.Combine(designData, "Eldevo"))
        ' The file has the right extension but is not a workbook, so reading it fails.
        File.WriteAllText(Path.Combine(designData, "Eldevo", "Broken.xlsx"), "not a workbook")
        OpenWithLicense("True;False")
        Member("mySettings").CloseExcel = True
        TickAll()
        Dim target = Directory.CreateDirectory(Path.Combine(folder, "out")).FullName
        ' Only "Excel template is not correct", no "export finished" after it.
        Assert.Equal(1, ExportPartsList("Broken", target))
        Assert.Empty(Directory.GetFiles(target))
    End Sub

    <Fact>
    Public Sub SynchronizePartNumbersSetsTheFileNameAsPartNumber()
        OpenFromRibbon()
        ' Only Bracket is ticked, so the command renames Bracket's part number to its file name
        ' and leaves Plate's PL-200 as it was.
        Grid.Rows(RowOf("Plate")).Cells(1).Value = False
        Grid.Rows(RowOf("Bracket")).Cells(1).Value = True
        Answering("frmParameterStatus", Click("btnUpdateParameters"), Sub() CType(Member("tsmResetDisplayName"), ToolStripMenuItem).PerformClick())
        Assert.Equal("Bracket", SavedProperty("Bracket.ipt", "Part Number"))
        Assert.Equal("PL-200", SavedProperty("Plate.ipt", "Part Number"))
    End Sub

    <Fact>
    Public Sub GridMenuDeletesThePartsDrawing()
        OpenFromRibbon()
        Dim row = RowOf("Bracket")
        RightClick(row, 0)
        ' The confirm box is answered Yes. Its button text is compared with "&" removed, because
        ' the mnemonic marker may be part of it.
        Answering("MessageBoxForm", Sub(f) f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick(),
                  Sub() CType(Member("tsmiDeleteDrawing"), ToolStripMenuItem).PerformClick())
        Assert.False(File.Exists(Path.Combine(folder, "Bracket.idw")))
        Assert.Null(Grid.Rows(row).Cells(10).Tag)
    End Sub

    <Fact>
    Public Sub ToggleOpensAndClosesTheLargePreview()
        OpenFromRibbon()
        Dim toggle = CType(Member("btnToggle"), Button)
        toggle.PerformClick()
        Dim preview = Application.OpenForms.Cast(Of Form).Single(Function(f) f.GetType().Name = "frmThumbnailPreview")
        Assert.True(preview.Visible)
        toggle.PerformClick()
        ' The second click closes the preview form instead of hiding it, so it leaves OpenForms.
        Assert.DoesNotContain(preview, Application.OpenForms.Cast(Of Form))
    End Sub

    <Fact>
    Public Sub CreateFlatPatternExtentsAddsLengthAndWidthParameters()
        OpenFromRibbon()
        Answering("frmParameterStatus", Click("btnUpdateParameters"), Sub() CType(Member("tsmSetDim"), ToolStripMenuItem).PerformClick())
        Dim bracket As Inventor.PartDocument = app.Documents.Cast(Of Inventor.Document).Single(Function(d) d.FullFileName.EndsWith("Bracket.ipt"))
        Dim params = CType(bracket.ComponentDefinition.Parameters, IEnumerable).Cast(Of Inventor.Parameter).ToDictionary(Function(x) x.Name, Function(x) x.Expression)
        ' G_L and XB take Bracket's flat extents of 120 by 80 mm, the same lengths its parts-list
        ' row shows.
        Assert.Equal("120 mm", params("G_L"))
        Assert.Equal("80 mm", params("XB"))
        ' On a part that is not sheet metal there is nothing to write.
        form.Close()
        ' Opening Shaft.ipt makes it the active document. The add-in is already running, so
        ' running the command again opens the dialog on Shaft alone.
        Dim shaft As Inventor.PartDocument = app.Documents.Open(Path.Combine(folder, "Shaft.ipt"), True)
        app.CommandManagerImpl.Definitions.Find("EldeVo:PublishTool").Execute()
        form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.GetType().Name = "frmSheetMetalExport")
        ' Whatever message the command shows for a part that is not sheet metal is closed, and no
        ' G_L parameter may appear.
        WithDialogsClosed(Sub() CType(Member("tsmSetDim"), ToolStripMenuItem).PerformClick())
        Assert.DoesNotContain(CType(shaft.ComponentDefinition.Parameters, IEnumerable).Cast(Of Inventor.Parameter), Function(x) x.Name = "G_L")
    End Sub

    <Fact>
    Public Sub FlatPatternCheckSettingsFromTheFlatColumnMenu()
        OpenFromRibbon()
        ' Column 9 is the flat-pattern column. Right-clicking it swaps the grid's menu to
        ' cmsFlatPatternCheck.
        RightClick(RowOf("Bracket"), 9)
        Dim menu = CType(Member("cmsFlatPatternCheck"), ContextMenuStrip)
        Assert.Same(menu, Grid.ContextMenuStrip)
        Answering("frmSheetMetalCheck", Sub(f)
                                            CType(f.Controls.Find("chkCheckFlatPattern2", True).Single(), CheckBox).Checked = True
                                            Click("btnOk")(f)
                                        End Sub, Sub() CType(menu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Settings"), ToolStripMenuItem).PerformClick())
        ' The setting is a nine-character string with one position per check. Ticking the second
        ' box gives '1' in position two: "010000000".
        Assert.Equal("010000000", Member("mySettings").CheckFlatPattern)
    End Sub

    <Fact>
    Public Sub TheVisibleSideCheckSaysNothingWhenASideIsSet()
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        ' The settings file is written before the tool starts, so it starts with only the ninth
        ' check on. Call is needed because VB does not allow a statement to begin with an XML
        ' literal or New.
        Call <Settings><CheckFlatPattern>000000001</CheckFlatPattern></Settings>.Save(SettingsFile)
        Dim bracket = app.Documents.Cast(Of DocumentImpl).Single(Function(d) d.FullFileName.EndsWith("Bracket.ipt"))
        ' The attribute EldevoNameSet/EldevoName is added to Bracket's document so the check finds
        ' a side set on it.
        Call New AttributeSetsImpl(bracket, New Object()).Add("EldevoNameSet").Add("EldevoName", Inventor.ValueTypeEnum.kStringType, "Geslepen zijde")
        OpenFromRibbon()
        Dim flat = Grid.Rows(RowOf("Bracket")).Cells(9)
        Assert.Equal("a", CStr(flat.Tag))     ' checked, nothing flagged
        Assert.DoesNotContain("Geen zichtzijde", flat.ToolTipText)
    End Sub

    <Fact>
    Public Sub ReadFromVaultMarksADrawingTheVaultHasNewer()
        Dim vault = Directory.CreateDirectory(Path.Combine(folder, "Vault")).FullName
        Environment.SetEnvironmentVariable("ELDEVO_VAULT", vault)
        ' On Windows, File.Copy keeps the source's write time. Back-dating the local drawing by a
        ' day therefore makes the vault's copy the newer one.
        File.Copy(Path.Combine(folder, "Bracket.idw"), Path.Combine(vault, "Bracket.idw"))
        File.SetLastWriteTimeUtc(Path.Combine(folder, "Bracket.idw"), Date.UtcNow.AddDays(-1))
        ' Vault mode on the active project is what enables btnReadVault.
        app.DesignProjectManagerImpl.ActiveDesignProjectImpl.ProjectType = Inventor.MultiUserModeEnum.kVaultMode
        OpenFromRibbon()
        Dim readVault = CType(Member("btnReadVault"), CheckBox)
        Assert.True(readVault.Enabled)
        readVault.Checked = True
        Dim drawing = Grid.Rows(RowOf("Bracket")).Cells(10)
        ' A Tag beginning with "!" marks the drawing cell as out of date against the vault.
        Assert.StartsWith("!", CStr(drawing.Tag))
        Assert.Contains("Newer file is available in Vault.", drawing.ToolTipText)
    End Sub

    <Fact>
    Public Sub OpenDrawingOffersTheVaultsDrawingsOfAPartAndGetsTheChosenOne()
        Dim vault = Directory.CreateDirectory(Path.Combine(folder, "Vault")).FullName
        Environment.SetEnvironmentVariable("ELDEVO_VAULT", vault)
        ' Both vault drawings are Bracket's drawing retargeted to Plate.ipt, so the vault holds
        ' two drawings for Plate.
        Dim plateDrawing = File.ReadAllText(Path.Combine(folder, "Bracket.idw")).Replace("Bracket.ipt", "Plate.ipt")
        File.WriteAllText(Path.Combine(vault, "Plate-A.idw"), plateDrawing)
        File.WriteAllText(Path.Combine(vault, "Plate-B.idw"), plateDrawing)
        app.DesignProjectManagerImpl.ActiveDesignProjectImpl.ProjectType = Inventor.MultiUserModeEnum.kVaultMode
        OpenFromRibbon()
        CType(Member("btnReadVault"), CheckBox).Checked = True
        RightClick(RowOf("Plate"), 0)
        ' The list offers both drawings and only Plate-B is chosen. Only that file is fetched into
        ' the folder and opened.
        Answering("frmAssociatedDrawingFiles", Sub(f)
                                                   Dim list = f.Controls.Find("lvwDrawings", True).OfType(Of ListView).Single()
                                                   list.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Plate-B.idw").Selected = True
                                                   Click("btnOkFilter")(f)
                                               End Sub, Sub() CType(Member("tsmiOpenDrawing"), ToolStripMenuItem).PerformClick())
        Assert.True(File.Exists(Path.Combine(folder, "Plate-B.idw")))
        Assert.False(File.Exists(Path.Combine(folder, "Plate-A.idw")))
        Assert.Contains(app.Documents.Cast(Of Inventor.Document), Function(d) d.FullFileName.EndsWith("Plate-B.idw"))
    End Sub

    <Fact>
    Public Sub KFactorMenuGivesThePartALinearUnfoldMethod()
        Dim designData = Directory.CreateDirectory(Path.Combine(folder, "DesignData")).FullName & Path.DirectorySeparatorChar
        app.DesignDataPath = designData
        Directory.CreateDirectory(Path.Combine(designData, "Bend Tables"))
        ' The bend table has one line, material Steel with factor 0.38, separated by ";". The
        ' column 8 menu shows it as "Steel | [0.38]".
        File.WriteAllText(Path.Combine(designData, "Bend Tables", "Linear.csv"), "Steel;0.38" & vbLf)
        OpenWithLicense("True;False")
        Dim row = RowOf("Bracket")
        RightClick(row, 8)
        Dim item = Grid.ContextMenuStrip.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Steel | [0.38]")
        WithDialogsClosed(Sub() item.PerformClick())
        Assert.Equal("0.38", CStr(Grid.Rows(row).Cells(8).Value))
        ' The part file must keep the method by name with its factor and mark it active, as well
        ' as showing the factor in the grid.
        Dim methods = XDocument.Load(Path.Combine(folder, "Bracket.ipt")).Root.Element("UnfoldMethods")
        Assert.Equal("Steel", methods.@active)
        Assert.Equal("0.38", methods.Elements("UnfoldMethod").Single(Function(m) m.@name = "Steel").@kFactor)
    End Sub

    <Fact>
    Public Sub PrintDrawingOpensThePrintToolOnThePartsDrawing()
        OpenFromRibbon()
        RightClick(RowOf("Bracket"), 0)
        Dim printedOn As String = Nothing
        Answering("frmPrint", Sub(f)
                                  ' The active document is read while frmPrint is open, which
                                  ' shows the print tool was started on the drawing. The drawing
                                  ' is closed again once the tool ends.
                                  printedOn = app.ActiveDocument.FullFileName
                                  f.Close()
                              End Sub, Sub() CType(Member("tsmiPrintDrawing"), ToolStripMenuItem).PerformClick())
        Assert.EndsWith("Bracket.idw", printedOn)
        Assert.DoesNotContain(app.Documents.Cast(Of Inventor.Document), Function(d) d.FullFileName.EndsWith("Bracket.idw"))
    End Sub

    ''' <summary>Copies the samples' Design Data (layer configuration, drawing template) beside the
    ''' copied samples and adds the setting to the configuration "Default", as the settings
    ''' dialog saves it.</summary>
    Private Sub UseDesignData(setting As XElement)
        Dim source = Sample("Design Data")
        For Each f In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            ' Substring removes the source path and one separator, leaving the relative path. For
            ' example, source ...\Design Data with f = ...\Design Data\Eldevo\DXFlayers.xml gives
            ' Eldevo\DXFlayers.xml under the test folder.
            Dim target = Path.Combine(folder, "Design Data", f.Substring(source.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target, True)
        Next
        Dim layers = Path.Combine(folder, "Design Data", "Eldevo", "DXFlayers.xml")
        Dim xml = XDocument.Load(layers)
        ' The setting is appended inside the configuration named Default in DXFlayers.xml.
        xml.Root.Element("Default").Add(setting)
        xml.Save(layers)
    End Sub

    Private Sub UseDrawingTemplate(config As String)
        UseDesignData(<DrawingTemplate Type="SheetMetal" File="Standard.idw" Config=<%= config %>/>)
    End Sub

    <Fact>
    Public Sub CreateSheetMetalDrawingsDrawsEachTickedPartThatHasNone()
        UseDrawingTemplate("Flat Pattern")
        ' With Bracket.idw gone, Bracket and Plate both have no drawing, so the command draws
        ' both.
        File.Delete(Path.Combine(folder, "Bracket.idw"))
        OpenFromRibbon()
        Dim settings = Member("mySettings")
        ' Bend lines and a parts-list insert are switched on, which produces the BendNote and
        ' PartsList elements asserted below.
        settings.CreateBendLines = True
        settings.PartsListSheetMetalInsert = True
        settings.PartsListSheetMetal = "Parts List"
        TickAll()
        Answering("frmParameterStatus", Click("btnUpdateParameters"), Sub() CType(Member("tsmiCreateDrawings"), ToolStripMenuItem).PerformClick())
        For Each part In {"Bracket", "Plate"}
            Dim sheet = XDocument.Load(Path.Combine(folder, part & ".idw")).Root.Element("Sheet")
            Assert.Equal("A3", sheet.@size)
            Assert.NotNull(sheet.Element("Border"))
            ' The "Flat Pattern" configuration gives three views in this order: unfolded, ISO and
            ' front, each on the part's own model.
            Assert.Equal({"Unfolded View|FlatPattern", "ISO View|IsoTopRight", "Front View|Front"}, sheet.Elements("View").Select(Function(v) v.@name & "|" & v.@orientation))
            Assert.All(sheet.Elements("View"), Sub(v) Assert.Equal(part & ".ipt", v.@model))
            Assert.EndsWith(part & ".idw", CStr(Grid.Rows(RowOf(part)).Cells(10).Tag))
        Next
        Dim bracket = XDocument.Load(Path.Combine(folder, "Bracket.idw")).Root.Element("Sheet")
        Assert.Equal({"Unfolded View|UP 90° R 2 mm"}, bracket.Elements("BendNote").Select(Function(n) n.@view & "|" & n.@text))
        Assert.Equal({"120 x 80 mm"}, bracket.Elements("GeneralNote").Select(Function(n) n.@text))
        Assert.Equal({"Unfolded View|Parts List"}, bracket.Elements("PartsList").Select(Function(n) n.@view & "|" & n.@style))
    End Sub

    <Fact>
    Public Sub CreateDrawingFromTheGridMenuWithTheStandardConfigurationDrawsTheRowsPart()
        UseDrawingTemplate("Standard")
        OpenFromRibbon()
        RightClick(RowOf("Plate"), 0)
        CType(Member("tsmiCreateDrawing"), ToolStripMenuItem).PerformClick()
        Dim sheet = XDocument.Load(Path.Combine(folder, "Plate.idw")).Root.Element("Sheet")
        ' The "Standard" configuration gives only the front and ISO views, with no unfolded view.
        Assert.Equal({"Front View|Front", "ISO View|IsoTopRight"}, sheet.Elements("View").Select(Function(v) v.@name & "|" & v.@orientation))
        Assert.Contains(app.Documents.Cast(Of Inventor.Document), Function(d) d.FullFileName.EndsWith("Plate.idw"))
    End Sub

    <Fact>
    Public Sub WhereUsedListsTheAssemblyThatHoldsThePart()
        OpenFromRibbon()
        RightClick(RowOf("Bracket"), 0)
        Dim whereUsed = CType(Member("tsmiWhereUsed"), ToolStripMenuItem)
        Assert.True(whereUsed.Enabled)
        ' The drop-down lists each assembly that holds the part; here that is only the opened
        ' Frame.iam.
        Assert.Equal({"Frame.iam"}, whereUsed.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub UpdateJobQuantityScalesTheQuantitiesAndStoresTheJobNumber()
        ' JobNumber="Project" tells the tool to read and write the job number through the
        ' assembly's Project property.
        UseDesignData(<JobSettings ShowOnTop="True" JobNumber="Project"/>)
        OpenWithLicense("True;False")
        Dim jobNumber = CType(Member("tsmJobNumber"), ToolStripItem)
        Assert.Equal("P-2024-01", jobNumber.Text)
        jobNumber.Text = "P-2024-07"
        Dim update = CType(Member("tsbUpdateQty"), ToolStripItem)
        ' The update button stays disabled until a job quantity is entered, and it is disabled
        ' again after it runs.
        Assert.False(update.Enabled)
        CType(Member("tsmUpdateQty"), ToolStripItem).Text = "3"
        Assert.True(update.Enabled)
        update.PerformClick()
        ' The job quantity multiplies each row's quantity in column 4. Bracket goes from 2 to 6 (2
        ' × 3) and Plate from 1 to 3.
        Assert.Equal({6, 3}, {CInt(Grid.Rows(RowOf("Bracket")).Cells(4).Value), CInt(Grid.Rows(RowOf("Plate")).Cells(4).Value)})
        Dim frame = app.Documents.Cast(Of Inventor.Document).Single(Function(d) d.FullFileName.EndsWith("Frame.iam"))
        Assert.Equal("P-2024-07", CStr(frame.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Project").Value))
        ' The dialog's title carries the assembly name and the new job number in brackets.
        Assert.EndsWith("[Frame P-2024-07]", form.Text)
        Assert.False(update.Enabled)
    End Sub

    <Fact>
    Public Sub UpdateJobQuantityLeavesTheDrawingsGridAlone()
        OpenWithLicense("True;False")
        ' Choosing 202 in tsCB0 switches the grid to layout 3, which lists drawings; here that is
        ' only Bracket.idw.
        CType(Member("tsCB0"), ToolStripComboBox).ComboBox.SelectedValue = 202
        Assert.Equal(3, CInt(Member("oTableLayout")))
        CType(Member("tsmUpdateQty"), ToolStripItem).Text = "3"
        CType(Member("tsbUpdateQty"), ToolStripItem).PerformClick()
        ' After the update, the drawings layout still lists only Bracket.idw, with no part rows
        ' added.
        Assert.Equal({"Bracket.idw"}, Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
    End Sub
End Class
