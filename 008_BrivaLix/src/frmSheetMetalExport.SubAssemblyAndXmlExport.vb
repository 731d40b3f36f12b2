' Drives a sheet-metal export form inside Inventor. It creates and places sub-assemblies, saves
' and restores occurrence placements as attributes, and batch-edits corner reliefs on the
' sheet-metal parts ticked in DataGridView1, where column 0 holds the file name without extension
' and column 1 the tick. It also reads bend tables and runs a STEP round trip. The XML export
' loads the project settings, builds a fresh document with Parts, Assemblys and BOMs sections, and
' saves it to the temp folder. It then copies that file to the configured share through `net use`
' with credentials. The shared state is the application object IV, the target assembly oDoc, the
' grid, AllPartsList and the settings file path oLayerXMLfile.
Imports System.IO
Imports System.Xml
Imports Inventor
Imports System.Threading

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

#Region "Variables"

    ''' <summary>
    ''' The preview window shown by btnToggle_Click. It stays Nothing until the first toggle and is
    ''' replaced by a new instance each time the preview is reopened.
    ''' </summary>
    Private formPreviewThumb As frmThumbnailPreview

#End Region

    ''' <summary>
    ''' When sFilePath1 already exists, it only looks the assembly up among the open documents and
    ''' places nothing. Otherwise it creates an assembly from the default template, saves it at that
    ''' path and inserts it into oDoc. It returns Nothing if the save fails.
    ''' </summary>
    Public Function CreateSubAssembly(sFilePath1 As String, sPartNr As String) As Object

        Dim TG As TransientGeometry
        Dim oPos As Matrix
        Dim oSubAssyDoc As AssemblyDocument = Nothing

        If System.IO.File.Exists(sFilePath1) = True Then
            oSubAssyDoc = IV.Documents.ItemByName(sFilePath1)
        Else

            oSubAssyDoc = IV.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject, IV.GetTemplateFile(DocumentTypeEnum.kAssemblyDocumentObject, SystemOfMeasureEnum.kDefaultSystemOfMeasure, DraftingStandardEnum.kDefault_DraftingStandard), True)
            ' The part number is the bare file name, so "C:\work\Frame-01.iam" gets the part
            ' number "Frame-01".
            oSubAssyDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value = System.IO.Path.GetFileNameWithoutExtension(sFilePath1)
            Try
                ' Occurrences.Add below works from the file path, so the file must be on disk
                ' first. A failed save returns before anything is placed.
                oSubAssyDoc.SaveAs(sFilePath1, False)
            Catch ex As Exception
                Return Nothing
            End Try
            TG = IV.TransientGeometry
            oPos = TG.CreateMatrix
            ' A new matrix with zero translation places the new occurrence at the origin of oDoc.
            oPos.SetTranslation(TG.CreateVector(0, 0, 0), False)
            Dim oOcc As ComponentOccurrence = oDoc.ComponentDefinition.Occurrences.Add(sFilePath1, oPos)
        End If
        CreateSubAssembly = oSubAssyDoc

    End Function

    ''' <summary>
    ''' Copies the 16 values of oOccIPT's transformation into attributes cell0 to cell15 in a named
    ''' attribute set on oOccIAM. RestorePosition reads them back.
    ''' </summary>
    Public Sub StorePosition(oOccIPT As ComponentOccurrence, oOccIAM As ComponentOccurrence)

        Const strPosition As String = "Eldevo.OccurrencePosition"
        Const strPrefix As String = "cell"

        Dim cell(15) As Double

        oOccIPT.Transformation.GetMatrixData(cell)

        Dim Vals(15) As Object
        Dim props(15) As String
        Dim types(15) As ValueTypeEnum

        ' Str gives a leading space for non-negative numbers and Trim removes it, so index 3 gives
        ' " 3", then "3", then the name "cell3".
        For lIndex = LBound(cell) To UBound(cell)
            Vals(lIndex) = cell(lIndex)
            props(lIndex) = strPrefix & Trim(Str(lIndex))
            types(lIndex) = ValueTypeEnum.kDoubleType
        Next

        Dim oAtrSet As AttributeSet

        If oOccIAM.AttributeSets.NameIsUsed(strPosition) Then
            oAtrSet = oOccIAM.AttributeSets.Item(strPosition)
        Else
            oAtrSet = oOccIAM.AttributeSets.Add(strPosition)
        End If

        ' The final True lets same-named attributes be overwritten, so calling this again on the
        ' same occurrence replaces the stored values.
        oAtrSet.AddAttributes(props, types, Vals, True)

    End Sub


    ''' <summary>
    ''' Rebuilds the 16-value matrix from the cell attributes and applies it to the occurrence. The
    ''' placement is left untouched when the set or any single cell is missing.
    ''' </summary>
    Public Sub RestorePosition(oOccIAM As ComponentOccurrence)

        Const strPosition As String = "Eldevo.OccurrencePosition"
        Const strPrefix As String = "cell"

        Dim cell(15) As Double

        If oOccIAM.AttributeSets.NameIsUsed(strPosition) Then

            Dim oAtrSet As AttributeSet
            oAtrSet = oOccIAM.AttributeSets.Item(strPosition)

            Dim lIndex As Integer
            For lIndex = 0 To 15

                Dim oAttr As Attribute
                Dim prop As String = strPrefix & Trim(Str(lIndex))
                If oAtrSet.NameIsUsed(prop) Then
                    oAttr = oAtrSet.Item(prop)
                    cell(lIndex) = oAttr.Value
                Else
                    ' A missing cell leaves before PutMatrixData, so a partly stored set never
                    ' produces a half-filled matrix.
                    Exit Sub
                End If
            Next

            Dim oMat As Matrix = oOccIAM.Transformation
            oMat.PutMatrixData(cell)

            ' Assigning the filled matrix back to Transformation is what moves the occurrence to
            ' the stored placement.
            oOccIAM.Transformation = oMat
            Exit Sub

        Else
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' When a part is being edited, all its corner features get parameter 5 set to 0.05 and a tear
    ''' relief, then the part is updated and saved. When an assembly is active, only referenced
    ''' documents of the given subtype that match a ticked grid row are changed, and each matching
    ''' document is saved.
    ''' </summary>
    Private Sub ChangeCornersToolStripMenuItem_Click(sender As Object, e As EventArgs)

        Dim oDoc As Document = Nothing

        If IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            oDoc = IV.ActiveEditDocument
            Dim oSheetMetalCompDef As SheetMetalComponentDefinition = CType(oDoc, PartDocument).ComponentDefinition
            For Each oPF As PartFeature In oSheetMetalCompDef.Features
                If oPF.Type = Inventor.ObjectTypeEnum.kCornerFeatureObject Then
                    Dim oCornerFeature As CornerFeature = oPF

                    oCornerFeature.Parameters(5).Value = 0.05
                    oCornerFeature.Definition.CornerOptions.CornerReliefShape = CornerReliefShapeEnum.kTearCornerReliefShape

                End If
            Next
            oDoc.Update()
            oDoc.Save()
        Else
            Dim DocFiles As DocumentsEnumerator = CType(IV.ActiveEditDocument, AssemblyDocument).AllReferencedDocuments

            For Each oDoc In DocFiles

                ' Only documents with this subtype ID go on. The SheetMetalComponentDefinition
                ' cast further down relies on this filter.
                If oDoc.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                    Dim DocName As String = oDoc.FullFileName
                    For rowindex = 0 To DataGridView1.RowCount - 1
                        ' Rows are matched by bare file name, so "C:\p\Bracket.ipt" matches a row
                        ' whose column 0 is "Bracket".
                        If DataGridView1.Rows(rowindex).Cells(0).Value = Path.GetFileNameWithoutExtension(DocName) Then
                            If DataGridView1.Rows(rowindex).Cells(1).Value = True Then

                                Dim oSheetMetalCompDef As SheetMetalComponentDefinition = CType(oDoc, PartDocument).ComponentDefinition

                                Dim oFlatPatternDefinition As CornerFeature = Nothing

                                For Each oPF As PartFeature In oSheetMetalCompDef.Features
                                    If oPF.Type = Inventor.ObjectTypeEnum.kCornerFeatureObject Then
                                        oFlatPatternDefinition = oPF
                                        ' Suppressed corner features are left as they are.
                                        If Not (oFlatPatternDefinition Is Nothing) And oPF.Suppressed = False Then

                                            oFlatPatternDefinition = oPF
                                            Try
                                                ' Features that already have a tear relief are
                                                ' skipped. The document is still saved below.
                                                If oFlatPatternDefinition.Definition.CornerOptions.CornerReliefShape = CornerReliefShapeEnum.kTearCornerReliefShape Then
                                                    Continue For
                                                End If

                                                oFlatPatternDefinition.Definition.CornerOptions.CornerReliefShape = CornerReliefShapeEnum.kTearCornerReliefShape

                                            Catch ex As Exception

                                                ' On failure the message shows the row's name with
                                                ' the row index as caption, and the loop moves on to
                                                ' the next feature.
                                                MessageBox.Show(DataGridView1.Rows(rowindex).Cells(0).Value, rowindex.ToString)
                                            End Try

                                        End If
                                    End If
                                Next

                                ' Runs once for each matching ticked row, whether or not any
                                ' feature changed.
                                oDoc.Save()

                            End If
                        End If
                    Next

                End If
            Next

        End If

    End Sub


    ''' <summary>
    ''' Opens strFileName through the STEP translator with ImportAASP into oPartDoc. If STEPAddIn
    ''' offers SaveCopyAs options, it writes oPartDoc as a .stp file next to the source and then
    ''' closes it.
    ''' </summary>
    Private Sub testFLATstep(STEPAddIn As Inventor.TranslatorAddIn, strFileName As String, ExportFormatSTEP As String)

        '' Get the STEP translator Add-In.
        Dim oStepTranslator As TranslatorAddIn
        oStepTranslator = IV.ApplicationAddIns.ItemById("{89162634-02B6-11D5-8E80-0010B541CD80}")

        '' Get the application add-ins.
        Dim oAppAddIns As ApplicationAddIns
        oAppAddIns = IV.ApplicationAddIns

        '' Open the document using the STEP translator.

        '' Set a reference to the active document (the document to be translated)
        Dim oOpenDocument As Document
        oOpenDocument = IV.ActiveDocument

        '' Get the TransientObjects object.
        Dim oTransObjs As TransientObjects
        oTransObjs = IV.TransientObjects

        '' Create a DataMedium object for the file to be written
        Dim oDataMedium As DataMedium
        oDataMedium = oTransObjs.CreateDataMedium
        oDataMedium.FileName = strFileName

        '' Create a TranslationContext object and set its Type property to link the DataMedium
        '' object to the active document, making the translator import the document rather than
        '' opening the file itself.
        Dim oContext As TranslationContext
        oContext = oTransObjs.CreateTranslationContext
        ' With a data-drop context the translator returns the opened document in oPartDoc, which
        ' is the document exported further down.
        oContext.Type = IOMechanismEnum.kDataDropIOMechanism

        '' Now get a NameValueMap object needed for the Open method.
        Dim oOptions As NameValueMap
        oOptions = oTransObjs.CreateNameValueMap

        oOptions.Item("ImportAASP") = True

        Dim oPartDoc As Object = Nothing

        oStepTranslator.Open(oDataMedium, oContext, oOptions, oPartDoc)


        'Do file save here

        '' Get a translation context object and set the input data type (this should be the same object type
        '' that was used in Open method of the translator). This object is needed to pass the source
        '' file to the SaveAs method of the translator.
        Dim oTranslationContext As TranslationContext
        oTranslationContext = IV.TransientObjects.CreateTranslationContext

        Dim oOptions1 As NameValueMap
        oOptions1 = IV.TransientObjects.CreateNameValueMap

        If STEPAddIn.HasSaveCopyAsOptions(IV.ActiveDocument, oTranslationContext, oOptions1) Then

            ' "203" maps to 2, "214" to 3 and "242" to 5, and the vbNullString case also gets 2.
            ' Any other string leaves ApplicationProtocolType unset.
            Select Case ExportFormatSTEP
                Case "203" : oOptions1.Item("ApplicationProtocolType") = 2
                Case "214" : oOptions1.Item("ApplicationProtocolType") = 3
                Case "242" : oOptions1.Item("ApplicationProtocolType") = 5
                Case vbNullString
                    oOptions1.Item("ApplicationProtocolType") = 2
            End Select

            oOptions1.Item("Author") = "Eldevo"

            oTranslationContext.Type = IOMechanismEnum.kFileBrowseIOMechanism

            Dim oDataMedium1 As DataMedium
            oDataMedium1 = IV.TransientObjects.CreateDataMedium

            ' Only the extension changes, so "D:\out\Plate.sat" becomes "D:\out\Plate.stp".
            oDataMedium1.FileName = System.IO.Path.GetDirectoryName(strFileName) & "\" & System.IO.Path.GetFileNameWithoutExtension(strFileName) & ".stp"

            ' Export the file
            STEPAddIn.SaveCopyAs(oPartDoc, oTranslationContext, oOptions1, oDataMedium1)

            '' Close the translated document and don't save changes.
            oPartDoc.Close(True)

        End If

    End Sub


    ''' <summary>
    ''' Scans only the first surface body. It returns True at the first cylindrical or conical face
    ''' that has at least one ThreadInfo, and False when none does.
    ''' </summary>
    Public Function hasThreadedHoles(oSheetMetalCompDef As SheetMetalComponentDefinition) As Boolean

        Dim oFace As Inventor.Face
        For Each oFace In oSheetMetalCompDef.SurfaceBodies(1).Faces
            If oFace.SurfaceType = SurfaceTypeEnum.kCylinderSurface Or oFace.SurfaceType = SurfaceTypeEnum.kConeSurface Then

                ' Faces without thread data return Nothing for ThreadInfos. Checking for that
                ' first keeps Count from being read on Nothing.
                If (Not oFace.ThreadInfos Is Nothing) Then
                    If oFace.ThreadInfos.Count > 0 Then
                        Return True
                    End If
                End If
            End If


        Next
        Return False

    End Function

    ''' <summary>
    ''' Returns every line of Linear.csv under the active project's design data path. It returns
    ''' Nothing when the file is missing or can't be read, so callers must check for Nothing before
    ''' using the result.
    ''' </summary>
    Public Function readUnfoldList() As List(Of String)

        Dim jobcsvFile As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Bend Tables\Linear.csv"
        ' Read the file
        If System.IO.File.Exists(jobcsvFile) Then
            Try
                readUnfoldList = File.ReadAllLines(jobcsvFile).ToList()
            Catch ex As Exception
                readUnfoldList = Nothing
            End Try
        Else
            readUnfoldList = Nothing
        End If

    End Function


    ''' <summary>
    ''' Splits each line on ";" and stops at the first line whose field 0 equals oMaterial. It
    ''' returns 2 when field 1 equals oValue after commas become dots, 1 when it differs, and 0 when
    ''' no line has the material. For the line "S235;1,5" with material "S235", the value "1.5"
    ''' gives 2 and "2" gives 1. A matching line must have at least two fields.
    ''' </summary>
    Public Function findCorrectUnfold(Contents As List(Of String), oMaterial As String, oValue As String) As Integer
        oValue = oValue.Replace(",", ".")

        For i = 0 To Contents.Count - 1
            Dim data() As String = Contents(i).Split(";")
            If data(0) = oMaterial Then

                data(1) = data(1).Replace(",", ".")

                If data(1) = oValue Then
                    Return 2
                Else
                    Return 1
                End If
            End If

        Next

        Return 0

    End Function

    ''' <summary>
    ''' Looks up the add-in by its fixed ID. A lookup exception returns False silently, while a
    ''' Nothing result shows a message first.
    ''' </summary>
    Public Function detectGEOaddin() As Boolean
        Dim oGeoTranslator As TranslatorAddIn = Nothing

        Try
            oGeoTranslator = IV.ApplicationAddIns.ItemById("{F02F00D3-D9B7-48F9-8B5D-C62780FC7B03}")
        Catch ex As Exception
            Return False
        End Try


        ' Check if the GEO translator could be found.
        If oGeoTranslator Is Nothing Then
            MsgBox("Could not access GEO translator.")
            Return False
        End If
        Return True

    End Function

    Public Sub ExportGeoWithExternalOptions()
        MsgBox("Export naar GEO")

    End Sub


    ''' <summary>
    ''' When the preview is visible, this asks it to close. Otherwise it builds a fresh preview
    ''' window, wires it to this form's events and shows it.
    ''' </summary>
    Private Sub btnToggle_Click(sender As Object, e As EventArgs)

        Dim showstate As Boolean
        ' On the first click formPreviewThumb is Nothing, so reading Visible throws. The empty
        ' Catch leaves showstate False and the create branch runs.
        Try
            showstate = formPreviewThumb.Visible
        Catch ex As Exception
        End Try

        If showstate Then
            formPreviewThumb.ParentEventClosing()
        Else
            If formPreviewThumb IsNot Nothing Then
                ' Unhooking before Dispose stops the old window from receiving later EventFired
                ' raises.
                RemoveHandler EventFired, AddressOf formPreviewThumb.ParentEventFired
                formPreviewThumb.Dispose()
            End If
            formPreviewThumb = New frmThumbnailPreview()

            ' The preview overlaps this form by 12 pixels, so a right edge at 800 puts its left
            ' edge at 788.
            formPreviewThumb.Left = Me.Right - 12
            formPreviewThumb.Top = Me.Top
            formPreviewThumb.TopMost = True

            AddHandler EventFired, AddressOf formPreviewThumb.ParentEventFired

            AddHandler Me.FormClosing, AddressOf formPreviewThumb.ParentEventClosing
            ' Raised after the handler is attached and before Show, so the new window already
            ' holds the current image, document and title when it appears.
            RaiseEvent EventFired(Me, New PreviewEventArgs With {.Image = picPreview.Image, .Doc = oDocThumb, .Title = lblDescription.Text})
            formPreviewThumb.Show()

        End If

    End Sub


    ''' <summary>
    ''' When a part is being edited, that part is returned whatever oName is. In an assembly, oMS
    ''' chooses a comparison on FullDocumentName instead of FullFileName across all referenced
    ''' documents, and Nothing is returned when none matches.
    ''' </summary>
    Public Function findDocByName(oName As String, Optional oMS As Boolean = False) As Document

        Dim oDoc As Document
        If IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            oDoc = IV.ActiveEditDocument
            Return oDoc

        Else
            Dim DocFiles As DocumentsEnumerator = CType(IV.ActiveEditDocument, AssemblyDocument).AllReferencedDocuments

            For Each oDoc In DocFiles
                If oMS Then
                    If oDoc.FullDocumentName = oName Then
                        Return oDoc
                    End If
                Else
                    If oDoc.FullFileName = oName Then
                        Return oDoc
                    End If
                End If
            Next
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the input with each of the nine characters \ / : * ? " &lt; &gt; | removed, so
    ''' "A/B:C" becomes "ABC". Empty input returns Nothing.
    ''' </summary>
    Function findIllegalChars(extendedFileName) As String
        If extendedFileName = String.Empty Then
            Return Nothing
        End If

        Dim illegal As Char() = "\/:*?""<>|".ToCharArray()
        Dim withoutillegal As New Text.StringBuilder

        For Each c As Char In extendedFileName
            If Array.IndexOf(Of Char)(illegal, c) = -1 Then
                withoutillegal.Append(c)
            End If
        Next c
        Return withoutillegal.ToString()
    End Function
    ''' <summary>
    ''' Needs the XMLoutput setting for configuration _cf; without it the export warns and stops
    ''' before writing anything. The XML is built and saved in the temp folder first, then copied to
    ''' the share only when both User and Password attributes are present.
    ''' </summary>
    Public Sub XML_export(_cf As String)
        Dim xmlDoc As New XmlDocument()
        Dim ShareFilePath As String = Nothing
        Dim oUser As String = Nothing
        Dim oPwd As String = Nothing

        xmlDoc.Load(oLayerXMLfile)

        'First check whether XmlOutput exist in XML settings of this project
        Dim objNodeXmlOutput As XmlNode = EldevoLib.XMLlib.nodeExist(xmlDoc, "/Configurations/" & _cf & "/Setting", "XMLoutput")

        ' hh is a 12-hour hour, so 14:05:09 gives the time part 020509.
        Dim sTime As String = Now.ToString("yyyyMMdd_hhmmss")

        ShareFilePath = ShareFilePath & sTime & ".xml"

        'Create a temporary save path for creating the XML
        Dim destinationFilePath As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & System.IO.Path.GetFileNameWithoutExtension(IV.ActiveEditDocument.FullFileName) & sTime & ".xml"

        If Not objNodeXmlOutput Is Nothing Then
            'Save XML to share -> from settings
            ShareFilePath = objNodeXmlOutput.Attributes.GetNamedItem("Value").Value
            ' The setting's Value is joined directly to the temp file name, so it must end with a
            ' path separator.
            ShareFilePath += Path.GetFileName(destinationFilePath)

            Dim oUserAttr As XmlNode = objNodeXmlOutput.Attributes.GetNamedItem("User")
            Dim oPwdAttr As XmlNode = objNodeXmlOutput.Attributes.GetNamedItem("Password")
            If oUserAttr IsNot Nothing Then oUser = oUserAttr.Value
            If oPwdAttr IsNot Nothing Then oPwd = oPwdAttr.Value
        Else
            MessageBox.Show("XML-share cannot be found.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ''Code to Check and Add actueel info to XML
        'open en inscreven
        If File.Exists(destinationFilePath) Then
            ' No cancels the export. Yes deletes the old temp file before the new one is written.
            Dim result As DialogResult = MessageBox.Show("This XML-file already exists." & vbCrLf & "Do you want to overwrite it?",
                                                         strAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If result = DialogResult.No Then
                Exit Sub
            ElseIf result = DialogResult.Yes Then
                File.Delete(destinationFilePath)
            End If
        End If
        Dim materialName As String = Nothing
        Try
            ' Any failure here leaves Nothing. The padding step then pads the name right with '0'
            ' to seven characters, so "S235" becomes "S235000".
            materialName = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(7).Value
        Catch ex As Exception
        End Try
        'Release 9 May 2022
        materialName = If(materialName, String.Empty).PadRight(7, "0")

        'Release 18 may 2022
        xmlDoc = New XmlDocument()

        ' The new document replaces the loaded settings, so the export starts empty. The comment
        ' uses the invariant-culture format dd/MM/yyyy.
        Dim comment As XmlComment = xmlDoc.CreateComment("Inventor XML export. Created on:  " & Date.Today.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture))
        ' The declaration is appended before the comment because XmlDocument accepts a declaration
        ' only as its first node.
        xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", ""))

        xmlDoc.AppendChild(comment)
        Dim objNodeExportSRI As XmlNode = xmlDoc.CreateElement("Export_SRI")
        xmlDoc.AppendChild(objNodeExportSRI)

        'Add sections to XML (Parts, Assemblies, BOM's)

        'Parts
        Dim objNodeParts As XmlNode = xmlDoc.CreateElement("Parts")
        objNodeExportSRI.AppendChild(objNodeParts)
        ' The Parts section is filled by GenerateXMLnode, with the padded material name passed
        ' through as the project value.
        GenerateXMLnode(xmlDoc, objNodeParts, materialName)

        'Assembly structure
        Dim objNodeAssemblys As XmlNode = xmlDoc.CreateElement("Assemblys")
        objNodeExportSRI.AppendChild(objNodeAssemblys)
        GenerateXMLnode2(xmlDoc, objNodeAssemblys)

        'aammaken bom
        Dim objNodeBoms As XmlNode = xmlDoc.CreateElement("BOMs")
        objNodeExportSRI.AppendChild(objNodeBoms)

        ' The BOM element carries the padded material name as Project and is attached before
        ' GenerateXMLnode3 fills it.
        Dim objNodeBOM As XmlNode = MaakStartUpConfiguratieBom(xmlDoc, materialName)
        objNodeBoms.AppendChild(objNodeBOM)

        GenerateXMLnode3(xmlDoc, objNodeBOM)


        xmlDoc.Save(destinationFilePath)

        ' When either credential is missing, only a reminder is shown and the file stays in the
        ' temp folder.
        If oUser Is Nothing Or oPwd Is Nothing Then
            MsgBox("Copy File to shared folder")
        Else
            Thread.Sleep(1000)
            Try
                'Save Acopy file To server -> requires Username and password
                SaveACopyfileToServer(destinationFilePath, ShareFilePath, oUser, oPwd)

            Catch ex As Exception
                ' Any exception from the mapping or the copy ends up here and shows the target
                ' folder.
                MessageBox.Show("Copy file to '" & Path.GetDirectoryName(ShareFilePath) & "' failed!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Drops any existing connection to the target folder, maps it with the given credentials
    ''' through net.exe and copies the file over any existing one. The folder is unmapped again
    ''' afterwards. Exit codes are ignored, so a failed mapping shows up only as a File.Copy
    ''' exception.
    ''' </summary>
    Sub SaveACopyfileToServer(ByVal filePath As String, ByVal savePath As String, ByVal username As String, ByVal password As String)

        Dim ShareFilePathFix As String = Path.GetDirectoryName(savePath).Trim
        Dim filename As String = Path.GetFileName(savePath)

        If Not ShareFilePathFix.EndsWith("\\") Then
            filename = "\\" & filename
        End If

        'unmap
        ExecuteNetCommand(New String() {"USE", ShareFilePathFix, "/delete"}, 5000)

        'map with username and password
        ExecuteNetCommand(New String() {"USE", ShareFilePathFix, "/user:" & username, password}, 5000)

        ' The Finally block unmaps even when File.Copy throws. Each net call waits up to 5000 ms.
        Try
            File.Copy(filePath, ShareFilePathFix + filename, True)
        Finally
            'unmap
            ExecuteNetCommand(New String() {"USE", ShareFilePathFix, "/delete"}, 5000)
        End Try
    End Sub

    ''' <summary>
    ''' Runs net.exe hidden without the shell, waits up to timeout milliseconds and returns its exit
    ''' code. A process that is still running at the timeout is killed.
    ''' </summary>
    Private Function ExecuteNetCommand(ByVal arguments As String(), ByVal timeout As Integer) As Integer
        Dim quoted As New List(Of String)
        For Each argument As String In arguments
            quoted.Add(QuoteArgument(argument))
        Next

        ' Each argument is quoted separately, so a path or password containing spaces or quotes
        ' still reaches net.exe as a single argument.
        Dim processInfo As ProcessStartInfo = New ProcessStartInfo("net.exe", String.Join(" ", quoted))
        processInfo.CreateNoWindow = True
        processInfo.UseShellExecute = False
        ' The root of the temp folder's drive (C:\ on Windows); a drive letter names no folder under Mono.
        processInfo.WorkingDirectory = Path.GetPathRoot(Path.GetTempPath())

        Dim p As Process = Process.Start(processInfo)
        Dim ExitCode As Integer
        Try
            ' After Kill the second wait has no limit, so the process has ended before ExitCode is
            ' read, which throws for a running process.
            If Not p.WaitForExit(timeout) Then
                p.Kill()
                p.WaitForExit()
            End If
            ExitCode = p.ExitCode
        Finally
            p.Close()
        End Try

        Return ExitCode
    End Function

    ''' <summary>
    ''' Wraps a value in double quotes using Windows command-line escaping. Backslashes before a
    ''' quote are doubled and one more is added, trailing backslashes are doubled, and all others
    ''' stay as they are. So a"b becomes "a\"b", C:\dir\ becomes "C:\dir\\", and Nothing becomes "".
    ''' </summary>
    Private Shared Function QuoteArgument(ByVal value As String) As String
        Dim sb As New Text.StringBuilder("""")
        Dim backslashes As Integer = 0
        For Each c As Char In If(value, String.Empty)
            If c = "\"c Then
                backslashes += 1
            ElseIf c = """"c Then
                sb.Append("\"c, backslashes * 2 + 1)
                sb.Append(c)
                backslashes = 0
            Else
                sb.Append("\"c, backslashes)
                sb.Append(c)
                backslashes = 0
            End If
        Next
        sb.Append("\"c, backslashes * 2)
        sb.Append(""""c)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Runs the command through cmd.exe /C with a fixed working directory of C:\. The string is
    ''' passed as is, so the caller must quote anything that needs it.
    ''' </summary>
    Function ExecuteCommand(ByVal command As String, ByVal timeout As Integer) As Integer
        Dim processInfo As ProcessStartInfo = New ProcessStartInfo("cmd.exe", "/C " + command)
        processInfo.CreateNoWindow = True
        processInfo.UseShellExecute = False
        processInfo.WorkingDirectory = "C:\"


        Dim p As Process = Process.Start(processInfo)
        p.WaitForExit(timeout)

        Dim ExitCode As Integer
        ExitCode = p.ExitCode
        p.Close()

        Return ExitCode
    End Function

    ''' <summary>
    ''' Returns a detached Part element with a Workcenter attribute, which the caller must append.
    ''' </summary>
    Private Function MaakStartUpConfiguratie(xmlDoc As XmlDocument, ConfigName As String) As XmlNode
        Dim newElem As XmlElement = xmlDoc.CreateElement("Part") '//creates the node
        Dim attr As XmlAttribute = xmlDoc.CreateAttribute("Workcenter") '//creates the attribute
        attr.Value = ConfigName '//sets the attributes value
        newElem.Attributes.Append(attr)
        Return newElem

    End Function
    ''' <summary>
    ''' Returns a detached Assembly element with PartNumber and Level attributes.
    ''' </summary>
    Private Function MaakStartUpConfiguratieAssy(xmlDoc As XmlDocument, ConfigName As String, _Level As String) As XmlNode

        Dim newElem As XmlElement = xmlDoc.CreateElement("Assembly") '//creates the node

        Dim attr As XmlAttribute = xmlDoc.CreateAttribute("PartNumber") '//creates the attribute
        attr.Value = ConfigName '//sets the attributes value
        newElem.Attributes.Append(attr)

        attr = xmlDoc.CreateAttribute("Level") '//creates the attribute
        attr.Value = _Level '//sets the attributes value
        newElem.Attributes.Append(attr)

        Return newElem

    End Function
    ''' <summary>
    ''' Returns a detached BOM element with a Project attribute.
    ''' </summary>
    Private Function MaakStartUpConfiguratieBom(xmlDoc As XmlDocument, ConfigName As String) As XmlNode
        Dim newElem As XmlElement = xmlDoc.CreateElement("BOM") '//creates the node
        Dim attr As XmlAttribute = xmlDoc.CreateAttribute("Project") '//creates the attribute
        attr.Value = ConfigName '//sets the attributes value
        newElem.Attributes.Append(attr)
        Return newElem

    End Function

    ''' <summary>
    ''' Adds a "Maakdeel" node for oDoc with row 9999. For each ticked grid row, it then adds a node
    ''' for each AllPartsList entry with the same bare name. Part documents are labelled "Koopdeel"
    ''' and other documents "Maakdeel". Last, it adds "Raw" nodes for virtual components among the
    ''' active assembly's top-level occurrences.
    ''' </summary>
    Public Function GenerateXMLnode(xmlDoc As XmlDocument, objNodeParts As XmlNode, _project As String) As Boolean
        Dim partKoop As String
        Dim oDocItem As Document
        Dim oCompDef As ComponentDefinition = Nothing

        Dim objNewNode As XmlNode = MaakStartUpConfiguratie(xmlDoc, "Maakdeel")
        ' oCompDef is still Nothing for this first node. Later it keeps the last part definition
        ' seen, and that value is passed for non-part documents and for virtual components.
        objNodeParts.AppendChild(objNewNode)

        'Add main part to XML
        VullenXMLparts(oDoc, xmlDoc, 9999, objNewNode, oCompDef, _project)

        'Parts
        For rowindex = 0 To DataGridView1.RowCount - 1

            ' Unticked rows add nothing.
            If DataGridView1.Rows(rowindex).Cells(1).Value = False Then
            Else
                For Each item In AllPartsList
                    If System.IO.Path.GetFileNameWithoutExtension(item) <> DataGridView1.Rows(rowindex).Cells(0).Value Then
                    Else

                        ' While a part is being edited, findDocByName returns that part for every
                        ' entry.
                        oDocItem = findDocByName(item)

                        partKoop = "Maakdeel"

                        If oDocItem.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                            oCompDef = CType(oDocItem, PartDocument).ComponentDefinition

                            If oCompDef.BOMStructure = BOMStructureEnum.kPhantomBOMStructure Then
                                ' A phantom part skips all remaining AllPartsList entries for this
                                ' row, not just this entry.
                                GoTo nextrow
                            End If

                            partKoop = "Koopdeel"
                        End If


                        objNewNode = MaakStartUpConfiguratie(xmlDoc, partKoop)
                        objNodeParts.AppendChild(objNewNode)
                        VullenXMLparts(oDocItem, xmlDoc, rowindex, objNewNode, oCompDef, _project)
                    End If
                Next
            End If
nextrow:
        Next

        'Virtual parts 
        Dim oCompDefAssy As AssemblyComponentDefinition = CType(IV.ActiveEditDocument, AssemblyDocument).ComponentDefinition
        ' Only the top-level occurrences are scanned, and the cast expects an assembly to be the
        ' active edit document.
        For Each oOcc As ComponentOccurrence In oCompDefAssy.Occurrences
            'CreateVirtualComponent This technique allows you to detect parts using the VirtualComponentDefinition

            Try
                ' An occurrence whose Definition can't be read is skipped, just like a non-virtual
                ' one.
                If TypeOf (oOcc.Definition) Is VirtualComponentDefinition Then
                Else
                    Continue For
                End If
            Catch ex As Exception
                Continue For
            End Try


            objNewNode = MaakStartUpConfiguratie(xmlDoc, "Raw")

            objNodeParts.AppendChild(objNewNode)
            VP_VullenXMLpartsTEST(oOcc, xmlDoc, objNewNode, oCompDef, _project)
        Next

        ' Always True. Failures inside the loops surface as exceptions, not as a False result.
        Return True

    End Function


End Class
