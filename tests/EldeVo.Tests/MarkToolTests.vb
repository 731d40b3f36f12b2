Imports System.IO
Imports System.Reflection
Imports Inventor.StandIn

''' <summary>The Mark Tool (MineVo) on the sample sheet-metal part, started as the add-in's Mark button does.</summary>
Public Class MarkToolTests
    ''' <summary>
    ''' The mark is tagged with this attribute set and attribute name; FindObjects on the pair finds
    ''' the placed mark.
    ''' </summary>
    Private Const MarkSet As String = "Eldevo14725"
    Private Const MarkName As String = "EldevoMark"

    ''' <summary>A copy of the sample sheet-metal part, opened in a new stand-in application.</summary>
    Private Shared Function OpenPart(app As InventorApplication, Optional file As String = Nothing) As PartDocumentImpl
        If file Is Nothing Then
            ' Without a file, the sample is copied into a new GUID-named temp folder, so saving
            ' never touches the sample itself.
            Dim folder = Path.Combine(Path.GetTempPath(), "MarkToolTests-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(folder)
            file = Path.Combine(folder, "Bracket.ipt")
            IO.File.Copy(Sample("Bracket.ipt"), file)
        End If
        ' With a file given, such as one from SavedPartWithMark, that saved copy is opened in the
        ' new application.
        Return app.Documents.Open(file, True)
    End Function

    ''' <summary>The settings the tool reads: the whole Part Number, no A-side question.</summary>
    Private Shared Sub MarkSettings()
        ' An existing store is kept and only these five elements are set, so its other settings
        ' survive.
        Dim store = If(IO.File.Exists(SettingsFile), XDocument.Load(SettingsFile), New XDocument(New XElement("Settings")))
        store.Root.SetElementValue("MarkProperty", "Part Number")
        store.Root.SetElementValue("AsideCheck", "False")
        store.Root.SetElementValue("RemoveFirstChars", "0")
        store.Root.SetElementValue("RemoveLastChars", "0")
        ' The edit test reads "3 mm" back from cboSize.
        store.Root.SetElementValue("MarkFontSize", "3 mm")
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        store.Save(SettingsFile)
    End Sub

    ''' <summary>Starts the tool as StandardAddInServer's Mark button does and lets the form load,
    ''' pick the face and show the preview.</summary>
    Private Shared Function StartMarkTool(app As InventorApplication, license As String) As Form
        MarkSettings()
        ' Loading from bytes keeps the DLL file unlocked while the tests run.
        Dim assy = Assembly.Load(IO.File.ReadAllBytes(Path.Combine(AddInFolder, "MineVo.dll")))
        Dim tool As Object = Activator.CreateInstance(assy.GetType("MineVo.clsDefaultClass"))
        ' tool is typed as Object, so these assignments are late-bound; a renamed member fails
        ' only at run time.
        tool.IV = app
        tool.AssyPath = AddInFolder
        tool.CommonFilesPath = Path.Combine(RepoRoot, "out", "common-files")
        tool.License = license
        ' StartMarkTool is invoked with no arguments.
        tool.GetType().GetMethod("StartMarkTool").Invoke(tool, Nothing)
        ' The tool's form lives in a dockable window; Single requires exactly one window named
        ' "frmmark-01", and its child is the form.
        Dim form As Form = app.UserInterfaceManagerImpl.DockableWindowsImpl.List.Single(Function(w) w.InternalName = "frmmark-01").Child
        ' The count of passes is fixed, so if loading needs more messages, the assertions see a
        ' form that has not finished.
        For i = 1 To 20
            System.Windows.Forms.Application.DoEvents()
        Next
        Return form
    End Function

    Private Shared Function Ctl(Of T As Control)(form As Form, name As String) As T
        ' Find with True also searches nested containers, and Single throws unless exactly one
        ' control has that name.
        Return form.Controls.Find(name, True).Single()
    End Function

    Private Shared Function Marks(part As PartDocumentImpl) As List(Of MarkFeatureImpl)
        ' This is the part's live list, so it reflects any mark added or removed after the call.
        Return part.Definition.FeaturesImpl.MarkFeaturesImpl.List
    End Function

    ''' <summary>Places a mark on a fresh copy of the sample and saves it; returns the file.</summary>
    Private Shared Function SavedPartWithMark() As String
        Dim app As New InventorApplication()
        Dim part = OpenPart(app)
        Using form = StartMarkTool(app, "True;False")
            Ctl(Of Button)(form, "btnOK").PerformClick()
        End Using
        ' Saving means a new application can reopen a part that already holds the mark.
        part.Save()
        Return part.FullFileName
    End Function

    <Fact>
    Public Sub OkPlacesAMarkWithThePartNumberThatTheSavedPartHolds()
        Dim app As New InventorApplication()
        Dim part = OpenPart(app)
        Using form = StartMarkTool(app, "True;False")
            Ctl(Of Button)(form, "btnOK").PerformClick()
        End Using

        Dim mark = Marks(part).Single()
        Assert.Equal("BR-100", mark.Text)
        Assert.Equal("Eldevo Mark", mark.Style.Name)
        ' (1) reads the first object found, because the collection is indexed from one.
        Assert.Same(mark, part.AttributeManager.FindObjects(MarkSet, MarkName)(1))

        part.Save()
        Dim saved = XDocument.Load(part.FullFileName).Root.Element("Sketches").Element("Sketch")
        Assert.Equal("1", saved.Attribute("face").Value)
        ' The TextBox value is wrapped in <t> and parsed, and the parsed Value is the plain text
        ' without any markup.
        Assert.Equal("BR-100", XElement.Parse("<t>" & saved.Element("TextBox").Value & "</t>").Value)
        ' The mark's attribute in the saved file holds the Part Number too.
        Assert.Equal("BR-100", saved.Element("Mark").Element("AttributeSet").Element("Attribute").Value)
    End Sub

    <Fact>
    Public Sub EditingTheTextOfALoadedMarkChangesTheMark()
        Dim app As New InventorApplication()
        Dim part = OpenPart(app, SavedPartWithMark())
        Using form = StartMarkTool(app, "True;False")
            ' For a part that already has a mark, the form loads the mark's text and the size that
            ' was saved with it.
            Assert.Equal("BR-100", Ctl(Of TextBox)(form, "TextBox1").Text)
            Assert.Equal("3 mm", Ctl(Of ComboBox)(form, "cboSize").Text)
            Ctl(Of TextBox)(form, "TextBox1").Text = "BR-100-A"
            Ctl(Of Button)(form, "btnUpdateText").PerformClick()
            Assert.Equal("BR-100-A", Marks(part).Single().Text)
            ' A new size changes the size only, even where the text holds the old size's digits.
            Ctl(Of TextBox)(form, "TextBox1").Text = "BR-0.3"
            Ctl(Of Button)(form, "btnUpdateText").PerformClick()
            Ctl(Of ComboBox)(form, "cboSize").SelectedItem = "5 mm"
        End Using

        ' This is checked after the form has been disposed.
        Assert.Equal("BR-0.3", Marks(part).Single().Text)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheMarkAndItsSketch()
        Dim app As New InventorApplication()
        Dim part = OpenPart(app, SavedPartWithMark())
        Using form = StartMarkTool(app, "True;False")
            Ctl(Of Button)(form, "btnDelete").PerformClick()
            ' With no part picked, another property is only chosen for the next pick.
            Ctl(Of ComboBox)(form, "cboProperty").SelectedItem = "Description"
        End Using

        Assert.Empty(Marks(part))
        ' The attribute tag is removed together with the mark.
        Assert.Equal(0, part.AttributeManager.FindObjects(MarkSet, MarkName).Count)
        part.Save()
        ' After saving, the file has no Sketches element at all.
        Assert.Null(XDocument.Load(part.FullFileName).Root.Element("Sketches"))
    End Sub

    <Fact>
    Public Sub WithoutLicenceTheToolPlacesNothing()
        Dim app As New InventorApplication()
        Dim part = OpenPart(app)
        Using form = StartMarkTool(app, "False;False")
            Assert.False(Ctl(Of Button)(form, "btnOK").Enabled)
            ' Without a licence, OK and the text group are disabled.
            Assert.False(Ctl(Of GroupBox)(form, "grpText").Enabled)
        End Using

        Assert.Empty(Marks(part))
        ' No client graphics remain, so no preview was drawn either.
        Assert.Empty(part.Definition.ClientGraphicsImpl.List)
    End Sub
End Class
