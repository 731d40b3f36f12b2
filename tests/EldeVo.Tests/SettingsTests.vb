Imports System.IO
Imports System.Reflection
Imports Inventor.StandIn

''' <summary>The Publish Tool settings dialog (ribbon Settings button), on a temporary Design Data folder.</summary>
Public Class SettingsTests
    Implements IDisposable

    ''' <summary>
    ''' The Guid in "N" form gives every test its own folder, since xUnit builds a new instance per
    ''' test and Dispose removes the folder; the path ends in a separator.
    ''' </summary>
    Private ReadOnly designData As String = Path.Combine(Path.GetTempPath(), "EldeVoSettingsTests" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly app As InventorApplication
    ''' <summary>Captions of the message boxes the code showed (each closed at once).</summary>
    Private ReadOnly shown As New List(Of String)
    ''' <summary>
    ''' Created on the first OpenSettings call and reused afterwards, including by the export run in
    ''' the naming test.
    ''' </summary>
    Private theTool As Object

    Public Sub New()
        File.Delete(SettingsFile)
        Directory.CreateDirectory(designData)
        app = New InventorApplication() With {.MainWindow = New Form(), .DesignDataPath = designData}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(SettingsFile)
        Directory.Delete(designData, True)
    End Sub

    Private ReadOnly Property LayersXml As String
        Get
            Return Path.Combine(designData, "Eldevo", "DXFlayers.xml")
        End Get
    End Property

    Private Shared ReadOnly Property BrivaLix As Assembly
        Get
            ' The Static local loads the assembly once for the whole run; each Assembly.Load of
            ' the same bytes would give a separate assembly whose types do not match the first.
            Static assy As Assembly = Assembly.Load(File.ReadAllBytes(Path.Combine(AddInFolder, "BrivaLix.dll")))
            Return assy
        End Get
    End Property

    ''' <summary>The tool as the add-in sets it up before calling StartPublishToolSettings.</summary>
    Private Function Tool() As Object
        Dim t As Object = Activator.CreateInstance(BrivaLix.GetType("BrivaLix.clsDefaultClass"))
        t.IV = app
        t.AssyPath = AddInFolder
        t.License = "True;False"
        t.CommonFilesPath = Path.Combine(RepoRoot, "out", "common-files")
        Return t
    End Function

    ''' <summary>The dialog as StartPublishToolSettings makes it, filled but not shown. The tool
    ''' comes first: it lets the runtime find the tool's own libraries.</summary>
    Private Function OpenSettings(Optional tab As Integer = 1) As Form
        ' The tool must exist before the dialog type is created, so it is made here on the first
        ' call and then kept.
        theTool = If(theTool, Tool())
        Dim f As Form = Activator.CreateInstance(BrivaLix.GetType("BrivaLix.frmSheetMetalSettings"))
        For Each p In {Tuple.Create("IV", CObj(app)), Tuple.Create("AssemblyFolder", CObj(AddInFolder)), Tuple.Create("SheetMetalLic", CObj("True;False")),
                       Tuple.Create("CommonFilesPath", CObj(Path.Combine(RepoRoot, "out", "common-files"))), Tuple.Create("TabPageSelect", CObj(tab))}
            ' Both public and non-public instance properties are searched, because some of these
            ' five are not public.
            f.GetType().GetProperty(p.Item1, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, p.Item2)
        Next
        ' Going through Run means any message box shown while the dialog loads its data is closed
        ' and recorded.
        Run(f, "startPTsettings")
        Return f
    End Function

    ''' <summary>The form's control declared under this name.</summary>
    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), T)
    End Function

    ''' <summary>Calls a (handler) method by reflection, closing the modal dialogs it shows: file
    ''' dialogs are answered with <paramref name="fileName"/>, frmFilters by <paramref name="onForm"/>,
    ''' message boxes are closed and their captions kept in <see cref="shown"/>.</summary>
    Private Function Run(obj As Object, name As String, Optional args As Object() = Nothing, Optional fileName As String = Nothing, Optional onForm As Action(Of Form) = Nothing) As Object
        ' A Windows Forms timer ticks on the UI thread, so its ticks still arrive while the
        ' invoked method is blocked inside a modal dialog's message loop.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' The list is copied first because closing forms changes
                                   ' OpenForms while it is being walked.
                                   For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToList()
                                       ' A file dialog is answered by typing the path into its
                                       ' plain editable combo, excluding derived combo types, and
                                       ' clicking Save or Open.
                                       If f.GetType().FullName.EndsWith("DialogForm") AndAlso fileName IsNot Nothing Then
                                           Dim all = f.Controls.Cast(Of Control)
                                           all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox)).Text = fileName
                                           all.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                                       ElseIf onForm IsNot Nothing AndAlso f.GetType().Name = "frmFilters" Then
                                           onForm(f)
                                       Else
                                           ' Every other modal form counts as a message box, so
                                           ' its caption is recorded for the tests' checks on
                                           ' shown.
                                           shown.Add(f.Text)
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            Return obj.GetType().GetMethod(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(obj, If(args, {}))
        Catch ex As TargetInvocationException
            ' Rethrowing the inner exception keeps its original stack trace, so a failing handler
            ' is reported with its own error rather than as TargetInvocationException.
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        Finally
            ' Disposing the timer stops it from closing dialogs that belong to later steps.
            timer.Dispose()
        End Try
    End Function

    Private Sub Click(f As Form, handler As String)
        ' Event handlers take a sender and event arguments; the sender is passed as Nothing.
        Run(f, handler, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>Adds a property to the DXF file naming list, as the arrow button does (Apply
    ''' saves nothing while that list is empty).</summary>
    Private Sub AddNaming(f As Form, prop As String)
        Ctl(Of ComboBox)(f, "cboPropertySmFileNaming").Text = prop
        Click(f, "btnSmFileNamingLeft_Click")
    End Sub

    ''' <summary>A configuration of DXFlayers.xml as the Publish Tool reads it (EldevoLib's Helper).</summary>
    Private Function LoadConfig(name As String, ByRef names As String()) As Object
        ' EldevoLib's Helper is created and driven late-bound, reading the same DXFlayers.xml the
        ' dialog writes.
        Dim helper As Object = Activator.CreateInstance(Assembly.LoadFrom(Path.Combine(AddInFolder, "EldevoLib.dll")).GetType("EldevoLib.Helper"))
        helper.LayersXML = LayersXml
        helper.ExportConfig = name
        Dim cfg = helper.LoadConfig(True)
        ' AvailableConfigs is read only after LoadConfig has run, as a plain sequence of
        ' configuration names.
        names = CType(helper.AvailableConfigs, IEnumerable).Cast(Of String).ToArray()
        Return cfg
    End Function

    ''' <summary>DXFlayers.xml with these configurations, each naming files "Part Number" with
    ''' the delimiter "-".</summary>
    Private Sub WriteLayers(ParamArray names As String())
        Directory.CreateDirectory(Path.GetDirectoryName(LayersXml))
        Dim root As New XElement("Configurations")
        For Each n In names
            ' The #settings# entry holds the delimiter in its Value, and the second entry names
            ' the Part Number property.
            root.Add(New XElement(n, <SheetMetalFileNaming ID="#settings#" Value="-" Suffix=""/>, <SheetMetalFileNaming ID="" Value="Part Number" Suffix=""/>))
        Next
        root.Save(LayersXml)
    End Sub

    Private Shared Function Naming(items As Object) As String
        ' For a WriteLayers configuration this gives #settings#:-|:Part Number.
        Return String.Join("|", CType(items, IEnumerable).Cast(Of Object).Select(Function(i) $"{i.ID}:{i.Value}"))
    End Function

    <Fact>
    Public Sub SettingsButtonOpensTheDialog()
        StartAddIn(app)
        Dim seen As String = Nothing
        ' Records the open dialog's title and tab, then closes it.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType().Name = "frmSheetMetalSettings" AndAlso x.Visible)
                                   If f Is Nothing Then Return
                                   seen = f.Text & "|" & Ctl(Of TabControl)(f, "TabControl1").SelectedTab.Name
                                   f.Close()
                               End Sub
        timer.Start()
        Try
            app.CommandManagerImpl.Definitions.Find("EldeVo:Settings").Execute()
        Finally
            timer.Dispose()
        End Try
        ' The title has two spaces before the configuration name, and the Settings button opens on
        ' the first tab.
        Assert.Equal("Publish Tool Settings  [Default]|TabPage1", seen)
    End Sub

    <Fact>
    Public Sub TabZeroFromTheExportDialogOpensTheFirstTab()
        Dim f = OpenSettings(0)
        ' Tab 0 opens the same first tab as the default of 1; the null-conditional turns a missing
        ' selected tab into a failed assertion instead of an exception.
        Assert.Equal("TabPage1", Ctl(Of TabControl)(f, "TabControl1").SelectedTab?.Name)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ANewLayerConfigurationIsSavedToDXFlayersXml()
        Dim f = OpenSettings()
        ' First Apply on a project without DXFlayers.xml: the edits go to "Default".
        AddNaming(f, "Part Number")
        Ctl(Of TextBox)(f, "txtSeparator").Text = "_"
        Click(f, "btnApplySettings_Click")
        ' New: a copy under a name typed with a space, PDF names from the drawing.
        Click(f, "btnNewConfig_Click")
        Ctl(Of TextBox)(f, "txtLayerConfigName").Text = "Laser Cut"
        AddNaming(f, "Material")
        Ctl(Of RadioButton)(f, "rbnDrawingProps").Checked = True
        Click(f, "btnApplySettings_Click")
        f.Dispose()

        ' Nothing in the whole sequence may raise a message box.
        Assert.Empty(shown)
        Dim names As String() = Nothing
        Dim cfg = LoadConfig("Default", names)
        Assert.Equal({"Default", "LaserCut"}, names)
        Assert.Equal("#settings#:_|:Part Number", Naming(cfg.SheetMetalFileNaming))
        cfg = LoadConfig("LaserCut", names)
        Assert.Equal("#settings#:_|:Part Number|:Material", Naming(cfg.SheetMetalFileNaming))
        Assert.Equal("Drawing", cfg.PdfFileNaming(0).Suffix)
    End Sub

    <Fact>
    Public Sub ANamingChangeAppliedInTheSettingsNamesTheExportedDxf()
        ' The sample project's configuration; in the dialog the material goes after the part
        ' number, with "_" between.
        Directory.CreateDirectory(Path.GetDirectoryName(LayersXml))
        ' The sample project's configuration is the starting point, so the exported name below
        ' starts from its existing part number entry.
        File.Copy(Path.Combine(Sample("Design Data"), "Eldevo", "DXFlayers.xml"), LayersXml)
        Dim f = OpenSettings()
        AddNaming(f, "Material")
        Ctl(Of TextBox)(f, "txtSeparator").Text = "_"
        Click(f, "btnApplySettings_Click")
        f.Dispose()

        ' The Publish Tool on the sample assembly exports the bracket's flat pattern.
        For Each s In {"Frame.iam", "Plate.ipt", "Bracket.ipt", "Shaft.ipt"}
            File.Copy(Sample(s), Path.Combine(designData, s))
        Next
        app.Documents.Open(Path.Combine(designData, "Frame.iam"), True)
        ' This relies on theTool having been created by the OpenSettings call above.
        Run(theTool, "StartPublishTool")
        ' Last picks the most recently opened export dialog.
        Dim export = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = "frmSheetMetalExport")
        Try
            Application.DoEvents()
            Dim outFolder = Directory.CreateDirectory(Path.Combine(designData, "out")).FullName
            For Each r As DataGridViewRow In Ctl(Of DataGridView)(export, "DataGridView1").Rows
                ' Column 1 is set True only for the Bracket row, so only that row is exported.
                r.Cells(1).Value = CStr(r.Cells(0).Value) = "Bracket"
            Next
            Ctl(Of RadioButton)(export, "rbnFlatPatternFolder").Checked = True
            Ctl(Of ComboBox)(export, "cboFlatPatternMap").Text = outFolder
            Ctl(Of TabControl)(export, "TabControlExport").SelectedIndex = 0
            Ctl(Of RadioButton)(export, "rbnExportOptionsDXF").Checked = True
            WithDialogsClosed(Sub() Ctl(Of Button)(export, "btnExportFlatPattern").PerformClick())
            ' Bracket's part number BR-100, the delimiter _ and its material Steel give
            ' BR-100_Steel.dxf.
            Assert.Equal({"BR-100_Steel.dxf"}, Directory.GetFiles(outFolder).Select(Function(x) Path.GetFileName(x)))
        Finally
            export.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DeletingAConfigurationRemovesItFromDXFlayersXml()
        WriteLayers("Default", "Laser")
        Dim f = OpenSettings()
        Ctl(Of ComboBox)(f, "cboLayerConfig").SelectedItem = "Laser"
        Click(f, "btnDeleteConfig_Click")
        f.Dispose()

        Assert.Equal({"Publish Tool"}, shown)   ' "Are you sure?", closed
        Assert.Equal({"Default"}, XDocument.Load(LayersXml).Root.Elements().Select(Function(e) e.Name.LocalName))
    End Sub

    <Fact>
    Public Sub ApplyKeepsTheJobsFolderOfTheConfiguration()
        WriteLayers("Default")
        Dim doc = XDocument.Load(LayersXml)
        ' Adds a jobs folder to the Default configuration that the dialog never shows, to check
        ' that Apply keeps it.
        doc.Root.<Default>.Single().Add(<FileLocationJobs Folder="/srv/jobs"/>)
        doc.Save(LayersXml)
        Dim f = OpenSettings()
        Ctl(Of TextBox)(f, "txtSeparator").Text = "_"
        Click(f, "btnApplySettings_Click")
        f.Dispose()

        Dim cfg = XDocument.Load(LayersXml).Root.<Default>.Single()
        ' The first SheetMetalFileNaming entry is the #settings# one, so its Value is the
        ' delimiter, which changes from - to _.
        Assert.Equal("_|/srv/jobs", cfg.<SheetMetalFileNaming>.First().@Value & "|" & cfg.<FileLocationJobs>.@Folder)
    End Sub

    <Fact>
    Public Sub AWorkCentreIsSavedToWorkcentersXml()
        Dim f = OpenSettings()
        AddNaming(f, "Part Number")
        ' A row typed under the built-in ones, then its Edit Filter button.
        Dim grid = Ctl(Of DataGridView)(f, "dgvWorkCenters")
        ' The new row's name goes in column 2; a click on column 3 opens the filter dialog
        ' modally, where onForm fills the first condition and presses OK.
        Dim row = grid.Rows.Add()
        grid.CurrentCell = grid.Rows(row).Cells(2)
        grid.Rows(row).Cells(2).Value = "Laser"
        Run(f, "dgvWorkCenters_CellClick", {grid, New DataGridViewCellEventArgs(3, row)},
            onForm:=Sub(filters)
                        Ctl(Of ComboBox)(filters, "cboProperty1").Text = "Material"
                        Ctl(Of TextBox)(filters, "txtValue1").Text = "Steel"
                        Ctl(Of Button)(filters, "btnOkFilter").PerformClick()
                    End Sub)
        Click(f, "btnApplySettings_Click")
        f.Dispose()

        Assert.Empty(shown)
        Dim wcFile = Path.Combine(designData, "Eldevo", "Workcenters.xml")
        Dim wc = XDocument.Load(wcFile).Root.Elements("Workcenter").Single()
        ' The defaults come out as Operator AND, Type All and Condition 0, alongside the Material
        ' and Steel values typed in.
        Assert.Equal("Laser|AND|All|Material|0|Steel", String.Join("|", wc.@Name, wc.@Operator, wc.@Type, wc.<Item>.@Property, wc.<Item>.@Condition, wc.<Item>.@Value))
        ' Listed again when the dialog opens next time; a Profiles work centre edited again keeps its type.
        Dim xml = XDocument.Load(wcFile)
        ' Changing the saved Type to Profiles checks that a second edit and Apply keep it rather
        ' than resetting it.
        xml.Root.<Workcenter>.@Type = "Profiles"
        xml.Save(wcFile)
        f = OpenSettings()
        grid = Ctl(Of DataGridView)(f, "dgvWorkCenters")
        ' The row is found by name because the built-in rows come first.
        row = grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(2).Value) = "Laser").Index
        Run(f, "dgvWorkCenters_CellClick", {grid, New DataGridViewCellEventArgs(3, row)},
            onForm:=Sub(filters)
                        Ctl(Of TextBox)(filters, "txtValue1").Text = "Stainless"
                        Ctl(Of Button)(filters, "btnOkFilter").PerformClick()
                    End Sub)
        Click(f, "btnApplySettings_Click")
        f.Dispose()
        wc = XDocument.Load(wcFile).Root.Elements("Workcenter").Single()
        Assert.Equal("Profiles|Stainless", wc.@Type & "|" & wc.<Item>.@Value)
    End Sub

    <Fact>
    Public Sub TheUnfoldListKeepsEveryNumericRow()
        Dim linear = Path.Combine(designData, "Bend Tables", "Linear.csv")
        Directory.CreateDirectory(Path.GetDirectoryName(linear))
        ' The dialog lists all three rows, so row index 2 is C; on Apply the non-numeric B row is
        ' dropped and C is saved with 2.5; one message box captioned Publish Tool appears along
        ' the way.
        File.WriteAllLines(linear, {"A;1", "B;x", "C;2"})
        Dim f = OpenSettings()
        AddNaming(f, "Part Number")
        Ctl(Of DataGridView)(f, "DataGridView2").Rows(2).Cells(1).Value = "2.5"
        Click(f, "btnApplySettings_Click")
        f.Dispose()
        Assert.Equal({"A;1", "C;2.5"}, File.ReadAllLines(linear))
        Assert.Equal({"Publish Tool"}, shown)
    End Sub

    <Fact>
    Public Sub UserSettingsAreExportedAndImported()
        Dim exported = Path.Combine(designData, "Mine.EldeVoSettings")
        Dim f = OpenSettings()
        AddNaming(f, "Part Number")
        Ctl(Of TextBox)(f, "txtExtendsExpression").Text = "=<G_L>+10 x <XB>"
        Ctl(Of NumericUpDown)(f, "txtDXFsize").Value = 4.5D
        Click(f, "btnApplySettings_Click")
        Run(f, "btnExportSettings_Click", {Nothing, EventArgs.Empty}, fileName:=exported)
        f.Dispose()
        ' Each exported line has the form type;name;value.
        Assert.Contains("System.String;Plaatuitslag;=<G_L>+10 x <XB>", File.ReadAllLines(exported))

        ' Another user: an empty store, then the import.
        File.Delete(SettingsFile)
        f = OpenSettings()
        Run(f, "btnImportSettings_Click", {Nothing, EventArgs.Empty}, fileName:=exported)
        f.Dispose()
        Dim store = XDocument.Load(SettingsFile).Root
        Assert.Equal("=<G_L>+10 x <XB>|4.5", store.<Plaatuitslag>.Value & "|" & store.<DXFtextHeight>.Value)
        ' One message box comes from the export and one from the import.
        Assert.Equal({"Publish Tool Settings", "Publish Tool Settings"}, shown)
    End Sub

    <Fact>
    Public Sub AnInvalidCharacterInTheDelimiterIsRefused()
        WriteLayers("Default")
        Dim f = OpenSettings()
        Dim box = Ctl(Of TextBox)(f, "txtSeparator")
        ' Calling the Text setter through Run lets the message box it raises be closed and
        ' recorded; the box ends up holding -, the loaded delimiter, rather than -/.
        Run(box, "set_Text", {"-/"})
        Assert.Equal("-", box.Text)
        Assert.Equal({"Delimiter"}, shown)
        f.Dispose()
    End Sub
End Class
