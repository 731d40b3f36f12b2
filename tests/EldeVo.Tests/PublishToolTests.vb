Imports System.IO
Imports System.Reflection
Imports Inventor.StandIn
Imports Microsoft.Win32

Public Class PublishToolTests
    ''' <summary>The stand-in application with the given sample open (none for Nothing); its main
    ''' window owns the tool's window, as in the host.</summary>
    Private Shared Function NewApp(sample As String) As InventorApplication
        ' Removing the stored settings first keeps one test's saved choices from leaking into the
        ' next.
        File.Delete(SettingsFile)
        Dim app As New InventorApplication() With {.MainWindow = New Form()}
        If sample IsNot Nothing Then app.Documents.Open(TestEnv.Sample(sample), True)
        Return app
    End Function

    Private Shared Function ExportDialog() As Form
        ' Single fails if no export dialog or more than one is open, which is why every test
        ' closes its dialog in a Finally block.
        Return Application.OpenForms.Cast(Of Form).Single(Function(f) f.GetType().Name = "frmSheetMetalExport")
    End Function

    ''' <summary>Clicks the ribbon's Publish Tool button and returns the export dialog it opened
    ''' (modeless, as Config.ShowModal is off).</summary>
    Private Shared Function OpenFromRibbon(app As InventorApplication) As Form
        ' The add-in must be started before the command is looked up, or Find would not locate the
        ' EldeVo:PublishTool definition.
        StartAddIn(app)
        app.CommandManagerImpl.Definitions.Find("EldeVo:PublishTool").Execute()
        Return ExportDialog()
    End Function

    Private Shared Function Grid(form As Form) As DataGridView
        ' Read on each call rather than kept, because the form swaps which grid this property
        ' returns: its Name changes between SheetMetalGrid, AllPartsGrid and DrawingsGrid as the
        ' work centre changes.
        Return CType(form.GetType().GetProperty("DataGridView1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), DataGridView)
    End Function

    ''' <summary>File name | qty | thickness | material of each row.</summary>
    Private Shared Function Rows(form As Form) As List(Of String)
        ' Columns 0, 4, 5 and 6 are joined as, for example, Bracket|2|2 mm|Steel, and the rows are
        ' sorted so the result does not depend on the grid's own order.
        Return Grid(form).Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells(0).Value}|{r.Cells(4).Value}|{r.Cells(5).Value}|{r.Cells(6).Value}").OrderBy(Function(r) r).ToList()
    End Function

    <Fact>
    Public Sub PublishToolListsTheAssemblysSheetMetalPartsWithTheirQuantities()
        Dim form = OpenFromRibbon(NewApp("Frame.iam"))
        Try
            ' Frame.iam: Plate once, Bracket twice, Shaft (not sheet metal) not listed.
            Assert.Equal({"Bracket|2|2 mm|Steel", "Plate|1|3 mm|Stainless Steel"}, Rows(form))
            ' Unfold: the k-factor of the sheet-metal style's linear unfold method.
            Assert.Equal({"0.44", "0.44"}, Grid(form).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(8).Value)))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WithNoDocumentOpenTheDialogOpensEmpty()
        ' With no document open, the dialog still shows the sheet-metal layout, only with no rows.
        Dim form = OpenFromRibbon(NewApp(Nothing))
        Try
            Assert.Equal("SheetMetalGrid", Grid(form).Name)
            Assert.Equal(0, Grid(form).RowCount)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub OnlyTheLicensedStringDropsTheLiteTitle()
        Dim app = NewApp("Frame.iam")
        ' The two license strings differ only in their first field; "False;False" keeps " Lite" in
        ' the title and "True;False" drops it.
        Dim form = StartPublishTool(app, "False;False")
        Assert.Equal("Publish Tool Lite - [Frame ]", form.Text)
        ' Each form is closed before the next is started on the same application.
        form.Close()
        form = StartPublishTool(app, "True;False")
        Assert.Equal("Publish Tool - [Frame ]", form.Text)
        form.Close()
    End Sub
    <Fact>
    Public Sub ChoosingAnotherWorkCentreRebuildsTheGrid()
        Dim form = OpenFromRibbon(NewApp("Frame.iam"))
        Try
            Application.DoEvents()   ' Shown joins the work-centre combo
            Dim tsCB0 = CType(form.GetType().GetProperty("tsCB0", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), ToolStripComboBox)
            ' Value 200 switches to the all-parts layout, which also lists Shaft; there the
            ' quantity sits in column 5 rather than column 4 as in the sheet-metal grid.
            tsCB0.ComboBox.SelectedValue = 200
            Assert.Equal("AllPartsGrid", Grid(form).Name)
            Assert.Equal({"Bracket|2", "Plate|1", "Shaft|1"}, Grid(form).Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells(0).Value}|{r.Cells(5).Value}").OrderBy(Function(r) r))
            ' Value 202 switches to the drawings layout, whose only row is the bracket's drawing.
            tsCB0.ComboBox.SelectedValue = 202
            Assert.Equal("DrawingsGrid", Grid(form).Name)
            Assert.Equal({"Bracket.idw"}, Grid(form).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
        Finally
            form.Close()
        End Try
    End Sub
    <Fact>
    Public Sub SuppressedAndReferenceOccurrencesAreNotCounted()
        ' Working on copies leaves the shared samples untouched; overwrite is on because the
        ' folder survives from earlier runs.
        Dim folder = Path.Combine(Path.GetTempPath(), "PublishToolQty")
        Directory.CreateDirectory(folder)
        For Each f In {"Frame.iam", "Plate.ipt", "Bracket.ipt", "Shaft.ipt"}
            File.Copy(TestEnv.Sample(f), Path.Combine(folder, f), True)
        Next
        Dim asm = Path.Combine(folder, "Frame.iam")
        ' Plain text replacement marks Bracket:2 suppressed and adds a second Plate occurrence
        ' with a Reference BOM structure; if either pattern stopped matching, the file would stay
        ' unchanged and the quantities would be 2 and 1 instead of 1 and 1.
        File.WriteAllText(asm, File.ReadAllText(asm).
            Replace("<Occurrence name=""Bracket:2"" file=""Bracket.ipt""", "<Occurrence name=""Bracket:2"" file=""Bracket.ipt"" suppressed=""true""").
            Replace("<Occurrence name=""Plate:1"" file=""Plate.ipt"" />", "<Occurrence name=""Plate:1"" file=""Plate.ipt"" /><Occurrence name=""Plate:2"" file=""Plate.ipt"" bomStructure=""Reference"" />"))
        ' NewApp opens only samples from the test data, so the edited copy is opened by hand.
        Dim app = NewApp(Nothing)
        app.Documents.Open(asm, True)
        Dim form = OpenFromRibbon(app)
        Try
            Assert.Equal({"Bracket|1|2 mm|Steel", "Plate|1|3 mm|Stainless Steel"}, Rows(form))
        Finally
            form.Close()
        End Try
    End Sub
    Private Shared Function Member(form As Form, name As String) As Object
        Return form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Private Shared Function IsDark(image As Image, x As Integer, y As Integer) As Boolean
        ' GetBrightness gives a value from 0 to 1, and anything below 0.5 counts as a drawn line;
        ' the cast fails if the preview is not a Bitmap.
        Return CType(image, Bitmap).GetPixel(x, y).GetBrightness() < 0.5
    End Function

    <Fact>
    Public Sub SelectingARowShowsThatPartsThumbnail()
        Dim form = OpenFromRibbon(NewApp("Frame.iam"))
        Try
            ' Lets the dialog finish the work queued when it was shown before rows are selected.
            Application.DoEvents()
            Dim picPreview = CType(Member(form, "picPreview"), PictureBox)
            Dim dgv = Grid(form)
            ' The flat patterns scaled into 256 x 256 with a 16 px margin: the top edge of Plate
            ' (200 x 100) lies at y 72, that of Bracket (120 x 80) at y 53.
            For Each name In {"Plate", "Bracket"}
                ' With 224 px left inside the margins, Plate scales by 224/200 = 1.12 to 112 px
                ' tall, so its top sits at (256 − 112)/2 = 72; Bracket scales by 224/120 ≈ 1.87 to
                ' about 149 px, top at about 53.
                Dim row = dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = name)
                dgv.CurrentCell = row.Cells(0)
                ' Pumps messages so the selection change reaches the handler that redraws the
                ' preview.
                Application.DoEvents()
                Assert.Equal(New Size(256, 256), picPreview.Image.Size)
                ' Each point is dark for exactly one of the parts, so a preview left over from the
                ' previous row fails one of these two checks.
                Assert.Equal(name = "Plate", IsDark(picPreview.Image, 128, 72))
                Assert.Equal(name = "Bracket", IsDark(picPreview.Image, 128, 53))
                ' lblDescription is a TextBox despite its prefix.
                Assert.Equal(If(name = "Plate", "Plate 3 mm", "Bracket 2 mm"), CType(Member(form, "lblDescription"), TextBox).Text)
            Next
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub HighlightInWindowSelectsTheRowsOccurrencesInTheAssembly()
        Dim app = NewApp("Frame.iam")
        Dim form = OpenFromRibbon(app)
        Try
            Application.DoEvents()
            Dim highlight = CType(Member(form, "tsmiFindInWindow"), ToolStripMenuItem)
            Dim dgv = Grid(form)
            For Each ticked In {True, False}
                ' Clicking only when the state differs runs each pass with the wanted setting,
                ' whatever the menu item starts as.
                If highlight.Checked <> ticked Then highlight.PerformClick()
                ' Clearing before each pass leaves only what this pass's row selections put into
                ' the set.
                app.ActiveDocumentImpl.SelectSetImpl.Clear()
                For Each name In {"Plate", "Bracket"}
                    ' Plate is selected first and Bracket last, so with highlighting on only
                    ' Bracket's two occurrences are expected: each newly selected row replaces the
                    ' previous highlight.
                    dgv.CurrentCell = dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = name).Cells(0)
                    Application.DoEvents()
                Next
                Dim selected = app.ActiveDocumentImpl.SelectSetImpl.Items.Select(Function(o) CType(o, ComponentOccurrenceImpl).Name)
                Assert.Equal(If(ticked, {"Bracket:1", "Bracket:2"}, {}), selected)
            Next
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WorkCentresFilterTheGridByTheirConditions()
        Dim folder = Path.Combine(Path.GetTempPath(), "PublishToolWorkCentres")
        ' The old folder is removed because File.Copy below has no overwrite flag and would throw
        ' on a leftover file.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(Path.Combine(folder, "Design Data", "Eldevo"))
        For Each f In {"Frame.iam", "Plate.ipt", "Bracket.ipt", "Shaft.ipt", Path.Combine("Design Data", "Eldevo", "DXFlayers.xml")}
            File.Copy(TestEnv.Sample(f), Path.Combine(folder, f))
        Next
        ' Plate gets a threaded hole (Bracket has a body without one).
        Dim plate = Path.Combine(folder, "Plate.ipt")
        ' Inserting the body before the closing tag gives Plate a threaded hole, which is what
        ' qualifies it for centre 203 below.
        File.WriteAllText(plate, File.ReadAllText(plate).Replace("</InventorDocument>",
            "<Body name=""Solid1""><ThreadedHole id=""h1"" x=""15"" y=""15"" diameter=""10"" thread=""M10"" /></Body></InventorDocument>"))
        ' Steel joins its two items with AND on all parts; Laser joins its two with OR on
        ' sheet-metal parts only.
        File.WriteAllText(Path.Combine(folder, "Design Data", "Eldevo", "Workcenters.xml"),
            "<Workcenters>" &
            "<Workcenter Name=""Steel"" Operator=""AND"" Type=""All"">" &
            "<Item Property=""Material"" Condition=""0"" Value=""Steel"" /><Item Property=""Part Number"" Condition=""5"" Value=""SH-020"" /></Workcenter>" &
            "<Workcenter Name=""Laser"" Operator=""OR"" Type=""Sheet Metal"">" &
            "<Item Property=""Part Number"" Condition=""3"" Value=""XX"" /><Item Property=""Description"" Condition=""2"" Value=""3 mm"" /></Workcenter>" &
            "</Workcenters>")
        Dim app = NewApp(Nothing)
        app.Documents.Open(Path.Combine(folder, "Frame.iam"), True)
        Dim form = OpenFromRibbon(app)
        Try
            Application.DoEvents()
            Dim tsCB0 = CType(Member(form, "tsCB0"), ToolStripComboBox)
            ' A function rather than a list, so the names are read again from whatever grid the
            ' form shows after each change.
            Dim names = Function() Grid(form).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).OrderBy(Function(n) n).ToList()
            tsCB0.ComboBox.SelectedValue = 5   ' Steel: material is Steel and part number is not SH-020
            ' A work centre of Type All brings up the all-parts grid, while Type Sheet Metal
            ' brings up the sheet-metal grid.
            Assert.Equal("AllPartsGrid", Grid(form).Name)
            Assert.Equal({"Bracket"}, names())
            ' Plate's description, Plate 3 mm, ends in 3 mm while Bracket 2 mm does not, and
            ' neither part number starts with XX, so only Plate passes the OR.
            tsCB0.ComboBox.SelectedValue = 6   ' Laser: part number starts with XX or description ends with 3 mm
            Assert.Equal("SheetMetalGrid", Grid(form).Name)
            Assert.Equal({"Plate"}, names())
            tsCB0.ComboBox.SelectedValue = 203 ' threaded sheet-metal parts
            Assert.Equal({"Plate"}, names())
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ColumnsVisibilityShowsAndHidesTheTickedColumn()
        Dim form = OpenFromRibbon(NewApp("Frame.iam"))
        Try
            Application.DoEvents()
            Dim dgv = Grid(form)
            ' The column is captured once so its visibility can be checked after each toggle.
            Dim partNumber = dgv.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.HeaderText = "Part Number")
            Dim columns = CType(CType(Member(form, "mnuColumn"), ContextMenuStrip).Items("tsmiColumnsVisibility"), ToolStripMenuItem)
            For Each shown In {True, False}
                ' A right-click on the first column's header, as the grid hands it on.
                Dim header = dgv.GetCellDisplayRectangle(0, -1, False)
                ' OnMouseDown is protected on Control; invoking it through reflection still runs
                ' the grid's override, which is what fills the Columns Visibility submenu read
                ' next.
                GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {New MouseEventArgs(MouseButtons.Right, 1, header.X + 5, header.Y + 5, 0)})
                Dim items = columns.DropDownItems.Cast(Of ToolStripMenuItem).ToList()
                ' The ticked entries must list the visible columns' headers in the same order.
                Assert.Equal(dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText),
                             items.Where(Function(i) i.Checked).Select(Function(i) i.Text))
                ' Part Number starts hidden, so the first pass's click shows it and the second
                ' hides it again; the Close entry then dismisses the menu.
                items.Single(Function(i) i.Text = "Part Number").PerformClick()
                items.Single(Function(i) i.Text = "  -- Close --").PerformClick()
                Assert.Equal(shown, partNumber.Visible)
            Next
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ChangeLanguageStoresTheChosenLanguageAndTicksItNextTime()
        Dim before As Object
        ' The user's existing Language value is kept for restoring later and then removed, so
        ' English starts unticked; passing False to DeleteValue ignores a missing value.
        Using key = Registry.CurrentUser.CreateSubKey("SOFTWARE\EldeVo")
            before = key.GetValue("Language")
            key.DeleteValue("Language", False)
        End Using
        Dim form = OpenFromRibbon(NewApp("Frame.iam"))
        Try
            Dim help = CType(Member(form, "TSDropDownButton2"), ToolStripDropDownButton)
            Dim languages = CType(Member(form, "tsmiChangeLanguage"), ToolStripMenuItem)
            ' Looked up afresh on each call so that it still finds the item if the list is filled
            ' again when the menu opens.
            Dim english = Function() languages.DropDownItems.Cast(Of ToolStripMenuItem).Single(Function(i) i.Text = "English")
            ' Opening the Help drop-down sets the language ticks from the stored value, and it is
            ' opened again after the change to read the new state.
            help.PerformClick()
            Assert.False(english().Checked)
            english().Select()
            english().PerformClick()
            Using key = Registry.CurrentUser.OpenSubKey("SOFTWARE\EldeVo")
                Assert.Equal("English", key.GetValue("Language"))
            End Using
            help.PerformClick()
            Assert.True(english().Checked)
        Finally
            form.Close()
            ' Puts back the user's original Language value, or removes it if there was none.
            Using key = Registry.CurrentUser.CreateSubKey("SOFTWARE\EldeVo")
                If before Is Nothing Then key.DeleteValue("Language", False) Else key.SetValue("Language", before)
            End Using
        End Try
    End Sub
End Class
