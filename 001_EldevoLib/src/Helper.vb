Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Linq
Imports EldevoLib.SheetMetal

''' <summary>
''' String helper and the configuration helper of DXFlayers.xml (root Configurations, one child per
''' configuration, named by it). IV is the CAD application, late-bound.
''' </summary>
Public Class Helper
    ''' <summary>
    ''' Char.IsWhiteSpace also matches tabs, line breaks and Unicode spaces, so " A 1\t2 " becomes
    ''' "A12". Where is the LINQ extension, so a Nothing argument throws instead of returning an
    ''' empty string.
    ''' </summary>
    Public Function RemoveWhitespace(ByVal fullString As String) As String
        ' Removes every whitespace character, including ones inside the text.
        Return New String(fullString.Where(Function(x) Not Char.IsWhiteSpace(x)).ToArray())
    End Function

    Public Property IV As Object
    ''' <summary>Full path of DXFlayers.xml.</summary>
    Public Property LayersXML As String
    ''' <summary>Name of the current configuration.</summary>
    Public Property ExportConfig As String
    Public Property AppName As String = "Publish Tool"
    ''' <summary>The assembly the tool was started on.</summary>
    Public Property MainAssemblyDoc As Object
    ''' <summary>Names of the configurations in the file, filled by LoadConfig.</summary>
    Public ReadOnly Property AvailableConfigs As New BindingList(Of String)

    ''' <summary>Release year of the application, e.g. 2024 for "2024.2".</summary>
    Public ReadOnly Property iVersion As Integer
        Get
            ' Only the first four characters of the display version are kept and converted, so
            ' "2024.2" gives "2024" and then 2024. Each read goes to the live application object
            ' through late binding, so IV must be set before this property is used.
            Return CInt(CStr(IV.SoftwareVersion.DisplayVersion).Substring(0, 4))
        End Get
    End Property

    ''' <summary>Workcenters.xml, in the folder of DXFlayers.xml.</summary>
    Public ReadOnly Property WorkCentersXML As String
        Get
            ' The path is derived from LayersXML on every read, so LayersXML must be set first;
            ' "cfg\DXFlayers.xml" gives "cfg\Workcenters.xml".
            Return Path.Combine(Path.GetDirectoryName(LayersXML), "Workcenters.xml")
        End Get
    End Property

    ''' <summary>
    ''' Returning Nothing for a missing file is how LoadConfig, SaveConfig and IsConfigDirty tell
    ''' "no file yet" apart from a loaded document. A file that exists but is not well-formed XML
    ''' still makes XDocument.Load throw.
    ''' </summary>
    Private Function LoadFile() As XDocument
        If File.Exists(LayersXML) Then Return XDocument.Load(LayersXML)
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the configuration ExportConfig; a missing file or configuration gives the defaults.
    ''' Refreshes AvailableConfigs; with refreshList False an already filled list is kept.
    ''' </summary>
    Public Function LoadConfig(refreshList As Boolean) As ConfigSettings
        Dim doc = LoadFile()
        ' With refreshList False, the list is rebuilt only when it is empty. A filled list is left
        ' as it is, even if the file changed in the meantime.
        If refreshList OrElse AvailableConfigs.Count = 0 Then
            AvailableConfigs.Clear()
            If doc IsNot Nothing Then
                For Each c In doc.Root.Elements()
                    ' Only the local names of the root's direct children are listed, in document
                    ' order, so each configuration element counts once.
                    AvailableConfigs.Add(c.Name.LocalName)
                Next
            End If
        End If
        Dim el As XElement = Nothing
        ' An empty or Nothing ExportConfig, a missing file, or a missing configuration leaves el
        ' as Nothing. FromXml then returns a fresh ConfigSettings, so the caller always receives
        ' an object.
        If doc IsNot Nothing AndAlso Not String.IsNullOrEmpty(ExportConfig) Then el = doc.Root.Element(ExportConfig)
        Return FromXml(el)
    End Function

    ''' <summary>
    ''' Writes cfg as the configuration name, creating the file (root Configurations) or the
    ''' configuration when missing. Elements the settings do not hold (TopSide, …) are kept.
    ''' </summary>
    Public Function SaveConfig(cfg As ConfigSettings, isNew As Boolean, name As String) As Boolean
        Dim doc = LoadFile()
        ' Without a file, an empty Configurations root is built in memory. It reaches the disk
        ' only at the Save below.
        If doc Is Nothing Then doc = New XDocument(New XElement("Configurations"))
        Dim el = doc.Root.Element(name)
        If el Is Nothing Then
            el = New XElement(name)
            doc.Root.Add(el)
        End If
        ' known is a detached element holding the full serialized settings. Its children are the
        ' rows that replace their counterparts in the file.
        Dim known = ToXml(cfg, name)
        ' Setting rows are replaced by ID only, so rows of other tools (e.g. XMLoutput) stay.
        Dim names = known.Elements().Select(Function(e) e.Name).Where(Function(n) n <> "Setting").Distinct().ToList()
        Dim ids = known.Elements("Setting").Select(Function(e) CStr(e.Attribute("ID"))).ToList()
        ' Every existing child whose element name appears in known is removed, except Setting. For
        ' example, all Layer rows and the Format element are dropped, but only the Setting rows
        ' with the four IDs ToXml writes are dropped. A list that is empty in cfg contributes no
        ' name, so file rows of that name stay. Attributes on the configuration element itself,
        ' such as Code, are never touched.
        el.Elements().Where(Function(e) names.Contains(e.Name) OrElse (e.Name = "Setting" AndAlso ids.Contains(CStr(e.Attribute("ID"))))).Remove()
        ' known already has a parent, so LINQ to XML adds copies. The new rows are appended after
        ' anything that was kept, so element order in the file can change after a save.
        el.Add(known.Elements())
        ' CreateDirectory does nothing when the folder already exists. It makes the first save
        ' into a new folder possible.
        Directory.CreateDirectory(Path.GetDirectoryName(LayersXML))
        doc.Save(LayersXML)
        ' The name is added to the bound list only once, so saving an existing configuration does
        ' not duplicate it in the UI.
        If Not AvailableConfigs.Contains(name) Then AvailableConfigs.Add(name)
        Return True
    End Function

    ''' <summary>True when cfg differs from the configuration ExportConfig in the file.</summary>
    Public Function IsConfigDirty(cfg As ConfigSettings) As Boolean
        Dim doc = LoadFile()
        Dim el As XElement = Nothing
        If doc IsNot Nothing AndAlso Not String.IsNullOrEmpty(ExportConfig) Then el = doc.Root.Element(ExportConfig)
        ' Both sides pass through ToXml under the same dummy name "c". This makes the comparison
        ' order-stable and ignores anything FromXml does not read, such as other tools' Setting
        ' rows. A missing file or configuration therefore compares cfg against the defaults.
        Return Not XNode.DeepEquals(ToXml(cfg, "c"), ToXml(FromXml(el), "c"))
    End Function

    ''' <summary>
    ''' Returns def when el, the child element or the attribute is missing. An attribute that is
    ''' present but empty returns "" rather than def.
    ''' </summary>
    Private Shared Function Att(el As XElement, child As String, name As String, def As String) As String
        Dim a = el?.Element(child)?.Attribute(name)
        Return If(a Is Nothing, def, a.Value)
    End Function

    Private Shared Function Bool(value As String) As Boolean
        Dim b As Boolean
        ' The TryParse result is ignored, so Nothing, "" or "yes" give False. "true" and "True"
        ' both give True, which also accepts the lowercase values XAttribute writes for Booleans.
        Boolean.TryParse(value, b)
        Return b
    End Function

    Private Shared Function Setting(el As XElement, id As String) As String
        ' The first Setting row with a matching ID wins. Nothing is returned when the row or its
        ' Value attribute is absent.
        Return el?.Elements("Setting").FirstOrDefault(Function(s) CStr(s.Attribute("ID")) = id)?.Attribute("Value")?.Value
    End Function

    ''' <summary>
    ''' Each matching direct child becomes one new T filled by the delegate. A Nothing element gives
    ''' an empty list rather than Nothing.
    ''' </summary>
    Private Shared Function Rows(Of T As {New})(el As XElement, name As String, fill As Action(Of T, XElement)) As List(Of T)
        Dim list As New List(Of T)
        If el Is Nothing Then Return list
        For Each r In el.Elements(name)
            Dim item As New T
            fill(item, r)
            list.Add(item)
        Next
        Return list
    End Function

    Private Shared Function FromXml(el As XElement) As ConfigSettings
        Dim cfg As New ConfigSettings
        If el Is Nothing Then Return cfg
        cfg.Layers = Rows(Of LayerItem)(el, "Layer", Sub(i, r)
                                                         i.InternalName = CStr(r.Attribute("InternalName"))
                                                         i.Name = CStr(r.Attribute("Name"))
                                                         ' Val reads the leading number and yields 0 for
                                                         ' missing or non-numeric text, so Status "3x" gives
                                                         ' 3 and an absent Status gives 0.
                                                         i.Status = CInt(Val(CStr(r.Attribute("Status"))))
                                                         i.Color = CInt(Val(CStr(r.Attribute("Color"))))
                                                     End Sub)
        Dim naming = Sub(i As FileNamingItem, r As XElement)
                         i.ID = CStr(r.Attribute("ID"))
                         i.Value = CStr(r.Attribute("Value"))
                         i.Suffix = CStr(r.Attribute("Suffix"))
                     End Sub
        cfg.SheetMetalFileNaming = Rows(el, "SheetMetalFileNaming", naming)
        cfg.PdfFileNaming = Rows(el, "PdfFileNaming", naming)
        cfg.StepFileNaming = Rows(el, "StepFileNaming", naming)
        cfg.TextOnDXF = Rows(Of TextOnDxfItem)(el, "TextOnDXF", Sub(i, r)
                                                                    i.ID = CStr(r.Attribute("ID"))
                                                                    i.Value = CStr(r.Attribute("Value"))
                                                                    i.Suffix = CStr(r.Attribute("Suffix"))
                                                                End Sub)
        cfg.DrawingTemplates = Rows(Of DrawingTemplateItem)(el, "DrawingTemplate", Sub(i, r)
                                                                                       i.Type = CStr(r.Attribute("Type"))
                                                                                       i.File = CStr(r.Attribute("File"))
                                                                                       i.Config = CStr(r.Attribute("Config"))
                                                                                   End Sub)
        ' These three values are attributes of the configuration element itself, not of a child. A
        ' missing attribute becomes "".
        cfg.AvailableConfigInfo.Code = If(CStr(el.Attribute("Code")), "")
        cfg.AvailableConfigInfo.PropertyName = If(CStr(el.Attribute("Property")), "")
        cfg.AvailableConfigInfo.Value = If(CStr(el.Attribute("Value")), "")
        cfg.JobSettings.ShowOnTop = Bool(Att(el, "JobSettings", "ShowOnTop", "False"))
        cfg.JobSettings.JobNumber = Att(el, "JobSettings", "JobNumber", "")
        ' Passing the current property value as the default keeps the ConfigSettings initial value
        ' when the attribute is missing.
        cfg.Font = Att(el, "Text", "Font", cfg.Font)
        cfg.SplineSimplification = Att(el, "SplineSimplification", "Rougness", cfg.SplineSimplification)
        ' The four Setting IDs read here are the same four that ToXml writes and SaveConfig
        ' replaces. An absent MaxLengthFlatPattern gives 0.
        cfg.MaxLengthFlatPattern = CInt(Val(Setting(el, "MaxLengthFlatPattern")))
        cfg.UnfoldCheck = Bool(Setting(el, "UnfoldCheck"))
        cfg.ExportCSV = Bool(Setting(el, "ExportCSV"))
        cfg.ExportOrd = Bool(Setting(el, "ExportOrd"))
        cfg.TrimCenterLines = Bool(Att(el, "TrimCenterLines", "Set", "False"))
        With cfg.TrimBendLines
            .SetValue = Bool(Att(el, "TrimBendLines", "Set", "False"))
            .BendOffset = Att(el, "TrimBendLines", "BendOffset", .BendOffset)
            .BendUpLength = Att(el, "TrimBendLines", "BendUpLength", .BendUpLength)
            .BendDownLength = Att(el, "TrimBendLines", "BendDownLength", .BendDownLength)
        End With
        ' Both folder-structure elements share one attribute layout, so one loop body reads
        ' either, keyed by the element name in Item1.
        For Each pair In {Tuple.Create("CreateFolderStructure", cfg.CreateFolderStructure), Tuple.Create("CreateFolderStructureSTEP", cfg.CreateFolderStructureSTEP)}
            With pair.Item2
                .SetValue = Bool(Att(el, pair.Item1, "Set", "False"))
                .TopFolder = Att(el, pair.Item1, "TopFolder", .TopFolder)
                .SubFolder = Att(el, pair.Item1, "SubFolder", .SubFolder)
                .Suffix = Bool(Att(el, pair.Item1, "ThicknessSuffix", "False"))
            End With
        Next
        cfg.FormatSettings.DXF = Att(el, "Format", "DXF", cfg.FormatSettings.DXF)
        cfg.FormatSettings.STEP1 = Att(el, "Format", "STEP", cfg.FormatSettings.STEP1)
        cfg.FormatSettings.STEP2 = Att(el, "Format", "STEP2", cfg.FormatSettings.STEP2)
        cfg.InsertFileNameonExport.InsertDXFlink = Bool(Att(el, "InsertFileNameonExport", "InsertDXFlink", "False"))
        cfg.InsertFileNameonExport.InsertSTEPlink = Bool(Att(el, "InsertFileNameonExport", "InsertSTEPlink", "False"))
        cfg.InsertFileNameonExport.InsertSTEP2link = Bool(Att(el, "InsertFileNameonExport", "InsertSTEP2link", "False"))
        cfg.FileLocationJobs = Att(el, "FileLocationJobs", "Folder", "")
        Return cfg
    End Function

    ''' <summary>
    ''' Null strings are written as "", and the three bend values as "0", so every attribute exists
    ''' when the XML is read back. Booleans are written by XAttribute as "true" or "false", which
    ''' Bool parses.
    ''' </summary>
    Private Shared Function ToXml(cfg As ConfigSettings, name As String) As XElement
        Dim el As New XElement(name)
        For Each i In cfg.Layers
            el.Add(New XElement("Layer", New XAttribute("InternalName", If(i.InternalName, "")), New XAttribute("Name", If(i.Name, "")), New XAttribute("Status", i.Status), New XAttribute("Color", i.Color)))
        Next
        el.Add(New XElement("Format", New XAttribute("DXF", If(cfg.FormatSettings.DXF, "")), New XAttribute("STEP", If(cfg.FormatSettings.STEP1, "")), New XAttribute("STEP2", If(cfg.FormatSettings.STEP2, ""))))
        el.Add(New XElement("TrimCenterLines", New XAttribute("Set", cfg.TrimCenterLines)))
        el.Add(New XElement("SplineSimplification", New XAttribute("Rougness", If(cfg.SplineSimplification, ""))))
        With cfg.TrimBendLines
            el.Add(New XElement("TrimBendLines", New XAttribute("Set", .SetValue), New XAttribute("BendOffset", If(.BendOffset, "0")), New XAttribute("BendUpLength", If(.BendUpLength, "0")), New XAttribute("BendDownLength", If(.BendDownLength, "0"))))
        End With
        el.Add(New XElement("Text", New XAttribute("Font", If(cfg.Font, ""))))
        For Each pair In {Tuple.Create("CreateFolderStructure", cfg.CreateFolderStructure), Tuple.Create("CreateFolderStructureSTEP", cfg.CreateFolderStructureSTEP)}
            With pair.Item2
                el.Add(New XElement(pair.Item1, New XAttribute("Set", .SetValue), New XAttribute("TopFolder", If(.TopFolder, "")), New XAttribute("SubFolder", If(.SubFolder, "")), New XAttribute("ThicknessSuffix", .Suffix)))
            End With
        Next
        With cfg.InsertFileNameonExport
            el.Add(New XElement("InsertFileNameonExport", New XAttribute("InsertDXFlink", .InsertDXFlink), New XAttribute("InsertSTEPlink", .InsertSTEPlink), New XAttribute("InsertSTEP2link", .InsertSTEP2link)))
        End With
        For Each list In {Tuple.Create("SheetMetalFileNaming", cfg.SheetMetalFileNaming), Tuple.Create("PdfFileNaming", cfg.PdfFileNaming), Tuple.Create("StepFileNaming", cfg.StepFileNaming)}
            For Each i In list.Item2
                el.Add(New XElement(list.Item1, New XAttribute("ID", If(i.ID, "")), New XAttribute("Value", If(i.Value, "")), New XAttribute("Suffix", If(i.Suffix, ""))))
            Next
        Next
        For Each i In cfg.TextOnDXF
            el.Add(New XElement("TextOnDXF", New XAttribute("ID", If(i.ID, "")), New XAttribute("Value", If(i.Value, "")), New XAttribute("Suffix", If(i.Suffix, ""))))
        Next
        For Each i In cfg.DrawingTemplates
            el.Add(New XElement("DrawingTemplate", New XAttribute("Type", If(i.Type, "")), New XAttribute("File", If(i.File, "")), New XAttribute("Config", If(i.Config, ""))))
        Next
        el.Add(New XElement("JobSettings", New XAttribute("ShowOnTop", cfg.JobSettings.ShowOnTop), New XAttribute("JobNumber", If(cfg.JobSettings.JobNumber, ""))))
        ' CStr turns the Booleans into "True" or "False", unlike the lowercase attribute values
        ' elsewhere. Bool accepts both forms.
        For Each s In {Tuple.Create("MaxLengthFlatPattern", CStr(cfg.MaxLengthFlatPattern)), Tuple.Create("UnfoldCheck", CStr(cfg.UnfoldCheck)), Tuple.Create("ExportCSV", CStr(cfg.ExportCSV)), Tuple.Create("ExportOrd", CStr(cfg.ExportOrd))}
            el.Add(New XElement("Setting", New XAttribute("ID", s.Item1), New XAttribute("Value", s.Item2)))
        Next
        el.Add(New XElement("FileLocationJobs", New XAttribute("Folder", If(cfg.FileLocationJobs, ""))))
        Return el
    End Function
End Class
