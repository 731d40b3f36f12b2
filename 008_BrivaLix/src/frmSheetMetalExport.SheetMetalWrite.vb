' Exports every checked row of the part grid to a cutting or exchange file and ends with a summary
' count. SheetMetalWrite first loads the chosen XML layer configuration through XMLlib and reads
' the folder rules. For each row it then opens the part and picks the configuration node whose
' Material or property value matches the part. It fills a layer table from that node, makes sure a
' flat pattern exists, builds a unique output path and writes the file. DXF and DWG go through the
' part's DataIO, STEP and IGES through the translator add-in passed in, and SAT is written and
' then tested through that add-in. Counters collected on the way drive the closing message, which
' appears only for an interactive run.
Imports System.Globalization
Imports Inventor
Imports EldevoLib.DXFlib
Imports EldevoLib

Partial Public Class frmSheetMetalExport
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' ExportFormat is the start of the DataIO option string and Extensie is the output extension
	''' with its leading dot, which selects the branch: ".stp", ".sat", ".igs", or else a DataIO
	''' write, with post processing only for ".dxf". STEPAddIn serves both STEP and IGES.
	''' oAblaufFolder goes to FolderLocation, and when it is empty with no batch info the summary is
	''' shown.
	''' </summary>
	Public Sub SheetMetalWrite(ExportFormat As String, Extensie As String, STEPAddIn As TranslatorAddIn, _
							  FolderPartsFlag As Boolean, oAblaufFolder As String)
		Dim intCountUpdate, intProgress4 As Integer

		' The configuration must be set before LoadXMLfile2 so the loader reads the entry chosen
		' in the toolbar combo.
		XMLlib.oConfig = CStr(tsCB1.ComboBox.SelectedItem)
		XMLlib.layerXMLfile = oLayerXMLfile
		XMLlib.LoadXMLfile2()

		Dim FolderRulesXML As String = Nothing, FolderRulesIprop As String = Nothing _
			, SubFolderRulesXML As String = Nothing, SubFolderRulesIprop As String = Nothing
		Dim bXMLsuccess As Boolean = False
		' A folder rule that is not one of the fixed keywords is taken as a property name: setting
		' iProps.iProp and reading iProps.iProp2 gives the property set identifier that each
		' part's folder value is later read from. For example, TopFolder "Material" keeps
		' FolderRulesIprop Nothing and is used literally.
		If XMLlib.LoadXMLproperties = True Then
			bXMLsuccess = True

			FolderRulesXML = XMLlib.TopFolder
			Dim FolderRules As String() = {"Nothing", "Material", "PartName", "Thickness", "JobNumber", "Thickness-Material", "Material-Thickness"}
			If Not FolderRules.Contains(FolderRulesXML) Then
				iProps.iProp = FolderRulesXML
				FolderRulesIprop = iProps.iProp2
			End If

			SubFolderRulesXML = XMLlib.SubFolder
			If Not FolderRules.Contains(SubFolderRulesXML) Then
				iProps.iProp = SubFolderRulesXML
				SubFolderRulesIprop = iProps.iProp2
			End If
		End If


		' Parts opened while an assembly is the active edit document are closed again after their
		' flat pattern has been created.
		Dim intKind As Boolean = False
		If IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
			intKind = True
		End If

		Dim intRows As Integer = 0
		Dim lngCount, lngActive, lngCountDXF As Long
		Dim namePAR As String = Nothing
		Dim partNumberPAR As String = Nothing
		Dim SplineToleranceBool As Boolean = True
		Dim RoughnessSelect As String = Nothing
		Dim SplineTolerance As Double = 0.01
		Dim ExportData1 As String = Nothing
		Dim oFormatVersion As String = Nothing
		' This default is replaced by the STEP attribute of the Format node when it exists, and it
		' later chooses the STEP application protocol.
		Dim JobNumberNew As String = "214"
		Dim JobNumber As String = "Job Number"
		' Without the sheet metal licence the literal text "Job Number" is used in file names and
		' XML fields.
		If bSheetMetalLic Then JobNumber = tsmJobNumber.Text
		Dim oPartDoc As PartDocument

		Dim oDataIO As DataIO
		Dim oNamePart As String
		Dim oFullDoc As String
		Dim oGroepName As String
		Dim oAblaufFullName As String
		Dim oFormat As String

		Dim oCompDef5 As SheetMetalComponentDefinition = Nothing
		Dim oPath6 As System.Xml.XmlNode

		Dim oTopside As String = Nothing
		Dim TrimCenterLines As String = "False"
		Dim oConfig = XMLlib.oConfig
		' With no configuration selected, an existing layer file falls back to "Default".
		' Otherwise the user can cancel the whole export or open the settings dialog, after which
		' the export goes on with oConfig still Nothing.
		If oConfig = Nothing Then
			If System.IO.File.Exists(oLayerXMLfile) Then
				oConfig = "Default"
			Else
				Dim oMsg5 As DialogResult = MessageBox.Show("Unable to load Layer Configuration!" & vbNewLine &
 "Press OK to open Settings.", strAppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
				If oMsg5 = DialogResult.Cancel Then
					Exit Sub
				ElseIf oMsg5 = DialogResult.OK Then 'Start pt settings dialog
					Dim PTsettings = New frmSheetMetalSettings With {
						.IV = IV,
						.AssemblyFolder = AssemblyFolder,
						.SheetMetalLic = strSheetMetalLic,
						.CommonFilesPath = CommonFilesPath,
						.TabPageSelect = 0,
						.ShowInTaskbar = False,
						.TopMost = False
					}
					PTsettings.startPTsettings()
					PTsettings.ShowDialog()
					PTsettings.Dispose()
				End If
			End If
		End If
		' Each row changes the combo to its matched configuration, so the starting value is kept
		' in Tag and put back after the loop.
		tsCB1.Tag = oConfig 'keep layers from form
		'Count how many enabled files have to be processed
		For row1 = 0 To DataGridView1.RowCount - 1
			If DataGridView1.Rows(row1).Cells(1).Value = True Then
				intRows += 1
			End If
		Next row1

		' The array is indexed by grid row so each output path can be compared with those of
		' earlier rows.
		Dim oOutputNames(0 To DataGridView1.RowCount) As String

		'Store XML layer settings for the chosen file type in the array
		Dim oLayerArray1(0 To 3, 0 To 20) As String
		' oLayerArray1 holds the layer name in row 0, a colour in row 1 and the status in row 2,
		' where "1" means enabled. Columns 0 to 12 are fixed slots, one for each internal layer
		' type.
		Dim oLayerDoc As New Xml.XmlDocument
		oLayerDoc.Load(oLayerXMLfile)
		Dim oLayerRoot As Xml.XmlNode
		oLayerRoot = oLayerDoc.SelectSingleNode("/Configurations")
		Dim oLayerCounter As Integer = 0
'- Layering ------
		Dim oPaths6 As New List(Of Xml.XmlNode)

		' Every configuration node is collected, and the index of the one named like oConfig is
		' remembered. If no name matches, the index stays 0, so the first configuration is used as
		' the default.
		For row7 = 0 To oLayerRoot.ChildNodes.Count - 1
			If oLayerRoot.ChildNodes(row7).Name = oConfig Then
				oLayerCounter = row7
			End If
			oPaths6.Add(oLayerDoc.SelectSingleNode("Configurations/" & oLayerRoot.ChildNodes(row7).Name))
		Next row7

		Dim strFeedback As String = Nothing

		'Export process
		For row1 = 0 To DataGridView1.RowCount - 1
			' Only rows whose checkbox in column 1 is set are processed.
			If Not DataGridView1.Rows(row1).Cells(1).Value = False Then
				' The full path is kept in the Tag of column 14. A document that is not already
				' open is opened without a visible window.
				oPartDoc = findDocByName(DataGridView1.Rows(row1).Cells(14).Tag, True)
				'Check if document is open, if not then open
				If oPartDoc Is Nothing Then
					oPartDoc = IV.Documents.Open(DataGridView1.Rows(row1).Cells(14).Tag, False)
				End If

				opropset_project1 = oPartDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
				oCompDef5 = oPartDoc.ComponentDefinition
				If Not oCompDef5 Is Nothing Then
					oFullDoc = oPartDoc.FullFileName
					oNamePart = System.IO.Path.GetFileNameWithoutExtension(oPartDoc.FullFileName)
					' A suffix in column 22 is added in brackets, so part "Bracket" with suffix
					' "A" becomes "Bracket(A)".
					If Not DataGridView1.Rows(row1).Cells(22).Value = String.Empty Then oNamePart = oNamePart & "(" & DataGridView1.Rows(row1).Cells(22).Value & ")"

					'Pre-setting the export environment
					oDataIO = oCompDef5.DataIO

					' A Nothing folder stops the whole export, not only this row, and rows already
					' written stay on disk.
					oAblaufFullName = FolderLocation(oPartDoc.FullFileName, oAblaufFolder)
					If oAblaufFullName = Nothing Then Exit Sub
					oGroepName = Nothing
					Dim oPartNumber As String = Nothing
					Dim oMaterial As String = Nothing
					Dim oThickness As String = Nothing
					Dim oQty As String = Nothing
					Dim oDimension As String = Nothing
					oTopside = Nothing
					ExportData1 = Nothing

					' The material text from column 6, with illegal characters removed, is what
					' Material rules in the configuration are compared against.
					oGroepName = DataGridView1.Rows(row1).Cells(6).Value
					oGroepName = findIllegalChars(oGroepName)

					Dim oiProperty As String = Nothing
					'Find the right xml settings
					oPath6 = oPaths6(oLayerCounter)
					'Compare xml Material field with the part's material
					For Each oPath7 In oPaths6

						Dim col1 As Xml.XmlAttribute = oPath7.Attributes("Property")
						If Not col1 Is Nothing Then
							If Not oPath7.Attributes("Code") Is Nothing Then
								Dim oPropertyField As String = col1.Value
								If oPropertyField = "Material" Then
									If oPath7.Attributes("Value").Value = oGroepName Then
										oPath6 = oPath7
										oMaterial = oPath7.Attributes("Code").Value
										Exit For
									End If
								Else
									Try
										' A missing property throws, and it is then treated as
										' Nothing, so that rule is passed over.
										oiProperty = oPartDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")(col1.Value).Value
									Catch ex As Exception
										oiProperty = Nothing
									End Try

									Dim oArray1 As String() = oPath7.Attributes("Value").Value.Split(";")
									If oArray1.Contains(oiProperty) Then
										oPath6 = oPath7
										oMaterial = oPath7.Attributes("Code").Value
										Exit For
									End If
								End If

							End If
						End If
					Next

					' The toolbar shows the configuration in use; its Text is later compared with
					' the one stored in an existing DXF.
					tsCB1.ComboBox.SelectedItem = oPath6.Name

					'Add all layers to the 1-dimension array except TopSide
					Dim oLayerCodes(9) As String

					' Most layer types go through iProps: setting iColorRGB and reading
					' iColorIndexRGB turns the configured colour into the index stored in row 1.
					' Hole, Text, Custom 1 and Mark surface lines store the raw Color value
					' instead. Contour lines are always enabled, whatever their Status.
					For Each oNode As Xml.XmlNode In oPath6
						If oNode.Name = "Layer" Then
							Select Case oNode.Attributes.GetNamedItem("InternalName").Value
								Case "Contour lines"
									oLayerCodes(1) = oNode.Attributes.GetNamedItem("Color").Value
									iProps.iColorRGB = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(0, 0) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 0) = iProps.iColorIndexRGB.ToString
									oLayerArray1(2, 0) = "1" 'always enabled
								Case "Bend-up lines"
									oLayerCodes(2) = oNode.Attributes.GetNamedItem("Color").Value
									iProps.iColorRGB = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(0, 1) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 1) = iProps.iColorIndexRGB.ToString
									oLayerArray1(2, 1) = oNode.Attributes.GetNamedItem("Status").Value 'standard setting
								Case "Bend-down lines"
									oLayerCodes(3) = oNode.Attributes.GetNamedItem("Color").Value
									iProps.iColorRGB = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(0, 2) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 2) = iProps.iColorIndexRGB.ToString
									oLayerArray1(2, 2) = oNode.Attributes.GetNamedItem("Status").Value 'standard setting
								Case "Feature lines front"
									oLayerCodes(4) = oNode.Attributes.GetNamedItem("Color").Value
									iProps.iColorRGB = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(0, 3) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 3) = iProps.iColorIndexRGB.ToString
									oLayerArray1(2, 3) = oNode.Attributes.GetNamedItem("Status").Value 'standard setting
								Case "Feature lines back"
									oLayerCodes(5) = oNode.Attributes.GetNamedItem("Color").Value
									iProps.iColorRGB = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(0, 4) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 4) = iProps.iColorIndexRGB.ToString
									oLayerArray1(2, 4) = oNode.Attributes.GetNamedItem("Status").Value 'standard setting
								Case "Punch lines"
									oLayerCodes(6) = oNode.Attributes.GetNamedItem("Color").Value
									iProps.iColorRGB = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(0, 5) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 5) = iProps.iColorIndexRGB.ToString
									oLayerArray1(2, 5) = oNode.Attributes.GetNamedItem("Status").Value 'standard setting
								Case "Sketch lines"
									oLayerCodes(7) = oNode.Attributes.GetNamedItem("Color").Value
									iProps.iColorRGB = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(0, 6) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 6) = iProps.iColorIndexRGB.ToString
									oLayerArray1(2, 6) = oNode.Attributes.GetNamedItem("Status").Value 'standard setting
								Case "Tangent lines"
									oLayerCodes(8) = oNode.Attributes.GetNamedItem("Color").Value
									iProps.iColorRGB = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(0, 7) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 7) = iProps.iColorIndexRGB.ToString
									oLayerArray1(2, 7) = oNode.Attributes.GetNamedItem("Status").Value 'standard setting
								Case "Hole lines"
									oLayerArray1(0, 8) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 8) = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(2, 8) = oNode.Attributes.GetNamedItem("Status").Value
								Case "Interior lines"
									oLayerCodes(9) = oNode.Attributes.GetNamedItem("Color").Value
									iProps.iColorRGB = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(0, 9) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 9) = iProps.iColorIndexRGB.ToString
									oLayerArray1(2, 9) = oNode.Attributes.GetNamedItem("Status").Value
								Case "Text lines"
									oLayerArray1(0, 10) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 10) = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(2, 10) = oNode.Attributes.GetNamedItem("Status").Value
								Case "Custom lines 1"
									oLayerArray1(0, 11) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 11) = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(2, 11) = oNode.Attributes.GetNamedItem("Status").Value
								Case "Mark surface lines"
									oLayerArray1(0, 12) = oNode.Attributes.GetNamedItem("Name").Value
									oLayerArray1(1, 12) = oNode.Attributes.GetNamedItem("Color").Value
									oLayerArray1(2, 12) = oNode.Attributes.GetNamedItem("Status").Value
							End Select
						ElseIf oNode.Name = "Format" Then
							' GetNamedItem returns null for a missing attribute, so a Format node
							' without STEP throws here and the previous protocol value is kept.
							oFormatVersion = oNode.Attributes.GetNamedItem("DXF").Value
							Try
								JobNumberNew = oNode.Attributes.GetNamedItem("STEP").Value
							Catch ex As Exception
							End Try
						ElseIf oNode.Name = "TopSide" Then
							oTopside = oNode.Attributes.GetNamedItem("Color").Value
						ElseIf oNode.Name = "TrimCenterLines" Then
							TrimCenterLines = oNode.Attributes.GetNamedItem("Set").Value
						ElseIf oNode.Name = "SplineSimplification" Then
							' The attribute name is read exactly as spelled here. These variables
							' are declared outside the row loop, so a configuration without this
							' node keeps the values of an earlier part. For example, "Fine" sets
							' the tolerance to 0.005, and an unknown word changes nothing.
							RoughnessSelect = oNode.Attributes.GetNamedItem("Rougness").Value
							Select Case RoughnessSelect
								Case "None"
									SplineToleranceBool = False

								Case "Very Fine"
									SplineToleranceBool = True
									SplineTolerance = 0.001
								Case "Fine"
									SplineToleranceBool = True
									SplineTolerance = 0.005
								Case "Medium"
									SplineToleranceBool = True
									SplineTolerance = 0.01
								Case "Rough"
									SplineToleranceBool = True
									SplineTolerance = 0.1
								Case "Very Rough"
									SplineToleranceBool = True
									SplineTolerance = 0.5

							End Select
						End If
					Next
					' oFormatVersion also lives outside the loop. "2010" applies only when no
					' processed configuration gave a DXF version, and DWG output always takes the
					' version from the settings.
					If oFormatVersion = Nothing Then
						oFormatVersion = "2010"
					End If
					If Extensie = ".dwg" Then oFormatVersion = mySettings.DWGFormat
					If oMaterial = "RAM-02" Then
						DeleteLayerAttributeSet(oCompDef5, oPartDoc)
						CreateLayerAttributeSet(oCompDef5, oPartDoc, oLayerArray1(0, 11))
					End If
					' The check receives the front and back feature layer statuses, the row and
					' grid column 12. Cancel still exports the row. OK opens the settings, but
					' this row keeps the layer data already read.
					Dim bDisabled As Boolean = CheckIfFeatureLinesAreEnabled(oLayerArray1(2, 3), oLayerArray1(2, 4), row1, 12)
					If bDisabled = False Then
						Dim oMsg5 As DialogResult = MessageBox.Show("Feature lines disabled in Settings!" & vbNewLine &
							"Press OK to open Settings.", strAppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
						If oMsg5 = DialogResult.Cancel Then
						ElseIf oMsg5 = DialogResult.OK Then 'Start pt settings dialog
							Dim PTsettings = New frmSheetMetalSettings With {
								.IV = IV,
								.AssemblyFolder = AssemblyFolder,
								.SheetMetalLic = strSheetMetalLic,
								.CommonFilesPath = CommonFilesPath,
								.TabPageSelect = 0,
								.ShowInTaskbar = False,
								.TopMost = False
							}
							PTsettings.startPTsettings()
							PTsettings.ShowDialog()
							PTsettings.Dispose()
						End If
					End If
					' The same check for the bend up and bend down layers against grid column 11.
					bDisabled = CheckIfFeatureLinesAreEnabled(oLayerArray1(2, 1), oLayerArray1(2, 2), row1, 11)
					If bDisabled = False Then
						Dim oMsg5 As DialogResult = MessageBox.Show("Bend lines disabled in Settings!" & vbNewLine &
							"Press OK to open Settings.", strAppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
						If oMsg5 = DialogResult.Cancel Then
						ElseIf oMsg5 = DialogResult.OK Then 'Start pt settings dialog
							Dim PTsettings = New frmSheetMetalSettings With {
								.IV = IV,
								.AssemblyFolder = AssemblyFolder,
								.SheetMetalLic = strSheetMetalLic,
								.CommonFilesPath = CommonFilesPath,
								.TabPageSelect = 0,
								.ShowInTaskbar = False,
								.TopMost = False
							}
							PTsettings.startPTsettings()
							PTsettings.ShowDialog()
							PTsettings.Dispose()
						End If
					End If
					' The layer names are copied here before any renaming to NOTUSED, so
					' DXFPostProcessor still sees the configured names for slots 0 to 8 in indices
					' 1 to 9.
					Dim old_layers(9) As String
					old_layers(1) = oLayerArray1(0, 0)
					old_layers(2) = oLayerArray1(0, 1)
					old_layers(3) = oLayerArray1(0, 2)
					old_layers(4) = oLayerArray1(0, 3)
					old_layers(5) = oLayerArray1(0, 4)
					old_layers(6) = oLayerArray1(0, 5)
					old_layers(7) = oLayerArray1(0, 6)
					old_layers(8) = oLayerArray1(0, 7)
					old_layers(9) = oLayerArray1(0, 8)

					' if all layers are sent to the same place, nothing defined
					Dim nNotUsed As Integer = 0
					If oLayerArray1(0, 0) = oLayerArray1(0, 1) Then
						oLayerArray1(0, 1) = "2-NOTUSED"
						nNotUsed += 1
					End If
					If oLayerArray1(0, 0) = oLayerArray1(0, 2) Then
						oLayerArray1(0, 2) = "3-NOTUSED"
						nNotUsed += 1
					End If
					If oLayerArray1(0, 0) = oLayerArray1(0, 3) Then
						oLayerArray1(0, 3) = "4-NOTUSED"
						nNotUsed += 1
					End If
					If oLayerArray1(0, 0) = oLayerArray1(0, 4) Then
						oLayerArray1(0, 4) = "5-NOTUSED"
						nNotUsed += 1
					End If
					If oLayerArray1(0, 0) = oLayerArray1(0, 5) Then
						oLayerArray1(0, 5) = "6-NOTUSED"
						nNotUsed += 1
					End If
					If oLayerArray1(0, 0) = oLayerArray1(0, 6) Then
						oLayerArray1(0, 6) = "7-NOTUSED"
						nNotUsed += 1
					End If
					If oLayerArray1(0, 0) = oLayerArray1(0, 7) Then
						oLayerArray1(0, 7) = "8-NOTUSED"
						nNotUsed += 1
					End If
					If oLayerArray1(0, 0) = oLayerArray1(0, 8) Then
						oLayerArray1(0, 8) = "9-NOTUSED"
						nNotUsed += 1
					End If
					If nNotUsed > 0 Then
						oLayerArray1(0, 0) = "1-NOTUSED"
					End If

					'---- Setting up the Export Format ----
					oFormat = ExportFormat & oFormatVersion & "&OuterProfileLayer=" & oLayerArray1(0, 0) & "&OuterProfileLayerColor=" & oLayerArray1(1, 0)

					'Interior Profiles
					If oLayerArray1(2, 9) = "1" Then
						' A disabled layer is not added as an option; its internal name goes into
						' ExportData1, which becomes the InvisibleLayers list.
						oFormat = oFormat & "&InteriorProfilesLayer=" & oLayerArray1(0, 9) & "&InteriorProfilesLayerColor=" & oLayerArray1(1, 9)
					Else
						'Disabled by the user via setting form
						ExportData1 = ExportData1 & "IV_INTERIOR_PROFILES;"
					End If

					' Without a licence an iPart is not exported. It counts once as generated and
					' once as failed, so the success total does not change, and lngActive adds the
					' Lite note to the summary.
					If oCompDef5.IsiPartMember And bSheetMetalLic = False Then
						lngCountDXF += 1
						lngCount += 1
						lngActive += 1
						If namePAR = Nothing Then
							namePAR = vbNewLine & oNamePart & Extensie & " [iPart]"
						Else
							namePAR = namePAR & vbNewLine & oNamePart & Extensie & " [iPart]"
						End If
					Else
						' Grid columns used: 2 and 3 hold part numbers, 4 the quantity, 5 the
						' thickness, and 7 the dimensions, where "N/A" leaves oDimension Nothing.
						partNumberPAR = DataGridView1.Rows(row1).Cells(2).Value
						oThickness = DataGridView1.Rows(row1).Cells(5).Value
						If mySettings.Fractions = True Then
							' With fractions, "1/8 in" becomes "1-8 in" so the value can appear in
							' a path.
							oThickness = Replace(oThickness, "/", "-")
						End If
						oPartNumber = DataGridView1.Rows(row1).Cells(3).Value
						oQty = DataGridView1.Rows(row1).Cells(4).Value
						If DataGridView1.Rows(row1).Cells(7).Value <> "N/A" Then
							oDimension = DataGridView1.Rows(row1).Cells(7).Value
						End If

						' These fields must be filled before CreateFolderStructure, which builds
						' the folders from them and writes the final folder back into FileName.
						XMLlib.dxfPartName = oNamePart
						XMLlib.dxfJobNumber = JobNumber
						XMLlib.dxfItem = oPartNumber
						XMLlib.FileName = oAblaufFullName
						XMLlib.dxfmaterial = oGroepName
						XMLlib.dxfThickness = oThickness
						XMLlib.dxfQty = oQty
						XMLlib.dxfDimensions = oDimension
						If bXMLsuccess = True Then
							'Setup folder structure
							If FolderRulesIprop = Nothing Then
								XMLlib.TopFolder = FolderRulesXML
							Else
								' If the property is missing, TopFolder is the configured label, not the
								' previous part's value.
								Try
									XMLlib.TopFolder = oPartDoc.PropertySets.Item(FolderRulesIprop).Item(FolderRulesXML).Value
								Catch ex As Exception
									XMLlib.TopFolder = FolderRulesXML
								End Try
							End If
							If SubFolderRulesIprop = Nothing Then
								XMLlib.SubFolder = SubFolderRulesXML
							Else
								Try
									XMLlib.SubFolder = oPartDoc.PropertySets.Item(SubFolderRulesIprop).Item(SubFolderRulesXML).Value
								Catch ex As Exception
								End Try
							End If
							XMLlib.CreateFolderStructure()
							oAblaufFullName = XMLlib.FileName
						End If
						' Everything from the last space onward is dropped, so "2.0 mm" becomes
						' "2.0". The unit is still present in XMLlib.dxfThickness.
						oThickness = oThickness.Substring(0, oThickness.LastIndexOf(" "))
						' Slots 1 to 7 carry the naming fields in a fixed order expected by
						' FileName2 and DXFPostProcessor, and slot 0 stays empty.
						Dim SMarray1(7) As String
						SMarray1(1) = oNamePart
						SMarray1(2) = JobNumber
						SMarray1(3) = oPartNumber
						SMarray1(4) = oGroepName
						SMarray1(5) = oThickness
						SMarray1(6) = oQty
						SMarray1(7) = oDimension

						' STEP output does not need a flat pattern. For other formats, a part with
						' several solid bodies is unchecked and skipped, and a single-body part is
						' unfolded when a licence or the part-only form allows it.
						If oCompDef5.HasFlatPattern = False And Extensie <> ".stp" Then
							If oCompDef5.HasMultipleSolidBodies = True Then
								DataGridView1.Rows(row1).Cells(1).Value = False
								Continue For
							Else
								If bSheetMetalLic Or bPartOnlyForm Then
									Try
										oCompDef5.Unfold()
										' With no A-side defined, the flat pattern's bend results
										' are counted in the up direction. If any bend is not up,
										' the base face is flipped; for example, 4 bends with 3 up
										' leads to a flip.
										If oCompDef5.ASideDefinitions.Count = 0 Then
											If oCompDef5.Bends.Count > 0 Then
												Dim intCount As Integer = 0
												Dim MyFlatBendResults As FlatBendResult
												For Each MyFlatBendResults In oCompDef5.FlatPattern.FlatBendResults
													If MyFlatBendResults.IsDirectionUp = True Then
														intCount += 1
													End If
												Next
												If intCount < oCompDef5.Bends.Count Then
													oCompDef5.FlatPattern.FlatPatternOrientations.ActiveFlatPatternOrientation _
														.FlipBaseFace = True
												End If
											End If
										End If
										' Update and save keep the new flat pattern in the file,
										' and the model returns to its folded state before saving.
										oPartDoc.Update2(True)
										oCompDef5.FlatPattern.ExitEdit() 'back to folded original
										oPartDoc.Save()
										If intKind = True Then
											oPartDoc.Close(True)
										End If
										' When IsFlat is True the row is not exported in this
										' pass. A row whose only finding is "not flat" (code
										' "10000" in its column 9 Tag) stays checked with a
										' warning; anything else unchecks it.
										If IsFlat(row1, oPartDoc) = True Then
											Dim TestFlat As String = DataGridView1.Item(9, row1).Tag
											If TestFlat = "10000" Then
												DataGridView1.Rows(row1).Cells(9).Value = myIcons.GetIcon("Warning")
												DataGridView1.Rows(row1).Cells(1).Value = True
											Else
												DataGridView1.Rows(row1).Cells(9).Value = myIcons.GetIcon("Uncheck")
												DataGridView1.Rows(row1).Cells(1).Value = False
											End If
											Continue For
										Else 'Not FLAT, try to update the dimensions
											DataGridView1.Rows(row1).Cells(9).Value = myIcons.GetIcon("Yes")
											Dim SheetMetalInfo2 As String() = UpdateDimensions(oFullDoc, oPartDoc, oCompDef5, 0)
											DataGridView1.Item(7, row1).Value = SheetMetalInfo2(0)
										End If
									Catch
										DataGridView1.Rows(row1).Cells(9).Value = myIcons.GetIcon("Warning")
										Continue For
									End Try
								Else
									DataGridView1.Rows(row1).Cells(1).Value = False
									Continue For
								End If
							End If
						End If

						' The bend result count is passed to FileName2. It stays 0 for STEP, where
						' a flat pattern may not exist.
						Dim nIdentifyCount As Integer = 0
						If Not Extensie = ".stp" Then
							nIdentifyCount = oCompDef5.FlatPattern.FlatBendResults.Count
						End If
						'---- Setting up the file name ----
						strFeedback = FileName2(SMarray1, oPartDoc, oConfig, "SheetMetalFileNaming", DataGridView1.Rows(row1).Cells(11).Value, nIdentifyCount)
						' When FileName2 returns Nothing the part name is used, so folder
						' "C:\Out\" with "Bracket" and ".dxf" gives "C:\Out\Bracket.dxf".
						If strFeedback = Nothing Then
							strFeedback = SMarray1(1)
						End If
						strFeedback = oAblaufFullName & strFeedback & Extensie
						' User setting in Settings, bend lines off
						Dim oBends As Boolean
						' With a licence or the part-only form, each optional geometry type is
						' either added as a layer option or named in the hidden list. Bends follow
						' column 11 and feature lines follow column 12. Otherwise every optional
						' type is hidden.
						If bSheetMetalLic Or bPartOnlyForm Then
							'Bends
							If DataGridView1.Rows(row1).Cells(11).Value = True Then
								oBends = True
								If oLayerArray1(2, 1) = "1" Then
									oFormat = oFormat & "&BendUpLayer=" & oLayerArray1(0, 1) & "&BendUpLayerColor=" & oLayerArray1(1, 1)
								Else
									ExportData1 = ExportData1 & "IV_BEND;"
								End If
								If oLayerArray1(2, 2) = "1" Then
									oFormat = oFormat & "&BendDownLayer=" & oLayerArray1(0, 2) & "&BendDownLayerColor=" & oLayerArray1(1, 2)
								Else
									ExportData1 = ExportData1 & "IV_BEND_DOWN;"
								End If
								If oLayerArray1(2, 7) = "1" Then 'tangent layer
									Try
										' Tangent lines are shown only when the part's custom
										' property "Tangentlines" is True; a missing property
										' throws and hides them.
										If oPartDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")("Tangentlines").Value = True Then
											oFormat = oFormat & "&TangentLayer=" & oLayerArray1(0, 7) & "&TangentLayerColor=" & oLayerArray1(1, 7)
										Else
											ExportData1 = ExportData1 & "IV_TANGENT;"
										End If
									Catch ex As Exception
										ExportData1 = ExportData1 & "IV_TANGENT;"
									End Try
								Else
									ExportData1 = ExportData1 & "IV_TANGENT;"
								End If
							Else
								oBends = False
								ExportData1 = ExportData1 & "IV_BEND;IV_BEND_DOWN;IV_TANGENT;"
							End If

							'Feature lines
							If DataGridView1.Rows(row1).Cells(12).Value = True Then
								If oLayerArray1(2, 3) = "1" Then
									oFormat = oFormat & "&FeatureProfilesUpLayer=" & oLayerArray1(0, 3) & "&FeatureProfilesUpLayerColor=" & oLayerArray1(1, 3)
								Else
									ExportData1 = ExportData1 & "IV_FEATURE_PROFILES;"
								End If
								If oLayerArray1(2, 4) = "1" Then
									oFormat = oFormat & "&FeatureProfilesDownLayer=" & oLayerArray1(0, 4) & "&FeatureProfilesDownLayerColor=" & oLayerArray1(1, 4)
								Else
									ExportData1 = ExportData1 & "IV_FEATURE_PROFILES_DOWN;"
								End If
							Else
								ExportData1 = ExportData1 & "IV_FEATURE_PROFILES;IV_FEATURE_PROFILES_DOWN;"
							End If

							'ALTREP lines
							If oLayerArray1(2, 5) = "1" Then
								' The front and back AltRep layers both take the name and colour
								' of the punch lines slot.
								oFormat = oFormat & "&AltRepFrontLayer=" & oLayerArray1(0, 5) & "&AltRepBackLayerColor=" & oLayerArray1(1, 5) &
								 "&AltRepBackLayer=" & oLayerArray1(0, 5) & "&AltRepFrontLayerColor=" & oLayerArray1(1, 5)
							Else
								ExportData1 = ExportData1 & "IV_ALTREP_FRONT;IV_ALTREP_BACK;"
							End If

							'Unconsumed Sketches (Bends, Punches)
							If oLayerArray1(2, 6) = "1" Then
								oFormat = oFormat & "&UnconsumedSketchesLayer=" & oLayerArray1(0, 6) & "&UnconsumedSketchesLayerColor=" & oLayerArray1(1, 6)
							Else
								ExportData1 = ExportData1 & "IV_UNCONSUMED_SKETCHES;"
							End If

							'Join lines to polylines feature
							If DataGridView1.Columns(13).Visible = True Then
								If DataGridView1.Rows(row1).Cells(13).Value = True Then
									oFormat += "&MergeProfilesIntoPolyline=True"
								End If
							End If
						Else
							ExportData1 = "IV_BEND;IV_BEND_DOWN;IV_FEATURE_PROFILES;IV_FEATURE_PROFILES_DOWN;IV_ALTREP_FRONT;IV_ALTREP_BACK;IV_UNCONSUMED_SKETCHES;IV_TANGENT;"
						End If

						' The Boolean is written as "True" or "False". The tolerance uses the
						' current culture, so 0.005 is written as "0,005" where a comma is the
						' decimal separator.
						oFormat = oFormat & "&RebaseGeometry=True" & _
						"&SimplifySplines=" & SplineToleranceBool
						If SplineToleranceBool = True Then
							oFormat = oFormat & "&SplineTolerance=" & SplineTolerance.ToString(CultureInfo.CurrentCulture)
						End If
						'----Setting up the Layers to Hide----
						'Exclude layers (included but not enabled) depends on the 'Excluded field
						If DataGridView1.Rows(row1).Cells(23).Value = False Then
							Dim NewExcludedHoleLayers As New List(Of String)
							If helper.iVersion > 2022 Then
								ExcludedHoleLayers = loadMarkFeature(oPartDoc)
							End If

							If Not ExcludedHoleLayers Is Nothing Then 'This will add the Round hole lines if excluded
								If ExcludedHoleLayers.Contains(";") Then
									Dim oSplitServiceHoles As String() = ExcludedHoleLayers.Split(";")
									For ind1 = 0 To oSplitServiceHoles.Length - 1
										NewExcludedHoleLayers.Add(oSplitServiceHoles(ind1).Trim)
									Next
								Else
									NewExcludedHoleLayers.Add(ExcludedHoleLayers)
								End If
							End If

							If NewExcludedHoleLayers.Count > 0 Then
								For Each holeLayer In NewExcludedHoleLayers
									ExportData1 = ExportData1 & holeLayer & ";"
								Next
							End If
						End If
						' Each entry in ExportData1 ends with ";", so the fixed names that are
						' always hidden can follow it directly.
						oFormat = oFormat & "&InvisibleLayers=" & ExportData1 & "IV_ARC_CENTERS;" & "IV_TOOL_CENTER;IV_TOOL_CENTER_DOWN;" & "IV_ROLL_TANGENT;IV_ROLL" 'hide this geometry in the view

						'Different values at the contour and center line
						oFormat = oFormat & "&TrimCenterlinesAtContour=" & TrimCenterLines

						lblProgressExport.Visible = True
						' Only the drive root and the file name are shown, such as
						' "C:\....\Part1.ipt".
						lblProgressExport.Text = lng.Item("Processing") & ": " & Extensie.Remove(0, 1).ToUpper & ": " & System.IO.Path.GetPathRoot(oFullDoc) & _
						"....\" & System.IO.Path.GetFileName(oFullDoc)
						lblProgressExport.Refresh()

						' The new path is compared with the earlier rows only. A duplicate cancels
						' the whole export and resets the progress bar.
						For ind11 = 0 To row1 - 1
							If oOutputNames(ind11) = strFeedback Then
								MessageBox.Show(lng.Item("Export process cancelled") & "!" & vbNewLine &
								 lng.Item("File names are not unique") & vbNewLine &
								 lng.Item("Please check file name settings"),
								 strAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
								TSProgressBar1.Value = 0
								lblProgressExport.Visible = False
								Exit Sub
							End If
						Next ind11
						oOutputNames(row1) = strFeedback

						'----Exporting file to a specific format----

						If Extensie = ".stp" Then
							Dim Faces1 As ObjectCollection = Nothing 'explicitly set it to nothing
							' When a TopSide colour is set, the faces found by this attribute set,
							' attribute and value get that appearance for the STEP file. A library
							' file is made modifiable for the change. A missing asset is first
							' copied into the part, and then the assignment is tried again.
							If oTopside IsNot Nothing Then
								If isLibraryFile(oPartDoc.FullFileName) Then IV._LibraryDocumentModifiable = True
								Faces1 = oPartDoc.AttributeManager.FindObjects("EldevoNameSet", "EldevoName", "Geslepen zijde")
								For Each singleFace As Face In Faces1
									Try 'try changing the face's appearance 
										singleFace.Appearance = oPartDoc.AppearanceAssets.Item(oTopside)
									Catch
										CopyAssetToLocalDocument(oTopside, oPartDoc) 'copy the appearance from the library to the part try again to change the face appearance
										singleFace.Appearance = oPartDoc.AppearanceAssets.Item(oTopside)
									End Try
								Next
								IV._LibraryDocumentModifiable = False

							End If

							Dim oTranContext As TranslationContext = IV.TransientObjects.CreateTranslationContext
							Dim oOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap
							If STEPAddIn.HasSaveCopyAsOptions(oPartDoc, oTranContext, oOptions) Then
								Dim strRevision As String = JobNumberNew
								' The configured protocol maps "203" to 2, "214" to 3 and "242" to
								' 5, and Nothing maps to 2. Any other string leaves the
								' translator's default.
								Select Case strRevision
									Case "203"
										oOptions.Value("ApplicationProtocolType") = 2
									Case "214"
										oOptions.Value("ApplicationProtocolType") = 3
									Case "242"
										oOptions.Value("ApplicationProtocolType") = 5
									Case Nothing
										oOptions.Value("ApplicationProtocolType") = 2
								End Select
								oOptions.Value("Author") = "Eldevo"
								' The description is property id 29 of the property set read at
								' the start of this row.
								oOptions.Value("Description") = oPartDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value
								oOptions.Value("IncludeSketches") = False

								oTranContext.Type = IOMechanismEnum.kFileBrowseIOMechanism

								' Create a DataMedium object.
								Dim oMedium As DataMedium
								oMedium = IV.TransientObjects.CreateDataMedium

								oMedium.FileName = strFeedback

								' Actually do the translation and save the result to file.
								If System.IO.File.Exists(strFeedback) = True Then
									If mySettings.OverwriteDXF = True Then
										Try
											System.IO.File.Delete(strFeedback)
											STEPAddIn.SaveCopyAs(oPartDoc, oTranContext, oOptions, oMedium)
										Catch
											namePAR = namePAR & vbNewLine & oNamePart & Extensie
											lngCount += 1
										End Try
									Else
										lngCountDXF = lngCountDXF - 1
									End If
								Else
									STEPAddIn.SaveCopyAs(oPartDoc, oTranContext, oOptions, oMedium)
								End If

								' The changed faces are put back to the document's active
								' appearance after the translation, but only where they still show
								' the TopSide colour.
								If Faces1 IsNot Nothing Then
									For Each singleFace As Face In Faces1
										Try 'reset the face's appearance 
											If singleFace.Appearance.DisplayName = oTopside Then
												singleFace.Appearance = oPartDoc.ActiveAppearance
											End If
										Catch
										End Try
									Next
								End If

								' Older STEP links (matched by the exact ".stp" extension) are
								' removed before the new file is linked, and the part is saved to
								' keep the link.
								If config.InsertFileNameonExport.InsertSTEPlink = True Then
									For Each oLink As ReferencedOLEFileDescriptor In oPartDoc.ReferencedOLEFileDescriptors
										If System.IO.Path.GetExtension(oLink.FullFileName) = ".stp" Then
											oLink.Delete()
										End If
									Next
									Dim oLinkreferenceNew As ReferencedOLEFileDescriptor = oPartDoc.ReferencedOLEFileDescriptors.Add(strFeedback, OLEDocumentTypeEnum.kOLEDocumentLinkObject)
									oPartDoc.Save()
								End If
							End If
						ElseIf Extensie = ".sat" Then
							' The flat pattern body is written as SAT to the output path,
							' testFLATstep is run on it with the protocol value, and the SAT is
							' deleted. Errors in all three steps are ignored.
							Dim surfBody = oCompDef5.FlatPattern.Body
							Try
								surfBody.DataIO.WriteDataToFile("ACIS SAT", strFeedback)
							Catch ex As Exception
							End Try
							Try
								testFLATstep(STEPAddIn, strFeedback, JobNumberNew)
							Catch
							End Try
							Try
								System.IO.File.Delete(strFeedback)
							Catch
							End Try
						ElseIf Extensie = ".igs" Then
							' IGES uses the same translator parameter with GeometryType 1 and
							' follows the same overwrite and counting rules as STEP.
							Dim oTranContext As TranslationContext = IV.TransientObjects.CreateTranslationContext
							Dim oOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap
							If STEPAddIn.HasSaveCopyAsOptions(oPartDoc, oTranContext, oOptions) Then
								oOptions.Value("GeometryType") = 1

								oTranContext.Type = IOMechanismEnum.kFileBrowseIOMechanism
								' Create a DataMedium object.
								Dim oMedium As DataMedium
								oMedium = IV.TransientObjects.CreateDataMedium
								oMedium.FileName = strFeedback
								If System.IO.File.Exists(strFeedback) = True Then
									If mySettings.OverwriteDXF = True Then
										Try
											System.IO.File.Delete(strFeedback)
											STEPAddIn.SaveCopyAs(oPartDoc, oTranContext, oOptions, oMedium)
										Catch
											namePAR = namePAR & vbNewLine & oNamePart & Extensie
											lngCount += 1
										End Try
									Else
										lngCountDXF = lngCountDXF - 1
									End If
								Else
									STEPAddIn.SaveCopyAs(oPartDoc, oTranContext, oOptions, oMedium)
								End If
							End If
						Else
							Dim oLinkPrevious As Boolean
							' For a Vault project from version 2022 with DXF links enabled,
							' Uitvoeren is called with 0 before writing. The flag makes it run
							' again with 6 before an existing file is deleted.
							If _isVaultProject = True And helper.iVersion > 2021 Then
								If config.InsertFileNameonExport.InsertDXFlink = True Then
									Uitvoeren(strFeedback, 0)
									oLinkPrevious = True
								End If
							End If

							' With overwrite enabled, an existing DXF is skipped when its stored
							' revision and configuration match the part's DatabaseRevisionId and
							' the current combo text. Such rows count only as unchanged and do not
							' step the progress bar. Without overwrite the file is always deleted
							' and written again.
							If System.IO.File.Exists(strFeedback) = True Then
								If mySettings.OverwriteDXF = True Then
									dxfRead = New HelperDXF
									dxfRead.Load(strFeedback)
									dxfRead.GetRevisionID()
									If oPartDoc.DatabaseRevisionId = dxfRead.RevisionID AndAlso
												tsCB1.Text = dxfRead.ExportConfig Then
										intCountUpdate += 1
										Continue For
									End If
								End If
								Try
									If oLinkPrevious = True Then
										Uitvoeren(strFeedback, 6)
									End If
									System.IO.File.Delete(strFeedback)
									oDataIO.WriteDataToFile(oFormat, strFeedback)
								Catch ex As Exception
									' A failed write counts as not generated and adds the name to
									' the summary list.
									namePAR = namePAR & Environment.NewLine & oNamePart & Extensie
									lngCount += 1
									MessageBox.Show(lng.Item("DXF output failed.") & "!")
								End Try
							Else
								Try
									oDataIO.WriteDataToFile(oFormat, strFeedback)
								Catch ex As Exception
									' A failure on a new file is counted, but the file name is not
									' added to the list.
									lngCount += 1
									MessageBox.Show(lng.Item("DXF output failed") & "!")
								End Try
							End If
							'Post export process
							If Extensie = ".dxf" Then
								'DXF Post processing
								If bSheetMetalLic Or bPartOnlyForm Then
									Try
										Dim oFlatPattern As FlatPattern = oCompDef5.FlatPattern
										DXFPostProcessor(strFeedback, SMarray1, oFlatPattern, oBends,
										 oPartDoc, old_layers, oLayerCodes, oMaterial, oPath6, oLayerArray1, oConfig,
										 DataGridView1.Rows(row1).Cells(11).Value)

									Catch
										MessageBox.Show("Unable to perform the DXF post process in DXF " & oFormatVersion & vbNewLine &
										DataGridView1.Rows(row1).Cells(0).Value,
										 strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
										TSProgressBar1.PerformStep()
										Continue For
									End Try
								End If

								' Older ".dxf" links are removed so the part keeps only a link to
								' the new file, and the part is saved.
								If config.InsertFileNameonExport.InsertDXFlink = True Then 'Add link
									For Each oLink As ReferencedOLEFileDescriptor In oPartDoc.ReferencedOLEFileDescriptors
										If System.IO.Path.GetExtension(oLink.FullFileName) = ".dxf" Then
											oLink.Delete()
										End If
									Next
									Dim oLinkOLD As ReferencedOLEFileDescriptor = oPartDoc.ReferencedOLEFileDescriptors.Add(strFeedback, OLEDocumentTypeEnum.kOLEDocumentLinkObject)
									oPartDoc.Save()
								End If
							End If
						End If
						' Every row that reaches this point counts, including failed writes, and
						' the summary subtracts lngCount. For example, 5 rows with 1 failure
						' report 4 files generated.
						lngCountDXF = lngCountDXF + 1
						TSProgressBar1.PerformStep()
						If mySettings.LinkDXF = True Then
							CuttingFileLink(oPartDoc, Extensie, strFeedback)
						End If
					End If
				End If
			End If

		Next row1
		intProgress4 += 1

		' Only the last part handled is closed, and only while an assembly is the active edit
		' document.
		If oPartDoc IsNot Nothing AndAlso IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
			Try
				oPartDoc.Close()
			Catch
			End Try
		End If
		' The configuration held in Tag before the loop is restored, and a value no longer in the
		' list is ignored.
		If tsCB1.Tag <> "" Then
			Try
				tsCB1.ComboBox.SelectedItem = tsCB1.Tag
			Catch
			End Try
		End If

		Dim MsgBoxStyle1 As MessageBoxIcon
		Dim Displayed1 As String
		Dim strError2 As String
		' Any failure switches the summary to a warning icon and adds the count of failed files
		' before the list of names.
		If lngCount = 0 Then
			Displayed1 = ""
			MsgBoxStyle1 = MessageBoxIcon.Information
		Else
			MsgBoxStyle1 = MessageBoxIcon.Exclamation
			Displayed1 = lngCount
			strError2 = " " & lng.Item("file(s) not copied (file is read-only or in use)") & ":"
		End If
		If lngActive > 0 Then
			namePAR += vbNewLine & vbNewLine & "  ---> Export iParts is NOT supported in the Lite version!"
		End If
		' The summary appears only when no target folder was given and no batch is running. It
		' reports generated files as lngCountDXF minus lngCount, and how many files were skipped
		' as unchanged.
		If oAblaufFolder = String.Empty AndAlso Me._BatchInfo Is Nothing Then
			Dim ChangeString As String = Nothing
			If intCountUpdate > 0 Then
				ChangeString = vbNewLine & intCountUpdate & " file(s) were skipped because no changes were detected."
			End If
			MessageBox.Show(lng.Item("Finished") & "!" & vbNewLine &
			 lngCountDXF - lngCount & " " & lng.Item("file(s) successfully generated") & "." & ChangeString & vbNewLine & vbNewLine &
			 Displayed1 & strError2 & vbNewLine & namePAR, strAppName, MessageBoxButtons.OK, MsgBoxStyle1)
		End If

		FolderPartsFlag = False

	End Sub

End Class
