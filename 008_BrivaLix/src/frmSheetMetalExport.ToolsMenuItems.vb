' Holds the handlers and helpers behind the sheet-metal export form's tools menu. IsFlat and
' IsMirror inspect an Inventor part and record their verdicts in the form's DataGridView. The menu
' handlers copy check states into mySettings and either re-run SelectFilter or update grid
' columns. UpdateQtyField and CuttingFileLink write grid values or file names into a document
' property and save the document. Most routines rely on the shared IV application object,
' mySettings and the rows of DataGridView1.
Option Strict Off
Option Explicit On

Imports EldevoDXF
Imports Inventor
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.OleDb
Imports EldevoHV23

Imports Microsoft.Win32

Partial Public Class frmSheetMetalExport
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Returns True when any enabled check finds a problem. Each check is switched on by a "1" at a
	''' fixed position of the CheckFlatPattern setting string, and writes one digit into a
	''' five-digit code. The code goes into the Tag of column 9 of row iTag, and the collected
	''' messages go into that cell's tooltip.
	''' </summary>
	Function IsFlat(ByVal iTag As Integer, ByVal opart As Inventor.Document) As Boolean
		Dim oModelLang As String = Nothing
		Dim oTreeBendLang As String = Nothing
		Dim oErrorLang As String = Nothing
		Dim oStyleLang As String = Nothing

		' Picks the browser pane name and the Like patterns that match the Inventor UI language,
		' so that the flat pattern node and its error tooltip can be found.
		Select Case oLang
			Case = "de-DE"
				oModelLang = "Modell"
				oTreeBendLang = "*Abwicklung"
				oErrorLang = "*Berechnen der Abwicklung"
				oStyleLang = "Blechstilfehler."
			Case Else
				oModelLang = "Model"
				oTreeBendLang = "*Flat Pattern"
				oErrorLang = "*compute error."
				oStyleLang = "*style error."
		End Select

		Dim oSheet As Inventor.SheetMetalComponentDefinition
		oSheet = CType(opart, Inventor.PartDocument).ComponentDefinition

		Dim ipartflag As Boolean = False

		' For an iPart member, the checks run on the document named by the member's descriptor,
		' looked up among the open documents. If that lookup throws, the checks run on the member
		' itself and nothing is closed at the end.
		If oSheet.IsiPartMember = True Then
			ipartflag = True
			Dim str As String
			Try
				str = oSheet.iPartMember.ReferencedDocumentDescriptor.FullDocumentName
				opart = IV.Documents.ItemByName(str)
				oSheet = CType(opart, Inventor.PartDocument).ComponentDefinition
			Catch ex As Exception
				ipartflag = False
			End Try
		End If

		Dim ModelBNode As Inventor.BrowserNode = Nothing
		ModelBNode = opart.BrowserPanes.Item(oModelLang).TopNode

		Dim oBendNode As Inventor.BrowserNode = Nothing
		' Takes the first top-level node of the model pane whose path matches the pattern, for
		' example any path ending in "Flat Pattern".
		For i As Integer = 1 To ModelBNode.BrowserNodes.Count
			If ModelBNode.BrowserNodes.Item(i).FullPath Like oTreeBendLang Then
				oBendNode = ModelBNode.BrowserNodes.Item(i)
				Exit For
			End If
		Next

		' Short settings strings are padded with "0", so any missing trailing switch counts as
		' off. For example "101" becomes "101000000". GetChar positions are 1-based.
		Dim flattest As String = mySettings.CheckFlatPattern
		If flattest.Length < 9 Then flattest = flattest & New String("0", 9 - flattest.Length)

		' Digit meanings by index: 0 flatness, 1 punches, 2 compute or style error, 3 multibody, 4
		' no visible side.
		Dim error_result(5) As String
		error_result(0) = "0"
		error_result(1) = "0"
		error_result(2) = "0"
		error_result(3) = "0"
		error_result(4) = "0"

		Dim oNotFlatstring As String = Nothing

		If GetChar(flattest, 8) = "1" Then
			' multibody
			If oSheet.HasMultipleSolidBodies = True Then
				error_result(3) = "1"
				oNotFlatstring &= "This is a multi body part."
				oNotFlatstring &= vbCrLf
			End If
		End If

		Dim oFlatPattern As Inventor.FlatPattern = oSheet.FlatPattern
		Dim oPunchResults As Inventor.FlatPunchResults = oFlatPattern.FlatPunchResults

		' Punch directions are summed as +1 for up and -1 for down. The magnitude of the sum
		' equals the count only when every punch points the same way. For example, 2 up and 1 down
		' gives a sum of 1, which is below the count of 3, so punches face both sides.
		If oPunchResults.Count > 0 Then
			Dim punchback As Integer = 0
			Try
				Dim oPunchResult As Inventor.FlatPunchResult
				For Each oPunchResult In oPunchResults
					If oPunchResult.IsDirectionUp Then
						punchback += 1
					Else
						punchback += -1
					End If
				Next

				If oPunchResults.Count > Math.Abs(punchback) Then
					If GetChar(flattest, 6) = "1" Then
						error_result(1) = "1"
						oNotFlatstring &= "Punches found on both sides."
						oNotFlatstring &= vbCrLf
					End If
				End If
			Catch ex As Exception
				' If reading the punches throws, a non-empty state tooltip on the flat pattern
				' node is taken as a compute error, marked with digit "2" in the punch slot.
				If oBendNode.BrowserNodeDefinition.StateIconToolTipText = vbNullString Then
					error_result(1) = "0"
				Else
					If GetChar(flattest, 7) = "1" Then
						error_result(1) = "2"
						oNotFlatstring &= "Compute errors in flatpattern."
						oNotFlatstring &= vbCrLf
					End If
				End If
			End Try
		End If

		' Flatness first compares the Z gap between the top and bottom faces with the sheet
		' thickness, using a tolerance of 0.01. For example, thickness 0.2 with faces at Z 0.2 and
		' 0 passes. It then requires every face point of the first body to lie within 0.01 of that
		' Z band. Only the first face that falls outside is reported.
		If GetChar(flattest, 1) = "1" Then
			Try
				Dim oZmax As Double = IIf(oFlatPattern.TopFace.PointOnFace.Z > oFlatPattern.BottomFace.PointOnFace.Z, oFlatPattern.TopFace.PointOnFace.Z, oFlatPattern.BottomFace.PointOnFace.Z)
				Dim oZmin As Double = IIf(oFlatPattern.TopFace.PointOnFace.Z > oFlatPattern.BottomFace.PointOnFace.Z, oFlatPattern.BottomFace.PointOnFace.Z, oFlatPattern.TopFace.PointOnFace.Z)
				If Math.Abs((oZmax - oZmin) - oSheet.Thickness.Value) > 0.01 Then
					error_result(0) = "1"
					oNotFlatstring &= "Flat pattern is not flat."
					oNotFlatstring &= vbCrLf
				Else
					For Each oFace As Face In oFlatPattern.SurfaceBodies.Item(1).Faces
						Dim flatterzee As Inventor.Point = oFace.PointOnFace
						If flatterzee.Z - oZmax > 0.01 Then
							error_result(0) = "1"
							oNotFlatstring &= "Flat pattern is not flat."
							oNotFlatstring &= vbCrLf
							Exit For
						ElseIf oZmin - flatterzee.Z > 0.01 Then
							error_result(0) = "1"
							oNotFlatstring &= "Flat pattern is not flat."
							oNotFlatstring &= vbCrLf
							Exit For
						End If
					Next
				End If
			Catch ex As Exception
				' If the face queries throw, the Z height of the flat pattern's range box must
				' match the thickness within the same tolerance.
				Dim zrange As Double = oFlatPattern.RangeBox.MaxPoint.Z - oFlatPattern.RangeBox.MinPoint.Z
				If Not Math.Abs(zrange - oSheet.Thickness.Value) < 0.01 Then
					error_result(0) = "1"
					oNotFlatstring &= "Flat pattern is not flat."
					oNotFlatstring &= vbCrLf
				End If
			End Try
		End If


		' Select Case True runs only the first matching tooltip pattern, so a compute error
		' excludes the style-error branch.
		Select Case True
			Case oBendNode.BrowserNodeDefinition.StateIconToolTipText Like oErrorLang
				If GetChar(flattest, 2) = "1" Then
					error_result(2) = "1"
					oNotFlatstring &= "Compute errors in flatpattern."
					oNotFlatstring &= vbCrLf
				End If
			Case oBendNode.BrowserNodeDefinition.StateIconToolTipText Like oStyleLang
				If GetChar(flattest, 3) = "1" Then
					error_result(2) = "3"
					oNotFlatstring &= "Style error."
					oNotFlatstring &= vbCrLf
					' Within a style error, a bend whose inner radius differs from the thickness
					' raises the digit from "3" to "2" when switch 4 is on. With switch 4 off, the
					' first such bend just ends the loop and the digit stays "3".
					Dim ofbResults As Inventor.FlatBendResults = oSheet.FlatPattern.FlatBendResults
					If ofbResults.Count > 0 Then
						For Each oFBresult As Inventor.FlatBendResult In ofbResults
							If oSheet.Thickness.Value <> oFBresult.InnerRadius Then
								If GetChar(flattest, 4) = "1" Then
									error_result(2) = "2"
									Exit Select
								Else
									Exit For
								End If
							End If
						Next
					End If
				End If
		End Select

		' geen zichtbare zijde
		If GetChar(flattest, 9) = "1" Then
			Try
				If oSheet.Bends.Count > 0 Then
					' The digit and the message are set only when no object carries the visible-side
					' attribute. Any exception leaves the digit at 0.
					If opart.AttributeManager.FindObjects("EldevoNameSet", "EldevoName", "Geslepen zijde").Count = 0 Then
						error_result(4) = "1"
						oNotFlatstring &= "Geen zichtzijde ingesteld."
						oNotFlatstring &= vbCrLf
					End If
				End If
			Catch err As Exception
			End Try
		End If


		' The document looked up for an iPart member is closed without saving once every check has
		' read it.
		If ipartflag = True Then
			opart.Close(False)
		End If

		' The digits are concatenated in index order. CInt drops leading zeros, so "00010" gives
		' 10, which marks a problem, and "00000" gives 0, which leaves the result False.
		Dim strRes As String = error_result(0) & error_result(1) & error_result(2) & error_result(3) & error_result(4)

		DataGridView1.Rows(iTag).Cells(9).Tag = strRes
		DataGridView1.Rows(iTag).Cells(9).ToolTipText = oNotFlatstring
		If CInt(strRes) > 0 Then IsFlat = True

		Return IsFlat
	End Function

	''' <summary>
	''' Returns True only when the first derived-part component uses a mirror plane and its base
	''' sheet-metal part has a different thickness from this part.
	''' </summary>
	Public Function IsMirror(ByVal iTag As Integer, ByVal opart As Inventor.Document) As Boolean
		Dim oSheet As Inventor.SheetMetalComponentDefinition
		oSheet = CType(opart, Inventor.PartDocument).ComponentDefinition
		Try
			If (CType(oSheet.ReferenceComponents.DerivedPartComponents.Item(1).Definition, Inventor.DerivedPartUniformScaleDef).MirrorPlane <> Inventor.DerivedPartMirrorPlaneEnum.kDerivedPartNoMirrorPlane) Then
				If CType((CType(oSheet.ReferenceComponents.DerivedPartComponents.Item(1).ReferencedDocumentDescriptor.ReferencedDocument, Inventor.PartDocument)).ComponentDefinition, Inventor.SheetMetalComponentDefinition).Thickness.Value <> oSheet.Thickness.Value Then IsMirror = True
			End If
		Catch ex As Exception
			' Any failure gives False: no derived component, a definition that is not a
			' uniform-scale def, or a base part that is not sheet metal.
			IsMirror = False
			Exit Function
		End Try
	End Function
	Private Sub FileMenuItemClick(ByVal sender As System.Object, ByVal e As EventArgs)
		Dim oForm As frmSheetMetalSettings = New frmSheetMetalSettings With {
			.IV = IV,
			.AssemblyFolder = AssemblyFolder,
			.SheetMetalLic = strSheetMetalLic,
			.CommonFilesPath = CommonFilesPath,
			.TabPageSelect = 5,
			.ShowInTaskbar = False,
			.TopMost = False
		}

		' startPTsettings is called before ShowDialog. The form is disposed once the modal dialog
		' closes.
		oForm.startPTsettings()
		Call oForm.ShowDialog()
		oForm.Dispose()
	End Sub

	''' <summary>
	''' Deletes only the unfold methods that are not in use. A failed delete is ignored, and the
	''' loop goes on to the next method.
	''' </summary>
	Public Sub DeleteUnfoldMethods(ByVal oSheetMetalCompDef As Inventor.SheetMetalComponentDefinition)
		For Each oMethod As Inventor.UnfoldMethod In oSheetMetalCompDef.UnfoldMethods
			If oMethod.InUse = False Then
				Try
					oMethod.Delete()
				Catch ex As Exception
				End Try
			End If
		Next
	End Sub

	''' <summary>
	''' The clicked item's text is a file name. It is matched against the full paths stored in the
	''' Tag of column 0 of the current row, starting at index 1. The first match is opened visibly,
	''' the view is reset to home and this form closes.
	''' </summary>
	Private Sub cMenu12_Click(ByVal sender As Object, ByVal e As EventArgs)
		Dim opath As String = CType(sender, ToolStripMenuItem).Text
		If bSheetMetalLic = True Then
			Dim y As Integer
			For y = 1 To DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Tag.count - 1
				If Path.GetFileName(DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Tag(y)) = opath Then
					IV.Documents.Open(DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Tag(y), True)
					IV.ActiveView.GoHome()
					Me.Close()
					Exit Sub
				End If
			Next
		Else
			MessageBox.Show("This function is not avaialble in this free version." & vbCrLf & "Visit" & " www.publisher.example" & " for more information.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
		End If
	End Sub
	Private Sub tsmiOverwriteFiles_Click(sender As Object, e As EventArgs) Handles tsmiOverwriteFiles.Click
		mySettings.OverwriteDXF = tsmiOverwriteFiles.Checked
	End Sub
	Private Sub tsmiFindInWindow_Click(sender As Object, e As EventArgs) Handles tsmiFindInWindow.Click
		mySettings.FindInWindow = tsmiFindInWindow.Checked
	End Sub
	''' <summary>
	''' Stores the check state in mySettings, then lets SetButtons refresh the dependent controls.
	''' </summary>
	Private Sub tsmiModelStates_Click(sender As Object, e As EventArgs)
		If tsmiModelStates.Checked = True Then
			tsmiModelStates.Checked = True
			mySettings.MergeModelStates = True
		Else
			tsmiModelStates.Checked = False
			mySettings.MergeModelStates = False
		End If
		SetButtons(Nothing, Nothing)
	End Sub
	Private Sub tsmiMergeModelState2_Click(sender As Object, e As EventArgs)
		If tsmiMergeModelState2.Checked = True Then
			tsmiMergeModelState2.Checked = True
			mySettings.MergeModelStates2 = True
		Else
			tsmiMergeModelState2.Checked = False
			mySettings.MergeModelStates2 = False
		End If
		SetButtons(Nothing, Nothing)
	End Sub
	''' <summary>
	''' Sets column 23 only for rows whose column 1 checkbox is ticked. Unticked rows keep their own
	''' value.
	''' </summary>
	Private Sub tsmiCheckFeatColumn_Click(sender As Object, e As EventArgs) Handles tsmiCheckMarkColumn.Click
		If tsmiCheckMarkColumn.Checked = True Then
			tsmiCheckMarkColumn.Checked = True
			mySettings.ExportMarkLinesByDefault = True
			For x As Integer = 0 To (DataGridView1.RowCount - 1)
				If DataGridView1.Rows(x).Cells(1).Value Then
					DataGridView1.Rows(x).Cells(23).Value = True
				End If
			Next
		Else
			tsmiCheckMarkColumn.Checked = False
			mySettings.ExportMarkLinesByDefault = False
			For x As Integer = 0 To (DataGridView1.RowCount - 1)
				If DataGridView1.Rows(x).Cells(1).Value Then
					DataGridView1.Rows(x).Cells(23).Value = False
				End If
			Next
		End If
	End Sub
	''' <summary>
	''' Same rule as the mark-line handler, applied to column 13.
	''' </summary>
	Private Sub tsmiCheckPolyColumn_Click(sender As Object, e As EventArgs) Handles tsmiCheckPolyColumn.Click
		If tsmiCheckPolyColumn.Checked = True Then
			tsmiCheckPolyColumn.Checked = True
			mySettings.ExportPolyLinesByDefault = True
			For x As Integer = 0 To (DataGridView1.RowCount - 1)
				If DataGridView1.Rows(x).Cells(1).Value Then
					DataGridView1.Rows(x).Cells(13).Value = True
				End If
			Next
		Else
			tsmiCheckPolyColumn.Checked = False
			mySettings.ExportPolyLinesByDefault = False
			For x As Integer = 0 To (DataGridView1.RowCount - 1)
				If DataGridView1.Rows(x).Cells(1).Value Then
					DataGridView1.Rows(x).Cells(13).Value = False
				End If
			Next
		End If
	End Sub
	''' <summary>
	''' For each ticked row, opens the first part file in AllPartsList whose base name equals the
	''' row's column 0. It opens invisibly and closes without saving.
	''' </summary>
	Private Sub tsmiSaveLineSettings_Click(sender As Object, e As EventArgs) Handles tsmiSaveLineSettings.Click
		For x As Integer = 0 To (DataGridView1.RowCount - 1)
			If DataGridView1.Rows(x).Cells(1).Value = True Then
				For Each opartFile In AllPartsList
					If Path.GetFileNameWithoutExtension(opartFile) = DataGridView1.Rows(x).Cells(0).Value Then
						Dim newPartdoc As Inventor.PartDocument = IV.Documents.Open(opartFile, False)
						newPartdoc.Close(False)
						Exit For
					End If
				Next
			End If
		Next
	End Sub
	''' <summary>
	''' The property set is fetched by its format ID. Add is tried first, and if it throws, for
	''' example because the name already exists, the existing property's value is overwritten.
	''' </summary>
	Public Sub SaveLineSettings(ByVal oDocLines As Inventor.PartDocument, ByVal oVal As Boolean, ByVal oPropName As String)
		Dim oCustomPropertySet As Inventor.PropertySet = oDocLines.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")

		Try
			Call oCustomPropertySet.Add(oVal, oPropName)
		Catch
			oCustomPropertySet.Item(oPropName).Value = oVal
		End Try
	End Sub
	Private Sub tsmiQtyField_Click(sender As Object, e As EventArgs) Handles tsmiQtyField.Click
		Dim change As Boolean = False
		' The first call passes change = False, so it only lists mismatching files for the dialog.
		' Only after OK does a second call with change = True write and save them.
		Dim res() As String = CType(UpdateQtyField(change), String())

		Dim f4 As frmParameterStatus = New frmParameterStatus With {
			.ParamErrorString = res,
			.Description = "Qty to iProperty: " & mySettings.QtyPropertyField,
			.ButtonText = "Apply",
			.SkipVaultDialog = False
		}
		f4.loadData()

		If f4.ShowDialog() = DialogResult.OK Then
			change = True
			res = CType(UpdateQtyField(change), String())
			TSProgressBar1.Minimum = 0
			TSProgressBar1.Maximum = If(res Is Nothing, 0, res.Length)
			TSProgressBar1.Step = 1
		End If

		' The progress bar and label are reset whether or not the dialog was confirmed.
		TSProgressBar1.Value = 0
		lblProgressExport.Visible = False
	End Sub
	''' <summary>
	''' Returns a sorted String array of file names whose quantity property differs from the grid or
	''' is missing. A file appears once for each matching row. Returns Nothing if CountItems stops
	''' the run.
	''' </summary>
	Public Function UpdateQtyField(ByVal change As Boolean)
		' The quantity column index depends on the table layout: column 5 for layout 1, otherwise
		' column 4.
		Dim start As Integer = 4
		If oTableLayout = 1 Then start = 5

		Dim ErrorProperty As New ArrayList
		ErrorProperty.Clear()
		intMaxExportCount = 0
		' The property set name is read from iProps.iProp2 after iProp is given the field name.
		iProps.iProp = mySettings.QtyPropertyField
		Dim sPropSetName As String = iProps.iProp2

		' For an active part, only grid row 0 is compared with the document's property.
		If IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
			Dim oPartDoc As PartDocument = IV.ActiveEditDocument
			Dim strLocatie As String = oPartDoc.FullFileName

			Try
				If Not DataGridView1.Rows(0).Cells(start).Value = oPartDoc.PropertySets.Item(sPropSetName).Item(mySettings.QtyPropertyField).Value Then
					ErrorProperty.Add(Path.GetFileName(strLocatie))
					If change = True Then
						oPartDoc.PropertySets.Item(sPropSetName).Item(mySettings.QtyPropertyField).Value = DataGridView1.Rows(0).Cells(start).Value
						oPartDoc.Update()
						oPartDoc.Save()
					End If
				End If
			Catch ex As Exception
				' A throw here is treated as a missing property. The file is listed, and with
				' change set the property is created with the grid value.
				ErrorProperty.Add(Path.GetFileName(strLocatie))
				If change = True Then
					invProperty = oPartDoc.PropertySets.Item(sPropSetName).Add(DataGridView1.Rows(0).Cells(start).Value, mySettings.QtyPropertyField)
					oPartDoc.Update()
					oPartDoc.Save()
				End If
			End Try

		Else
			' For an assembly, each referenced document is matched by base name to ticked grid
			' rows. Each write increases intMaxExportCount, which is passed to CountItems before
			' the property is changed.
			Dim oAssyDoc As AssemblyDocument = IV.ActiveEditDocument
			Dim oRefDoc2 As Document
			Dim oDocs2 As DocumentsEnumerator = oAssyDoc.AllReferencedDocuments
			For Each oRefDoc2 In oDocs2
				Dim strLocatie As String = oRefDoc2.FullFileName
				For i As Integer = 0 To (DataGridView1.RowCount - 1)

					If DataGridView1.Rows(i).Cells(0).Value = Path.GetFileNameWithoutExtension(strLocatie) Then
						If DataGridView1.Rows(i).Cells(1).Value = True Then
							Try
								If Not DataGridView1.Rows(i).Cells(start).Value = oRefDoc2.PropertySets.Item(sPropSetName).Item(mySettings.QtyPropertyField).Value Then
									ErrorProperty.Add(Path.GetFileName(strLocatie))
									If change = True Then
										intMaxExportCount += 1
										If CountItems(intMaxExportCount) Then Return Nothing
										oRefDoc2.PropertySets.Item(sPropSetName).Item(mySettings.QtyPropertyField).Value = DataGridView1.Rows(i).Cells(start).Value
										oRefDoc2.Update()
										oRefDoc2.Save()
									End If
								End If
							Catch ex As Exception
								ErrorProperty.Add(Path.GetFileName(strLocatie))
								If change = True Then
									intMaxExportCount += 1
									If CountItems(intMaxExportCount) Then Return Nothing
									invProperty = oRefDoc2.PropertySets.Item(sPropSetName).Add(DataGridView1.Rows(i).Cells(start).Value, mySettings.QtyPropertyField)
									oRefDoc2.Update()
									oRefDoc2.Save()
								End If
							End Try

						End If
					End If
				Next
			Next

		End If


		' Sorting gives the status dialog an alphabetical file list.
		ErrorProperty.Sort()
		Return CType(ErrorProperty.ToArray(GetType(String)), String())
	End Function
	''' <summary>
	''' Top-menu filter toggles store the setting and re-filter with mode 1. The "2" variants use
	''' the value selected in tsCB0 instead.
	''' </summary>
	Private Sub tsmiReference_Click(sender As Object, e As EventArgs) Handles tsmiReference.Click
		mySettings.ReferenceParts = tsmiReference.Checked
		SelectFilter(1, False)
	End Sub
	Private Sub tsmiReference2_Click(sender As Object, e As EventArgs) Handles tsmiReference2.Click
		Dim i As Integer = CType(tsCB0.ComboBox.SelectedValue, Integer)
		mySettings.ReferenceParts2 = tsmiReference2.Checked
		SelectFilter(i, False)
	End Sub
	Private Sub tsmiInseparable_Click(sender As Object, e As EventArgs) Handles tsmiInseparable.Click
		mySettings.InseparableParts = tsmiInseparable.Checked
		SelectFilter(1, False)
	End Sub
	Private Sub tsmiInseparable2_Click(sender As Object, e As EventArgs) Handles tsmiInseparable2.Click
		Dim i As Integer = CType(tsCB0.ComboBox.SelectedValue, Integer)
		mySettings.InseparableParts2 = tsmiInseparable2.Checked
		SelectFilter(i, False)
	End Sub
	Private Sub tsmiPhantom_Click(sender As Object, e As EventArgs) Handles tsmiPhantom.Click
		mySettings.PhantomParts = tsmiPhantom.Checked
		SelectFilter(1, False)
	End Sub
	Private Sub tsmiPhantom2_Click(sender As Object, e As EventArgs) Handles tsmiPhantom2.Click
		Dim i As Integer = CType(tsCB0.ComboBox.SelectedValue, Integer)
		mySettings.PhantomParts2 = tsmiPhantom2.Checked
		SelectFilter(i, False)
	End Sub
	''' <summary>
	''' Re-filters with the selected combo value without storing any setting.
	''' </summary>
	Private Sub tsmiPurchased2_Click(sender As Object, e As EventArgs)
		Dim i As Integer = CType(tsCB0.ComboBox.SelectedValue, Integer)
		SelectFilter(i, False)
	End Sub
	Private Sub tsmiExcludedParts_Click(sender As Object, e As EventArgs) Handles tsmiExcludedParts.Click
		mySettings.ExcludedParts = tsmiExcludedParts.Checked
		SelectFilter(1, False)
	End Sub

	''' <summary>
	''' Saves a copy of the active document as STL next to it. The fixed option values are written
	''' only when the translator reports save-copy options; otherwise nothing is exported.
	''' </summary>
	Public Sub ExportToSTL()
		Dim stl As TranslatorAddIn
		stl = IV.ApplicationAddIns.ItemById("{533E9A98-FC3B-11D4-8E7E-0010B541CD80}")
		If stl Is Nothing Then
			MsgBox("Could not access STL translator.")
			Exit Sub
		End If

		Dim oContext As TranslationContext
		oContext = IV.TransientObjects.CreateTranslationContext

		Dim options As NameValueMap
		options = IV.TransientObjects.CreateNameValueMap
		If stl.HasSaveCopyAsOptions(IV.ActiveDocument, oContext, options) Then
			options.Value("ExportUnits") = 5
			options.Value("Resolution") = 1
			options.Value("ExportColor") = False
			oContext.Type = IOMechanismEnum.kFileBrowseIOMechanism
			Dim Datamed As Inventor.DataMedium = IV.TransientObjects.CreateDataMedium
			' Written beside the document, under its own name.
			Datamed.FileName = Path.ChangeExtension(IV.ActiveDocument.FullFileName, ".stl")
			stl.SaveCopyAs(IV.ActiveDocument, oContext, options, Datamed)
		End If
	End Sub
	''' <summary>
	''' Writes the cutting file name into the DXF property field of the document and saves it. The
	''' name is the base name of FilenameExtended plus Extensie, so "C:\out\plate.dxf" with ".dxf"
	''' gives "plate.dxf".
	''' </summary>
	Public Function CuttingFileLink(ByVal oDoc23 As Inventor.Document, ByVal Extensie As String, ByVal FilenameExtended As String)
		Dim bLinked As Boolean
		Dim oDocldr As Document = oDoc23
		Dim str As String = Path.GetFileNameWithoutExtension(FilenameExtended) + Extensie
		iProps.iProp = mySettings.DXFPropertyField
		Dim sPropSetName As String = iProps.iProp2
		' Silent operation suppresses Inventor dialogs during the save. It is set back to the
		' form-wide bSilentOperation value afterwards.
		IV.SilentOperation = True
		Try
			'set_Value because property may exist
			oDocldr.PropertySets.Item(sPropSetName).Item(mySettings.DXFPropertyField).Value = str
			oDocldr.Update()
			oDocldr.Save()
			bLinked = True
		Catch ex As Exception
			' When setting the value throws, the property is created with the file name instead,
			' and the document is saved the same way.
			invProperty = oDocldr.PropertySets.Item(sPropSetName).Add(str, mySettings.DXFPropertyField)
			oDocldr.Update()
			oDocldr.Save()
			bLinked = True
		End Try

		IV.SilentOperation = bSilentOperation
		Return bLinked
	End Function

End Class
