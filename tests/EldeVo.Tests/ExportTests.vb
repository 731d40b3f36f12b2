Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq
Imports Inventor.StandIn

''' <summary>The export dialog's Export button, driven as the user does: tick rows, choose the
''' tab's option and the folder, click.</summary>
Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temp folder named with a new GUID, so copied samples and
    ''' exported files never collide between tests; Dispose deletes it.
    ''' </summary>
    Private ReadOnly _work As String = Path.Combine(Path.GetTempPath(), "EldeVoExport-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _out As String
    ''' <summary>
    ''' Holds the last dialog opened by Open, so Dispose can close it.
    ''' </summary>
    Private _form As Form

    Public Sub New()
        _out = Path.Combine(_work, "out")
        Directory.CreateDirectory(_out)
        ' The tests work on copies because some of them edit a sample (Bracket.ipt's ERP property)
        ' or add files beside one (Plate.idw).
        For Each f In {"Frame.iam", "Plate.ipt", "Bracket.ipt", "Shaft.ipt", "Bracket.idw"}
            File.Copy(Sample(f), Path.Combine(_work, f))
        Next
        ' The project's layer configuration, with the text layer on and a text line on the DXF.
        Dim layers = XDocument.Load(Path.Combine(Sample("Design Data"), "Eldevo", "DXFlayers.xml"))
        ' Every change below goes into the Default element.
        Dim def = layers.Root.Element("Default")
        ' Single throws unless exactly one Layer has the InternalName "Text lines", so a changed
        ' sample configuration fails here instead of further on.
        def.Elements("Layer").Single(Function(l) l.@InternalName = "Text lines").@Status = "1"
        ' The ID "PN: " followed by the part's Part Number is what produces the line
        ' "{\Fmonotxt|c0;PN: BR-100}" asserted in the DXF test.
        def.Add(New XElement("TextOnDXF", New XAttribute("ID", "PN: "), New XAttribute("Value", "Part Number"), New XAttribute("Suffix", "")))
        ' XMLoutput points at _work\share\ with user "u" and password "p"; the BOM XML test
        ' expects a copy on that share, and the credentials test removes User and Password again.
        def.Add(New XElement("Setting", New XAttribute("ID", "XMLoutput"), New XAttribute("Value", Path.Combine(_work, "share") & "\"), New XAttribute("User", "u"), New XAttribute("Password", "p")))
        Directory.CreateDirectory(Path.Combine(_work, "Design Data", "Eldevo"))
        ' Tests that change the configuration reload and resave this copy, never the sample's own
        ' file.
        layers.Save(Path.Combine(_work, "Design Data", "Eldevo", "DXFlayers.xml"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' _form is Nothing when no dialog was opened, and ?. then skips Close.
        _form?.Close()
        Try
            ' The folder is deleted recursively; an IOException, for example from a file still
            ' held open, is swallowed so it leaves the folder behind instead of failing the test.
            Directory.Delete(_work, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>Opens the sample (copied) and starts the tool as the add-in does, licensed.</summary>
    Private Function Open(sample As String, Optional license As String = "True;False") As Form
        Dim app As New InventorApplication() With {.MainWindow = New Form()}
        app.Documents.Open(Path.Combine(_work, sample), True)
        ' The licence defaults to "True;False"; the unlicensed test passes "False;False" instead.
        _form = StartPublishTool(app, license)
        Return _form
    End Function

    ''' <summary>Sets one of the dialog's user settings (Config) as the settings dialog would.</summary>
    Private Shared Sub SetSetting(form As Form, name As String, value As Object)
        ' mySettings is a private instance field of the form; if it is renamed, GetField returns
        ' Nothing and GetValue throws a NullReferenceException.
        Dim settings = form.GetType().GetField("mySettings", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
        ' The property is set by name, so value must match its type, for example a Boolean for
        ' InsertFileName.
        settings.GetType().GetProperty(name).SetValue(settings, value)
    End Sub

    Private Shared Function Ctl(Of T)(form As Form, name As String) As T
        ' Designer controls declared WithEvents compile to non-public properties, so GetProperty
        ' finds each control by the name it has in the designer, and CType casts the result to T.
        Return CType(form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), T)
    End Function

    ''' <summary>Export into _out, ticking the rows whose name is given, on tab page `tab` with the
    ''' radio button `optionName`.</summary>
    Private Sub Export(form As Form, tab As Integer, optionName As String, ParamArray rows As String())
        Dim grid = Ctl(Of DataGridView)(form, "DataGridView1")
        For Each r As DataGridViewRow In grid.Rows
            ' Column 0 holds the row's name and column 1 its tick box. Every row is set, so any
            ' row not named is unticked, and an empty list unticks them all.
            r.Cells(1).Value = rows.Contains(CStr(r.Cells(0).Value))
        Next
        ' The output goes to the folder typed into cboFlatPatternMap, which here is _out.
        Ctl(Of RadioButton)(form, "rbnFlatPatternFolder").Checked = True
        Ctl(Of ComboBox)(form, "cboFlatPatternMap").Text = _out
        ' As the tests use it, tab 0 holds the model formats (DXF, STEP, IGES), tab 1 PDF and tab
        ' 2 the BOM formats (XML, CSV); the tab is chosen before its radio button is checked.
        Ctl(Of TabControl)(form, "TabControlExport").SelectedIndex = tab
        Ctl(Of RadioButton)(form, optionName).Checked = True
        WithDialogsClosed(Sub() Ctl(Of Button)(form, "btnExportFlatPattern").PerformClick())
    End Sub

    <Fact>
    Public Sub TwoTickedSheetMetalPartsGiveTwoDxfFilesOnTheConfiguredLayersWithTheirText()
        Dim form = Open("Frame.iam")
        SetSetting(form, "InsertFileName", True)     ' the part's text goes on the DXF
        Dim grid = Ctl(Of DataGridView)(form, "DataGridView1")
        For Each r As DataGridViewRow In grid.Rows
            r.Cells(11).Value = True     ' bend lines
        Next
        Export(form, 0, "rbnExportOptionsDXF", "Bracket", "Plate")

        ' The names come from the parts' Part Numbers (BR-100, PL-200), not from Bracket.ipt and
        ' Plate.ipt; sorting them keeps the check independent of export order.
        Assert.Equal({"BR-100.dxf", "PL-200.dxf"}, Directory.GetFiles(_out).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Dim bracket = File.ReadAllLines(Path.Combine(_out, "BR-100.dxf"))
        ' The flat pattern on the configuration's layers; the text layer and the part's text
        ' added by the post-processing; the revision comment at the top.
        Assert.Contains("CONTOUR", bracket)
        Assert.Contains("BEND_UP", bracket)
        Assert.Contains("TEXT", bracket)
        Assert.Contains("{\Fmonotxt|c0;PN: BR-100}", bracket)
        ' In DXF, 999 is the group code for a comment, so the revision text is on the line that
        ' follows it.
        Assert.Equal("999", bracket(0))
        Assert.StartsWith("REVISIONID=", bracket(1))
        Dim plate = File.ReadAllLines(Path.Combine(_out, "PL-200.dxf"))
        Assert.Contains("INTERIOR", plate)
        ' Plate's flat pattern must hold exactly four CIRCLE entities.
        Assert.Equal(4, plate.Count(Function(l) l = "CIRCLE"))
        Assert.Contains("{\Fmonotxt|c0;PN: PL-200}", plate)
    End Sub

    <Fact>
    Public Sub AFolderStructureOnAPropertyPutsAPartWithoutItInTheLabelsFolder()
        Dim layersFile = Path.Combine(_work, "Design Data", "Eldevo", "DXFlayers.xml")
        Dim layers = XDocument.Load(layersFile)
        ' TopFolder names the property whose value gives the output subfolder. Without that
        ' property, Bracket goes into a folder named after the property itself, "ERP_Nummer", and
        ' no second level is added.
        layers.Root.Element("Default").Add(<CreateFolderStructure Set="True" TopFolder="ERP_Nummer" SubFolder="Nothing"/>)
        layers.Save(layersFile)
        Dim bracket = Path.Combine(_work, "Bracket.ipt")
        ' The exact Property element is cut out of the copied part; if the sample's text differs,
        ' Replace changes nothing and the folder assertion fails.
        File.WriteAllText(bracket, File.ReadAllText(bracket).Replace("<Property name=""ERP_Nummer"" id=""2"" type=""String"">100245</Property>", ""))
        Export(Open("Frame.iam"), 0, "rbnExportOptionsDXF", "Bracket", "Plate")
        Assert.Equal({"100246/PL-200.dxf", "ERP_Nummer/BR-100.dxf"},
                     Directory.GetFiles(_out, "*.dxf", SearchOption.AllDirectories).Select(Function(f) f.Substring(_out.Length + 1).Replace("\", "/")).OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub ATickedPartsDrawingExportsToPdf()
        Dim form = Open("Frame.iam")
        SetSetting(form, "PDFSheetRange", False)     ' all sheets
        Export(form, 1, "rbnExportOptionsPDF", "Bracket")
        Dim pdf = Directory.GetFiles(_out, "*.pdf").Single()
        Assert.Equal("BR-100.pdf", Path.GetFileName(pdf))     ' named from the model (PdfFileNaming)
        Assert.Equal(2, PdfTranslatorAddIn.PageCount(pdf))    ' Bracket.idw: two sheets, all printed
        ' With quantities on the PDF, a notes file that cannot be read adds no note.
        File.Delete(pdf)
        ' "<Notes" is malformed XML, so reading the notes file fails.
        File.WriteAllText(Path.Combine(_work, "Design Data", "Eldevo", "PdfNotes.xml"), "<Notes")
        SetSetting(form, "PrintQTYtoPDF", True)
        Export(form, 1, "rbnExportOptionsPDF", "Bracket")
        ' The same file name is written again and still has two pages, so the unreadable notes
        ' neither stop the export nor add a page.
        Assert.Equal(2, PdfTranslatorAddIn.PageCount(pdf))
    End Sub

    <Fact>
    Public Sub TheDrawingsGridMergesItsPdfsWhenAsked()
        ' Copying Bracket.idw gives Plate a two-sheet drawing as well, so the merge should hold 2
        ' + 2 = 4 pages.
        File.Copy(Path.Combine(_work, "Bracket.idw"), Path.Combine(_work, "Plate.idw"))
        Dim form = Open("Frame.iam")
        SetSetting(form, "PDFSheetRange", False)
        ' Pending window messages are handled before the grid selector is changed, as in the STEP
        ' test.
        Application.DoEvents()
        ' This switches to the grid whose rows are drawing files, which is why the rows below are
        ' named "Bracket.idw" and "Plate.idw".
        Ctl(Of ToolStripComboBox)(form, "tsCB0").ComboBox.SelectedValue = 202
        Ctl(Of CheckBox)(form, "chkMergerPDF").Checked = True
        Export(form, 1, "rbnExportOptionsPDF", "Bracket.idw", "Plate.idw")
        ' The merged file is named after the open assembly with "_merged" appended.
        Assert.Equal(4, PdfTranslatorAddIn.PageCount(Path.Combine(_out, "Frame_merged.pdf")))
    End Sub

    <Fact>
    Public Sub TheBomExportsToXml()
        ' The share of the XMLoutput setting, mapped with net.exe (stubs/Explorer, on PATH as the README starts the host).
        Environment.SetEnvironmentVariable("PATH", Path.Combine(RepoRoot, "stubs", "Explorer") & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        ' FullName gives the absolute path, which matches the XMLoutput value written in the
        ' constructor.
        Dim share = Directory.CreateDirectory(Path.Combine(_work, "share")).FullName
        ' The temp folder is shared, so files that already exist are listed here and removed with
        ' Except; Single then finds only the file from this export.
        Dim before = Directory.GetFiles(Path.GetTempPath(), "Frame*.xml")
        Dim form = Open("Frame.iam")
        Export(form, 2, "rbnExportBOM_XML", "Bracket", "Plate")
        ' Built in the temp folder, then copied to the share under the same name.
        Dim file = Directory.GetFiles(Path.GetTempPath(), "Frame*.xml").Except(before).Single()
        Try
            ' The copy on the share is matched to the temp file by file name.
            Dim xml = XDocument.Load(Directory.GetFiles(share).Single(Function(f) Path.GetFileName(f) = Path.GetFileName(file)))
            ' The main document first, then a Part a ticked row.
            Dim parts = xml.Root.Element("Parts").Elements("Part").Select(Function(p) p.Element("PartNumber").Value).ToList()
            Assert.Equal("FR-001", parts(0))
            Assert.Equal({"BR-100", "PL-200"}, parts.Skip(1).OrderBy(Function(p) p))
            ' Each item becomes "PartNumber|Quantity" and is sorted: Bracket 2, Plate 1.
            Assert.Equal({"BR-100|2", "PL-200|1"}, xml.Root.Element("BOMs").Element("BOM").Elements("Item").Select(Function(i) i.@PartNumber & "|" & i.@Quantity).OrderBy(Function(s) s))
        Finally
            ' The temp file lies outside _work, so Dispose would not remove it.
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub WithoutShareCredentialsTheBomXmlStaysInTheTempFolder()
        Dim layersFile = Path.Combine(_work, "Design Data", "Eldevo", "DXFlayers.xml")
        Dim layers = XDocument.Load(layersFile)
        ' Only the credentials are removed and the share path stays, so the missing User and
        ' Password are the only reason the copy does not happen.
        Dim share = layers.Root.Element("Default").Elements("Setting").Single(Function(s) s.@ID = "XMLoutput")
        share.Attribute("User").Remove()
        share.Attribute("Password").Remove()
        layers.Save(layersFile)
        Dim before = Directory.GetFiles(Path.GetTempPath(), "Frame*.xml")
        Export(Open("Frame.iam"), 2, "rbnExportBOM_XML", "Bracket")
        ' Single also proves that exactly one new XML file was built in the temp folder before it
        ' is deleted.
        IO.File.Delete(Directory.GetFiles(Path.GetTempPath(), "Frame*.xml").Except(before).Single())
        ' Nothing in this test creates the share folder, so its absence shows that nothing was
        ' copied there.
        Assert.False(Directory.Exists(Path.Combine(_work, "share")))
    End Sub

    <Fact>
    Public Sub TickedSheetMetalPartsExportToStepIgesAndFlatStepNamingThePart()
        Dim form = Open("Frame.iam")
        Export(form, 0, "rbnExportOptionsSTEP", "Bracket")
        ' The STEP file is named from the Part Number, just like the DXF.
        Dim stp = IO.File.ReadAllText(Path.Combine(_out, "BR-100.stp"))
        Assert.StartsWith("ISO-10303-21;", stp)
        Assert.Contains("FILE_NAME('BR-100.stp'", stp)
        ' The PRODUCT record carries the part number as its id, followed by the part's file name.
        Assert.Contains("PRODUCT('BR-100','Bracket.ipt','Bracket 2 mm'", stp)
        Export(form, 0, "rbnExportOptionsIGES", "Plate")
        Assert.Contains("PL-200.igs", IO.File.ReadAllText(Path.Combine(_out, "PL-200.igs")))
        ' Flat STEP: the flat body through SAT, imported and written as STEP; the SAT is removed.
        Export(form, 0, "rbnExportOptionsSTEPflat", "Plate")
        Assert.Contains("'Plate'", IO.File.ReadAllText(Path.Combine(_out, "PL-200.stp")))
        Assert.False(IO.File.Exists(Path.Combine(_out, "PL-200.sat")))
        ' IGES from the All Parts grid.
        Application.DoEvents()
        Ctl(Of ToolStripComboBox)(form, "tsCB0").ComboBox.SelectedValue = 200
        Export(form, 0, "rbnExportOptionsIGES", "Shaft")
        Assert.Contains("SH-020.igs", IO.File.ReadAllText(Path.Combine(_out, "SH-020.igs")))
    End Sub

    <Fact>
    Public Sub TheTickedRowsExportToACsvPartsList()
        ' The lines list the columns in order, and they come back joined with ";" as the CSV
        ' header.
        IO.File.WriteAllLines(Path.Combine(_work, "Design Data", "Eldevo", "CSVlist1.txt"), {"Part Number", "Qty", "Material"})
        Dim form = Open("Frame.iam")
        Export(form, 2, "rbnExportBOM_CSV", "Bracket", "Plate")
        Dim lines = IO.File.ReadAllLines(Path.Combine(_out, "Frame.csv"))
        Assert.Equal("Part Number;Qty;Material", lines(0))
        ' The rows are sorted so their order does not matter.
        Assert.Equal({"BR-100;2;Steel", "PL-200;1;Stainless Steel"}, lines.Skip(1).OrderBy(Function(l) l))
    End Sub

    <Fact>
    Public Sub WithoutTheLicenceTheDxfIsNotPostProcessed()
        Dim form = Open("Frame.iam", "False;False")
        SetSetting(form, "InsertFileName", True)
        For Each r As DataGridViewRow In Ctl(Of DataGridView)(form, "DataGridView1").Rows
            r.Cells(11).Value = True     ' bend lines asked for
        Next
        Export(form, 0, "rbnExportOptionsDXF", "Bracket")
        Dim dxf = File.ReadAllLines(Path.Combine(_out, "BR-100.dxf"))
        ' Lite: the flat pattern as written, no revision comment, no text, no bend lines.
        Assert.Equal("  0", dxf(0))
        Assert.Contains("CONTOUR", dxf)
        ' No formatted "{\F" text line is present at all.
        Assert.DoesNotContain(dxf, Function(l) l.StartsWith("{\F"))
        Assert.DoesNotContain("BEND_UP", dxf)
    End Sub

    <Fact>
    Public Sub WithNoRowTickedNothingIsExported()
        Dim form = Open("Frame.iam")
        ' No row names are passed, so Export unticks every row.
        Export(form, 0, "rbnExportOptionsDXF")
        ' Not a single file is written to _out.
        Assert.Empty(Directory.GetFiles(_out))
    End Sub

    <Fact>
    Public Sub SaveToFavoritesListsTheFolderAndRemoveTakesItOut()
        ' The favourites file sits beside the settings file; deleting it first means the first
        ' assertion sees only this folder.
        Dim favorites = Path.Combine(Path.GetDirectoryName(SettingsFile), "FavoriteLocations.txt")
        File.Delete(favorites)
        ' The folder box's menu, opened as a right-click opens it.
        Dim openMenu = Sub(form As Form)
                           Dim menu = Ctl(Of ContextMenuStrip)(form, "cmsCustomLocations")
                           ' The menu is shown and closed again, so each item's state is read
                           ' after it has been opened once.
                           menu.Show(Ctl(Of ComboBox)(form, "cboFlatPatternMap"), Point.Empty)
                           menu.Close()
                       End Sub
        Try
            Dim form = Open("Frame.iam")
            Ctl(Of ComboBox)(form, "cboFlatPatternMap").Text = _out
            openMenu(form)
            Ctl(Of ToolStripMenuItem)(form, "cmsiAddToFile").PerformClick()
            ' The file holds exactly one line: the folder.
            Assert.Equal({_out}, File.ReadAllLines(favorites))
            ' The next dialog's drop-down lists it; chosen, it can be removed and not saved again.
            form.Close()
            form = Open("Frame.iam")
            Dim folderBox = Ctl(Of ComboBox)(form, "cboFlatPatternMap")
            ' The drop-down is opened and shut before Items is read, as a user would open it.
            folderBox.DroppedDown = True
            folderBox.DroppedDown = False
            Assert.Equal({_out}, folderBox.Items.Cast(Of String))
            folderBox.SelectedIndex = 0
            openMenu(form)
            ' With a listed folder chosen, Delete is offered and Add is not, so the same folder
            ' cannot be listed twice.
            Assert.True(Ctl(Of ToolStripMenuItem)(form, "cmsiDeleteFromFile").Enabled)
            Assert.False(Ctl(Of ToolStripMenuItem)(form, "cmsiAddToFile").Enabled)
            Ctl(Of ToolStripMenuItem)(form, "cmsiDeleteFromFile").PerformClick()
            Assert.Empty(File.ReadAllLines(favorites))
        Finally
            ' Finally removes the favourites file even when an assertion fails.
            File.Delete(favorites)
        End Try
    End Sub
End Class
