' Exports the checked grid rows' Inventor documents to STEP or IGES through a translator add-in,
' rewrites a DXF flat pattern file, and provides helpers to read a drawing property and set the
' form's captions. Both export functions walk DataGridView1 and resolve each checked row to a
' document. They get the target folder from FolderLocation, and optionally from
' CreateFolderStructure, then call SaveCopyAs with one translation context and option map that
' every row reuses. Each returns how many rows it handled and stops early when no folder comes
' back. DXFPostProcessor reads the DXF as a list of lines, edits it in a fixed order and writes it
' back to the same path, sharing strLayersOn1 by reference with its caller.
Imports Inventor
Imports System.IO
Imports EldevoVaultSearch.SearchData
Imports EldevoLib.LibData
Imports EldevoLib
Imports EldevoLib.PostProcessLib
Imports System.Runtime.InteropServices
Imports System.Xml

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the number of checked rows handled, counting rows whose save was skipped or failed.
    ''' ExpFormat picks the branch: ".igs" uses the IGES option, and any other value takes the STEP
    ''' path with protocol, author, description and optional OLE link.
    ''' </summary>
    Public Function GenerateSTEP(ByVal STEPAddIn As Inventor.TranslatorAddIn, AblaufFolder As String, Optional ByVal ExpFormat As String = ".stp") As Integer

        ' The context and option map are created once and reused for every row, so each row's
        ' option values overwrite the previous row's.
        Dim oCont As Inventor.TranslationContext = IV.TransientObjects.CreateTranslationContext
        Dim NameValueMap As Inventor.NameValueMap = IV.TransientObjects.CreateNameValueMap()
        Dim ProDoc As Inventor.Document
        Dim strDir As String = ""

        Dim JobNumber As String = tsmJobNumber.Text

        Dim JobFolder As String
        Dim counter As Integer

        Dim strFileName As String
        ' Both branches leave JobFolder as Nothing, so FolderArray(1) below always falls back to
        ' the part file name without its extension.
        If mySettings.FolderPartFile = True Then
            JobFolder = Nothing
        Else
            JobFolder = Nothing
        End If

        For iDXF = 0 To DataGridView1.RowCount - 1
            ' Only rows whose check box cell (column 1) is set are exported. Cells(9).Tag holds
            ' the document's full path.
            If DataGridView1.Rows(iDXF).Cells(1).Value <> False Then
                ' An already open document is reused. Otherwise it is opened without a window
                ' (visible = False).
                ProDoc = findDocByName(DataGridView1.Rows(iDXF).Cells(9).Tag, True)
                If ProDoc Is Nothing Then
                    ProDoc = IV.Documents.Open(DataGridView1.Rows(iDXF).Cells(9).Tag, False)
                End If
                Dim strBestandsnaam As String = ProDoc.FullFileName

                strFileName = Nothing
                ' BuildFileName gets the extension without its dot, for example "stp" from ".stp"
                ' or "igs" from ".igs".
                strFileName = BuildFileName(ProDoc, config.StepFileNaming, iDXF, ExpFormat.TrimStart("."c))

                strDir = FolderLocation(strBestandsnaam, AblaufFolder)

                ' Index 0 is unused, and the folder builder gets indexes 1 to 4; 1 is the part
                ' name (folder rule "PartName").
                Dim FolderArray(4) As String
                FolderArray(1) = If(JobFolder, IO.Path.GetFileNameWithoutExtension(strBestandsnaam))
                FolderArray(2) = JobNumber
                FolderArray(3) = Nothing
                FolderArray(4) = DataGridView1.Rows(iDXF).Cells(6).Value

                Dim TopStepFolder As String = config.CreateFolderStructureSTEP.TopFolder
                Dim substep As String = config.CreateFolderStructureSTEP.SubFolder

                If config.CreateFolderStructureSTEP.SetValue = True Then
                    ' Only when the STEP folder structure setting is on does the folder built from
                    ' FolderArray and the top and sub folder names replace the location from
                    ' FolderLocation.
                    strDir = CreateFolderStructure(FolderArray, ProDoc, strDir, TopStepFolder, substep)
                End If

                ' A missing folder ends the whole export, not just this row, and returns the count
                ' of rows done so far.
                If strDir = Nothing Then
                    Return counter
                End If

                lblProgressExport.Visible = True
                ' Shows only the drive root and the file name, for example "File:
                ' C:\....\Part1.ipt", so long paths fit the label.
                lblProgressExport.Text = "File: " & IO.Path.GetPathRoot(strBestandsnaam) & "....\" & IO.Path.GetFileName(strBestandsnaam)
                lblProgressExport.Refresh()
                Dim strFullName As String = IO.Path.Combine(strDir, strFileName)
                If ExpFormat = ".igs" Then
                    ' HasSaveCopyAsObjects fills oCont and NameValueMap with the translator's
                    ' default options. If the add-in cannot save this document, the row is skipped
                    ' but still counted.
                    If STEPAddIn.HasSaveCopyAsObjects(ProDoc, oCont, NameValueMap) Then
                        NameValueMap.Value("GeometryType") = 1
                        oCont.Type = Inventor.IOMechanismEnum.kFileBrowseIOMechanism
                        Dim oData As Inventor.DataMedium = IV.TransientObjects.CreateDataMedium
                        oData.FileName = strFullName
                        ' An existing file is replaced only when OverwriteDXF is set; otherwise
                        ' nothing is written for this row. A failed delete or save is ignored.
                        If IO.File.Exists(strFullName) = True Then
                            If mySettings.OverwriteDXF = True Then
                                Try
                                    IO.File.Delete(strFullName)
                                    STEPAddIn.SaveCopyAs(ProDoc, oCont, NameValueMap, oData)
                                Catch ex As Exception

                                End Try
                            End If

                        Else
                            STEPAddIn.SaveCopyAs(ProDoc, oCont, NameValueMap, oData)
                        End If

                    End If
                Else
                    If STEPAddIn.HasSaveCopyAsObjects(ProDoc, oCont, NameValueMap) Then

                        Dim StepInt As Integer = 2
                        ' Maps the configured protocol text to the translator value: "203" gives
                        ' 2, "214" gives 3 and "242" gives 5. Any other text keeps the default 2.
                        Select Case config.FormatSettings.STEP2
                            Case "203"
                                StepInt = 2
                            Case "214"
                                StepInt = 3
                            Case "242"
                                StepInt = 5
                        End Select


                        NameValueMap.Value("ApplicationProtocolType") = StepInt
                        NameValueMap.Value("Author") = "Eldevo"

                        ' Reads a property by set GUID and property id into the STEP description.
                        ' Unlike the frames export, no fallback is in place if the lookup throws.
                        NameValueMap.Value("Description") = ProDoc.PropertySets("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value
                        oCont.Type = Inventor.IOMechanismEnum.kFileBrowseIOMechanism

                        Dim oData As Inventor.DataMedium = IV.TransientObjects.CreateDataMedium
                        oData.FileName = strFullName

                        If IO.File.Exists(strFullName) = True Then
                            If mySettings.OverwriteDXF = True Then
                                Try
                                    IO.File.Delete(strFullName)
                                    STEPAddIn.SaveCopyAs(ProDoc, oCont, NameValueMap, oData)
                                Catch ex As Exception

                                End Try
                            End If
                        Else
                            STEPAddIn.SaveCopyAs(ProDoc, oCont, NameValueMap, oData)
                        End If

                        ' Runs whether or not the file was written above. Existing OLE links whose
                        ' extension is exactly ".stp" (case-sensitive, so ".STP" stays) are
                        ' removed, and then one link to the new file is added and the document
                        ' saved.
                        If config.InsertFileNameonExport.InsertSTEP2link = True Then
                            For Each oRef As Inventor.ReferencedOLEFileDescriptor In ProDoc.ReferencedOLEFileDescriptors
                                If IO.Path.GetExtension(oRef.FullFileName) = ".stp" Then
                                    oRef.Delete()
                                End If
                            Next

                            Dim oRefFile As Inventor.ReferencedOLEFileDescriptor
                            oRefFile = ProDoc.ReferencedOLEFileDescriptors.Add(strFullName, OLEDocumentTypeEnum.kOLEDocumentLinkObject)
                            ProDoc.Save()
                        End If

                    End If
                End If



                TSProgressBar1.PerformStep()
                counter = counter + 1
            End If
        Next

        ' Reset only when the loop completes, not on the early return.
        FolderPartsFlag = False

            Return counter

    End Function

    ''' <summary>
    ''' Works like GenerateSTEP, but the row path comes from Cells(2).Tag and the document must
    ''' already be open (findDocByName with False). The output is always STEP with protocol value 3
    ''' and extension "stp", and no folder structure is built.
    ''' </summary>
    Public Function GenerateSTEPfromFrames(ByVal STEPAddIn As Inventor.TranslatorAddIn, AblaufFolder As String) As Integer

        Dim oCont As Inventor.TranslationContext = IV.TransientObjects.CreateTranslationContext
        Dim NameValueMap As Inventor.NameValueMap = IV.TransientObjects.CreateNameValueMap()
        Dim ProDoc As Inventor.Document
        Dim strDir As String = ""
        Dim strFileName As String
        Dim JobNumber As String = tsmJobNumber.Text


        Dim counter As Integer

        Dim ProFileName As String = Nothing

        For iDXF = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(iDXF).Cells(1).Value <> False Then
                ProFileName = DataGridView1.Rows(iDXF).Cells(2).Tag
                ProDoc = findDocByName(ProFileName, False)

                Dim strBestandsnaam As String = ProDoc.FullFileName
                Dim FrameFile As String = IO.Path.GetFileNameWithoutExtension(ProFileName)
                Dim SheetFile As String = String.Empty

                strFileName = Nothing
                strFileName = BuildFileName(ProDoc, config.StepFileNaming, iDXF, "stp")

                strDir = FolderLocation(ProFileName, AblaufFolder)

                If strDir = Nothing Then
                    Return counter
                End If

                lblProgressExport.Visible = True
                lblProgressExport.Text = "File: " & IO.Path.GetPathRoot(ProFileName) & "....\" & IO.Path.GetFileName(ProFileName)
                lblProgressExport.Refresh()

                'STEP
                If STEPAddIn.HasSaveCopyAsObjects(ProDoc, oCont, NameValueMap) Then

                    NameValueMap.Value("ApplicationProtocolType") = 3
                    NameValueMap.Value("Author") = "Eldevo"

                    Try
                        ' If the property lookup throws, the description falls back to the output
                        ' file name.
                        NameValueMap.Value("Description") = ProDoc.PropertySets("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value
                    Catch ex As Exception
                        NameValueMap.Value("Description") = strFileName
                    End Try

                    oCont.Type = Inventor.IOMechanismEnum.kFileBrowseIOMechanism

                    Dim oData As Inventor.DataMedium = IV.TransientObjects.CreateDataMedium
                    Dim strFullName As String = IO.Path.Combine(strDir, strFileName)
                    oData.FileName = strFullName
                    ' Same rule as above: an existing file is replaced only when OverwriteDXF is
                    ' set, and errors from the delete or save are ignored.
                    If IO.File.Exists(strFullName) = True Then
                        If mySettings.OverwriteDXF = True Then
                            Try
                                IO.File.Delete(strFullName)
                                STEPAddIn.SaveCopyAs(ProDoc, oCont, NameValueMap, oData)
                            Catch ex As Exception

                            End Try
                        End If
                    Else
                        STEPAddIn.SaveCopyAs(ProDoc, oCont, NameValueMap, oData)
                    End If
                End If

                ' Every checked row advances the progress bar and the counter, including rows the
                ' add-in could not save.
                TSProgressBar1.PerformStep()
                counter = counter + 1

            End If
        Next

            Return counter

    End Function

    ''' <summary>
    ''' Opens the file without a window and returns the named property's value as a string. If the
    ''' value cannot be read, it returns "".
    ''' </summary>
    Public Function findDrawingProp(ByVal strBestandsnaam As String, TheProp As String) As String

        Dim oDrawDoc As Inventor.Document = IV.Documents.Open(strBestandsnaam, False)
        ' Setting iProps.iProp first is what makes iProps.iProp2 return the property set name used
        ' for the lookup below.
        iProps.iProp = TheProp
        Dim PropSet As String = iProps.iProp2

        Dim strDeze As String
        Try
            strDeze = CType(oDrawDoc.PropertySets.Item(PropSet).Item(TheProp).Value(), String)
        Catch ex As Exception
            strDeze = ""
        End Try

        ' The opened document is closed without saving only when oDoc is an assembly and the path
        ' differs from oDoc's. In every other case it stays open.
        If oDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
            If strBestandsnaam <> oDoc.FullFileName Then
                oDrawDoc.Close(False)
            End If
        End If

        Return strDeze

    End Function

    ''' <summary>
    ''' Sets the menu, button and group captions to the text that lng returns for each English key.
    ''' </summary>
    Public Sub SetTextLanguages()

        TSDropDownButton1.Text = lng("Tools")
        tsmSetDim.Text = lng("Create Flat Pattern Extents")
        tsmiCreateDrawings.Text = lng("Create Sheet Metal Drawings")
        tsmiQtyField.Text = lng("Write Qty to iProperty Field")
        tsmResetDisplayName.Text = lng("Synchronize Part Numbers")
        tsmAddToVault.Text = lng("Add Drawings to Vault")

        TSDropDownButton2.Text = lng("Help")
        tsmiHelp.Text = lng("Eldevo Online Help")
        tsmiChangeLanguage.Text = lng("Change Language")
        tsmiSettings.Text = lng("Settings")
        tsmiAbout.Text = lng("License Publish Tool")
        btnOpenFlatPatternFolder.Text = lng("Open")
        btnExportFlatPattern.Text = lng("Export")
        btnCancel.Text = lng("Cancel")
        btnApply.Text = lng("Apply")
        tsmiOpenPart.Text = lng("Open Part")
        tsmiOpenDrawing.Text = lng("Open Drawing")
        tsmiCreateDrawing.Text = lng("Create Drawing")
        tsmiPrintDrawing.Text = lng("Print Drawing")
        tsmiColumnsVisibility.Text = lng("Columns Visibility")
        tsmiRowsVisibility.Text = lng("Rows Visibility")
        tsmiWithoutFlat.Text = lng("Parts Without Flat Pattern")
        tsmiExcludedParts.Text = lng("Excluded Parts")
        tsmiCheckMarkColumn.Text = lng("Check Marks by default")
        tsmiCheckPolyColumn.Text = lng("Check Poly Lines by deafault")
        tsmiOverwriteFiles.Text = lng("Only Overwrite Changed Files")
        grpFileLocations.Text = lng("File locations")
        rbnFlatPatternFolder.Text = lng("Folder")
        rbnFlatPatternLocation.Text = lng("Part location")
        chkFlatPatternSubFolders.Text = lng("Sub folder")

    End Sub

    ''' <summary>
    ''' Rewrites the DXF at Bestandsnaam in place and always returns False. The results of the
    ''' configured layers in objNode, the customer code and the settings all land in the written
    ''' file.
    ''' </summary>
    Public Function DXFPostProcessor(ByVal Bestandsnaam As String, ByVal DXFproperties As String(), ByVal oFlatPattern As Inventor.FlatPattern, ByVal bBendLineCheck As Boolean, ByVal oDocDim As Inventor.PartDocument, ByVal LayersAsTopList As String(), ByVal ColorsAsTopList As String(), ByVal CustomerCode As String, ByVal objNode As XmlNode, ByRef strLayersOn1 As String(,), ByVal _config As String, Optional ByVal BendIndicator As Boolean = False) As Boolean

        Dim blnTrimBendLines As Boolean
        ' The thickness is kept with its original separator for the hole helpers. DXFproperties(5)
        ' itself is normalised, so "1,5" becomes "1.5" for later text output.
        Dim strThickness As String = DXFproperties(5)
        Dim strMaterial As String = DXFproperties(4)
        DXFproperties(5) = DXFproperties(5).Replace(",", ".")

        Dim DXFList As ArrayList = DXFlib.ReadDXF(Bestandsnaam)
        Dim strVersion As String = DXFlib.DXFversion(DXFList)

        ' The scale is 10 unless the part's length units are inches, in which case it is
        ' 0.39370078740157477. It is passed to the thread hole search and to ReduceHolesDXF.
        Dim dblScale As Double = 10.0
        If oDocDim.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then
            dblScale = 0.39370078740157477
        End If

        ' Each insert goes to index 0, so the file starts with "999", "REVISIONID=…", "999",
        ' "CONFIGURATION=…". Each value follows a 999 group code, the DXF comment code.
        DXFList.Insert(0, "CONFIGURATION=" & tsCB1.Text)
        DXFList.Insert(0, "999")
        DXFList.Insert(0, "REVISIONID=" & oDocDim.DatabaseRevisionId)
        DXFList.Insert(0, "999")

        ' Index 0 is unused. Any entry from index 2 up that equals entry 1 is renamed, for example
        ' entry 3 becomes "3-NOTUSED", and only if at least one such duplicate exists are the top
        ' layers rewritten.
        Dim TopLayers(9) As String
        TopLayers(1) = LayersAsTopList(1)
        Dim NotUsedCount As Integer = 0

        For iLayer = 2 To LayersAsTopList.Count - 1
            If LayersAsTopList(iLayer) = LayersAsTopList(1) Then
                TopLayers(iLayer) = CStr(iLayer) & "-NOTUSED"
                NotUsedCount = NotUsedCount + 1
            Else
                TopLayers(iLayer) = LayersAsTopList(iLayer)
            End If
        Next

        If NotUsedCount > 0 Then
            DXFList = ChangeTopLayerDXF(DXFList, TopLayers, ColorsAsTopList, strVersion)
        End If

        Dim ThreadHoles As ArrayList = FindFlatPatternThreadHoles(oFlatPattern, dblScale)
        Dim StandardLayers As New List(Of String)

        Dim HoleLayer As String = Nothing
        Dim TextLayer As String = Nothing
        Dim CustomLayer1 As String = Nothing
        Dim CustomLayer2 As String = Nothing
        Dim CustomLayer3 As String = Nothing
        Dim MarkLayer As String = Nothing
        Dim FeatureFrontLayer As String = Nothing
        Dim BendUpLayer As String = Nothing
        Dim BendDownLayer As String = Nothing
        Dim TextFont As String = "monotxt"

        StandardLayers.Add("Contour lines")
        StandardLayers.Add("Bend-up lines")
        StandardLayers.Add("Bend-down lines")
        StandardLayers.Add("Feature lines front")
        StandardLayers.Add("Feature lines back")
        StandardLayers.Add("Punch lines")
        StandardLayers.Add("Sketch lines")
        StandardLayers.Add("Tangent lines")
        StandardLayers.Add("Interior lines")

        ' A Text node sets the font. A Layer node counts only when its Status is not "0", and the
        ' mark layer needs Status exactly "1".
        For Each oNode As XmlNode In objNode
            Select Case oNode.Name
                Case "Text"
                    TextFont = oNode.Attributes.GetNamedItem("Font").Value
                Case "Layer"
                    If oNode.Attributes.GetNamedItem("Status").Value <> "0" Then
                        Select Case oNode.Attributes.GetNamedItem("InternalName").Value
                            Case "Bend-up lines"
                                BendUpLayer = oNode.Attributes.GetNamedItem("Name").Value
                            Case "Bend-down lines"
                                BendDownLayer = oNode.Attributes.GetNamedItem("Name").Value
                            Case "Hole lines"
                                HoleLayer = oNode.Attributes.GetNamedItem("Name").Value
                            Case "Text lines"
                                TextLayer = oNode.Attributes.GetNamedItem("Name").Value
                            Case "Custom lines 1"
                                CustomLayer1 = oNode.Attributes.GetNamedItem("Name").Value
                                ' Custom layers 1 and 2 also store their name (row 0) and color
                                ' (row 1) in columns 15 and 16 of the ByRef array, which the
                                ' caller and the bend helpers below can read.
                                strLayersOn1(0, 15) = oNode.Attributes.GetNamedItem("Name").Value
                                strLayersOn1(1, 15) = oNode.Attributes.GetNamedItem("Color").Value
                            Case "Custom lines 2"
                                CustomLayer2 = oNode.Attributes.GetNamedItem("Name").Value
                                strLayersOn1(0, 16) = oNode.Attributes.GetNamedItem("Name").Value
                                strLayersOn1(1, 16) = oNode.Attributes.GetNamedItem("Color").Value
                            Case "Custom lines 3"
                                CustomLayer3 = oNode.Attributes.GetNamedItem("Name").Value
                            Case "Feature lines front"
                                FeatureFrontLayer = oNode.Attributes.GetNamedItem("Name").Value
                            Case "Mark surface lines"
                                If oNode.Attributes.GetNamedItem("Status").Value = "1" Then
                                    MarkLayer = oNode.Attributes.GetNamedItem("Name").Value
                                End If
                        End Select

                        ' Active layers that the flat pattern export does not already produce are
                        ' added to the DXF with their configured name and color.
                        If Not StandardLayers.Contains(oNode.Attributes.GetNamedItem("InternalName").Value) Then
                            DXFList = DXFlib.NewLayer(DXFList, oNode.Attributes.GetNamedItem("Name").Value, oNode.Attributes.GetNamedItem("Color").Value)
                        End If
                    End If
            End Select
        Next

        ' VB's string comparison treats Nothing and "" as equal, so an empty customer code also
        ' skips this block.
        If CustomerCode <> Nothing Then
            Select Case CustomerCode
                Case "THE-01"
                    ChangeColorOfBendLines(DXFList, oDocDim, oFlatPattern, strLayersOn1)
                Case "RAM-02"
                    DXFList = ChangeHolesLayer(DXFList, strThickness, CustomLayer1, CustomLayer2)
            End Select
        End If

        ' SquareSize stays 0 unless the flat body's range box has exactly equal width and height,
        ' in which case it is that width times 10. Any error reading the box also leaves 0.
        Dim SquareSize As Double = 0.0
        Try
            Dim oBox As Inventor.Box = oFlatPattern.Body.RangeBox
            Dim dblWidth As Double = oBox.MaxPoint.X - oBox.MinPoint.X
            Dim dblHeight As Double = oBox.MaxPoint.Y - oBox.MinPoint.Y
            If dblWidth = dblHeight Then
                SquareSize = dblWidth * 10.0
            End If
        Catch ex As Exception

        End Try

        ' Hole handling takes the first case that applies. "RAM-01" passes a fixed 120 in place of
        ' the thread percentage setting. Either hole setting uses the configured percentage with
        ' layer "0" as fallback. Otherwise holes are only recoloured, and only if a hole layer is
        ' configured.
        If CustomerCode = "RAM-01" Then
            DXFList = ReduceHolesDXF(DXFList, strThickness, HoleLayer, FeatureFrontLayer, ThreadHoles, 120, SquareSize, dblScale)
        ElseIf mySettings.HolesCreateMarker Or mySettings.HolesDecreaseSize Then
            ' An unconfigured layer (Nothing) compares equal to String.Empty here, so it also
            ' falls back to "0".
            If HoleLayer = String.Empty Then
                HoleLayer = "0"
            End If
            DXFList = ReduceHolesDXF(DXFList, strThickness, HoleLayer, FeatureFrontLayer, ThreadHoles, mySettings.HolesThreadPercentage, SquareSize, dblScale)
        ElseIf HoleLayer <> String.Empty Then
            DXFList = DXFlib.ChangeColorOfHoles(DXFList, HoleLayer, FeatureFrontLayer)
        End If

        If TextLayer = String.Empty Then
            TextLayer = "0"
        End If

        If CustomerCode = "RAM-01" Then
            ' Index 0 is unused. The thickness line uses the dot-normalised value.
            Dim PropLines(3) As String
            PropLines(1) = "Material = " & DXFproperties(4)
            PropLines(2) = "Quantity = " & DXFproperties(6)
            PropLines(3) = "Thickness = " & DXFproperties(5)
            DXFList = PropertiesToDXF1(DXFList, PropLines, TextLayer, TextFont)
        ElseIf mySettings.InsertFileName Then
            DXFList = PropertiesToDXF(DXFList, DXFproperties, oFlatPattern, oDocDim, TextLayer, TextFont, _config, BendIndicator)
        End If

        ' And binds tighter than AndAlso, so the bend count is read only when both the setting and
        ' bBendLineCheck are true.
        If mySettings.InsertBendInfo And bBendLineCheck AndAlso oFlatPattern.FlatBendResults.Count > 0 Then
            DXFList = BendInfoToDXF(DXFList, oFlatPattern, oDocDim, strLayersOn1, TextLayer, TextFont)
        End If

        ' These defaults apply when the TrimBendLines node or any of its attributes is missing.
        ' Reading stops at the first failure, so trimming stays off if "Set" itself cannot be
        ' read.
        Dim BendOffset As String = "4"
        Dim BendUpLength As String = "10"
        Dim BendDownLength As String = "6"
        Try
            blnTrimBendLines = CBool(objNode.SelectSingleNode("TrimBendLines").Attributes.GetNamedItem("Set").Value)
            BendOffset = objNode.SelectSingleNode("TrimBendLines").Attributes.GetNamedItem("BendOffset").Value
            BendUpLength = objNode.SelectSingleNode("TrimBendLines").Attributes.GetNamedItem("BendUpLength").Value
            BendDownLength = objNode.SelectSingleNode("TrimBendLines").Attributes.GetNamedItem("BendDownLength").Value
        Catch ex As Exception

        End Try

        ' Values are compared as text, so "0.0" counts as non-zero. Trimming runs only when it is
        ' enabled, bSheetMetalLic is set, and not all three values are "0".
        If Not (BendOffset = "0" And BendUpLength = "0" And BendDownLength = "0") AndAlso (blnTrimBendLines And bSheetMetalLic) Then
            If BendUpLayer IsNot Nothing Then
                DXFList = DXFlib.SplitBendLines(DXFList, BendUpLayer, BendOffset, BendUpLength)
            End If
            If BendDownLayer IsNot Nothing Then
                DXFList = DXFlib.SplitBendLines(DXFList, BendDownLayer, BendOffset, BendDownLength)
            End If
        End If

        ' With German Inventor, every line that is exactly "Durchgehend" becomes "Continuous".
        If IV.LanguageCode = "de-DE" Then
            For iLine = 0 To DXFList.Count - 1
                If DXFList(iLine) = "Durchgehend" Then
                    DXFList(iLine) = "Continuous"
                End If
            Next
        End If

        DXFlib.WriteDXF(DXFList, Bestandsnaam)
        Return False

    End Function

End Class
