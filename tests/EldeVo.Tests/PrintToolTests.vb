Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Inventor.StandIn

''' <summary>
''' The Print Tool (SolraLio): started as the add-in starts it (Lib\SolraLio.dll loaded from its
''' bytes, clsDefaultClass.StartPrintTool), its modal dialog driven from a timer. The save dialog and
''' the message box it opens are answered from a second timer, as a user would: type the file name,
''' press Save; press OK. Every test starts and ends with the settings store as it was.
''' </summary>
Public Class PrintToolTests
    Implements IDisposable

    Private ReadOnly _settingsBefore As Byte()

    Public Sub New()
        _settingsBefore = If(File.Exists(SettingsFile), File.ReadAllBytes(SettingsFile), Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _settingsBefore Is Nothing Then File.Delete(SettingsFile) Else File.WriteAllBytes(SettingsFile, _settingsBefore)
    End Sub

    ''' <summary>Writes settings of section "frmPrint" into the store, as the dialog saves them.</summary>
    Private Shared Sub Settings(ParamArray values As String())
        Dim store = If(File.Exists(SettingsFile), XDocument.Load(SettingsFile), New XDocument(New XElement("Settings")))
        For i = 0 To values.Length - 1 Step 2
            store.Root.SetElementValue(values(i), values(i + 1))
        Next
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        store.Save(SettingsFile)
    End Sub

    Private Shared Function OpenBracketDrawing() As InventorApplication
        Dim app As New InventorApplication()
        app.Documents.Open(Sample("Bracket.idw"), True)
        Return app
    End Function

    ''' <summary>Starts the tool as the add-in's button does and runs drive on the open dialog.</summary>
    Private Shared Sub StartPrintTool(app As InventorApplication, drive As Action(Of Form))
        Dim assy = Assembly.Load(File.ReadAllBytes(Path.Combine(AddInFolder, "Lib", "SolraLio.dll")))
        Dim tool As Object = Activator.CreateInstance(assy.GetType("SolraLio.clsDefaultClass"))
        tool.IV = app
        tool.AssyPath = AddInFolder
        tool.CommonFilesPath = Path.Combine(RepoRoot, "out", "common-files")
        tool.License = "False;False"
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = "frmPrint")
                                   If dialog Is Nothing Then Return
                                   timer.Stop()
                                   Try
                                       drive(dialog)
                                   Catch ex As Exception
                                       failure = ex
                                   End Try
                                   If Not dialog.IsDisposed AndAlso dialog.Visible Then dialog.Close()
                               End Sub
        AnswerFailure = Nothing
        timer.Start()
        tool.GetType().GetMethod("StartPrintTool").Invoke(tool, Nothing)
        timer.Dispose()
        If AnswerFailure IsNot Nothing Then Throw AnswerFailure
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>Answers the next modal window opened over the dialog (save dialog, message box).</summary>
    Private Shared Sub AnswerNextWindow(answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim window = Application.OpenForms.Cast(Of Form).LastOrDefault()
                                   If window Is Nothing OrElse window.Name = "frmPrint" Then Return
                                   timer.Stop()
                                   timer.Dispose()
                                   Try
                                       answer(window)
                                   Catch ex As Exception
                                       ' A window that cannot be answered is closed, so the test fails instead of hanging.
                                       AnswerFailure = ex
                                       window.Close()
                                   End Try
                               End Sub
        timer.Start()
    End Sub

    Private Shared AnswerFailure As Exception

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    <Fact>
    Public Sub PdfOfTheTwoSheetDrawingHasTwoPages()
        Settings("PDFAllSheets", "True", "PDFResolution2", "400")
        Dim app = OpenBracketDrawing()
        Dim pdf = Path.Combine(Path.GetTempPath(), "PrintToolTests-" & Guid.NewGuid().ToString("N") & ".pdf")
        Dim suggested As String = Nothing
        Try
            StartPrintTool(app, Sub(dialog)
                                    Assert.Equal("SolraLio Tool - [Bracket.idw]", dialog.Text)
                                    Assert.True(Find(Of CheckBox)(dialog, "chkPDFAllSheets").Checked)
                                    AnswerNextWindow(Sub(saveAs)
                                                         Dim nameBox = AllControls(saveAs).OfType(Of ComboBox).First(Function(c) c.Text = "Bracket")
                                                         suggested = nameBox.Text
                                                         nameBox.Text = pdf
                                                         AllControls(saveAs).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                                                     End Sub)
                                    ' Mono's save dialog opens in the folder it used last (another test's, perhaps
                                    ' deleted since) and refuses to save from a missing one: open it where the
                                    ' file goes, as a user would browse there.
                                    Dim saveDialog As SaveFileDialog = dialog.GetType().GetProperty("SaveFileDialog1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
                                    saveDialog.InitialDirectory = Path.GetDirectoryName(pdf)
                                    Find(Of Button)(dialog, "btnPrintPDF").PerformClick()
                                End Sub)

            Assert.Equal("Bracket", suggested)
            Dim content = File.ReadAllText(pdf, System.Text.Encoding.ASCII)
            Assert.StartsWith("%PDF-", content)
            Assert.Equal(2, Regex.Matches(content, "/Type /Page\b(?!s)").Count)
            Assert.Contains("(Sheet:1)", content)
            Assert.Contains("(Sheet:2)", content)
        Finally
            File.Delete(pdf)
        End Try
    End Sub

    <Fact>
    Public Sub A4SubmitsThePrintWithTheA4Settings()
        Dim printer = "A4 printer " & Guid.NewGuid().ToString("N")
        Settings("Printer", printer, "A4AllColorsAsBlack", "True", "A4PrintAllSheets", "False", "A4ModelScale", "True")
        Dim app = OpenBracketDrawing()
        Dim spool = DrawingPrintManagerImpl.SpoolFile(printer)
        Try
            StartPrintTool(app, Sub(dialog) Find(Of Button)(dialog, "btnPrintA4").PerformClick())

            Dim job = File.ReadAllText(spool)
            Assert.Contains("Printer=" & printer, job)
            Assert.Contains("PaperSize=kPaperSizeA4", job)
            ' Sheet 1 of the drawing is landscape; only the current sheet; "Model 1:1" prints full scale.
            Assert.Contains("Orientation=kLandscapeOrientation", job)
            Assert.Contains("PrintRange=kPrintCurrentSheet", job)
            Assert.Contains("ScaleMode=kPrintFullScale", job)
            Assert.Contains("AllColorsAsBlack=True", job)
            Assert.Contains("Sheets=1", job)
            Assert.Contains("Sheet=Sheet:1;", job)
        Finally
            File.Delete(spool)
        End Try
    End Sub

    <Fact>
    Public Sub A4WithoutAPrinterAsksForOneAndPrintsNothing()
        Settings("Printer", "")
        Dim app = OpenBracketDrawing()
        Dim caption As String = Nothing
        StartPrintTool(app, Sub(dialog)
                                AnswerNextWindow(Sub(box)
                                                     caption = box.Text
                                                     box.Close()
                                                 End Sub)
                                Find(Of Button)(dialog, "btnPrintA4").PerformClick()
                                ' The dialog stays open for the user to pick a printer.
                                Assert.True(dialog.Visible)
                            End Sub)

        Assert.Equal("EldeVo", caption)
        Assert.Null(CType(app.ActiveDocumentImpl.PrintManager, DrawingPrintManagerImpl).LastJob)
    End Sub
End Class
