' Lists the parts of the active assembly in one shared grid, one row per distinct part, and lays
' out the same grid for drawings. FGPartsRead walks every document the assembly references. It
' keeps only parts that pass the library filter, carry a particular document interest and are not
' phantom unless the setting allows them. For each it reads description, material, part number,
' length and two cut angles, and normalizes these to rounded numbers with unit suffixes. A part
' whose five normalized values match an earlier one is merged into that row, which gains its part
' number and quantity. Both grid builders rename and reshape the single DataGridView1, so the
' builder that ran last decides the layout, and PerformSort reorders the rows afterwards.
Imports Inventor
Imports System.IO

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reassigned for every part in FGPartsRead, so after the loop these hold the property sets of
    ''' the last part processed.
    ''' </summary>
    Dim opropset_summary As Inventor.PropertySet
    Dim opropset_project1 As Inventor.PropertySet

    ''' <summary>
    ''' Hidden at the start of FGPartsRead because this grid shows no mass values.
    ''' </summary>
    Friend WithEvents LabelSingleMass As System.Windows.Forms.Label
    Friend WithEvents LabelMass As System.Windows.Forms.Label

    'FrameGenerator (FG)
#Region "FrameGenerator_events"


    'define grid for FG
    Sub _buildDgvFrameGenerator()

        ' The name matches the key passed to ReadDataGridViewSetting, so saved widths and order
        ' stay separate from the drawings layout that reuses this same grid.
        DataGridView1.Name = "FrameGeneratorGrid"
        DataGridView1.ColumnCount = 8
        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.AllowUserToResizeColumns = True

        ' Eight plain columns exist here (0 to 7); the checkbox inserted at index 1 shifts the
        ' former 1 to 7 up to 2 to 8, which is why the names below run up to index 8.
        DataGridView1.Columns.Item(0).Name = lng("Item")
        DataGridView1.Columns.Item(0).ReadOnly = True

        ' The checkbox column sits at index 1 but is displayed first through DisplayIndex 0; code
        ' elsewhere reads it by index 1, not by position on screen.
        Dim chk1 As New DataGridViewCheckBoxColumn
        DataGridView1.Columns.Insert(1, chk1)
        chk1.HeaderText = lng("Export")
        chk1.DisplayIndex = 0
        chk1.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        chk1.Resizable = DataGridViewTriState.[False]

        ' Description, part number, length, the two angles and material are read only, so only the
        ' export checkbox and the quantity can be edited.
        DataGridView1.Columns.Item(2).Name = lng("Description")
        DataGridView1.Columns.Item(2).ReadOnly = True
        DataGridView1.Columns.Item(3).Name = lng("Part Number")
        DataGridView1.Columns.Item(3).ReadOnly = True
        DataGridView1.Columns.Item(4).Name = lng("Qty")
        DataGridView1.Columns.Item(5).Name = lng("Length")
        DataGridView1.Columns.Item(5).ReadOnly = True
        DataGridView1.Columns.Item(6).Name = lng("Angle L")
        DataGridView1.Columns.Item(6).ReadOnly = True
        DataGridView1.Columns.Item(7).Name = lng("Angle R")
        DataGridView1.Columns.Item(7).ReadOnly = True
        DataGridView1.Columns.Item(8).Name = lng("Material")
        DataGridView1.Columns.Item(8).ReadOnly = True
        ' Inserted after the shift, giving ten columns in all; it is filled with the placeholder
        ' icon once all rows are read.
        Dim img As New DataGridViewImageColumn()
        DataGridView1.Columns.Insert(9, img)
        img.HeaderText = lng("dwg")
        img.DisplayIndex = 9
        img.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        img.Resizable = DataGridViewTriState.[False]
        img.ImageLayout = DataGridViewImageCellLayout.Zoom

        '(Format the odd/even rows differently to make it easier to see the prepared rows)
        DataGridView1.RowsDefaultCellStyle.BackColor = System.Drawing.Color.Empty
        ' Alternating gray rows make neighbouring merged entries easier to tell apart.
        DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.LightGray

        'reading the values the last session if possible
        Try
            'read datagridview settings (size, location, width, sort-order)
            Call ReadDataGridViewSetting(DataGridView1, "FrameGeneratorGrid")
        Catch ex As Exception

        End Try

        'wide gab on the right
        DataGridView1.Columns.Item(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    End Sub

    'read assembly- and readme-file +++FG
    Sub FGPartsRead(ByVal LibraryFileCheck As Boolean, LibraryOnlyFileCheck As Boolean)
        ' Number of visible occurrences of the current part, that is all its occurrences minus the
        ' hidden ones.
        Dim allUsedPartsQty As Integer
        Dim g_L As String
        Dim cuttingAngleLeftMod As String
        Dim cuttingAngleRightMod As String
        ' Holds one merge key per distinct part, so a later part with the same key is added to the
        ' existing row instead of getting a new one.
        Dim UsedItemList As ArrayList = New ArrayList
        oTableLayout = 2 'leftover
        LabelMass.Visible = False
        LabelSingleMass.Visible = False
        Dim oDoc As Document
        Dim oCompDef As Inventor.ComponentDefinition = Nothing

        ' Cleared on every read so it lists only the part files of this pass.
        AllPartsList.Clear()

        'check FrameGenerator checkBox and set to checked
        If IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then

            grpExportProperties.Visible = False

            ' Nine entries for columns 0 to 8; the image column 9 is filled later, and the Boolean
            ' and integer values assigned below are stored as strings.
            Dim oRow(8) As String
            Dim oAsmDoc As AssemblyDocument

            oAsmDoc = IV.ActiveDocument

            Dim oDocs As DocumentsEnumerator

            oDocs = oAsmDoc.AllReferencedDocuments

            ' The grid is rebuilt only after the active edit document is confirmed to be an
            ' assembly, so other documents leave the current grid untouched.
            Call _buildDgvFrameGenerator()


            Dim i As Integer
            ' Item numbers start at 1 and grow only when a row is really added, so merged or
            ' skipped parts leave no gaps.
            i = 1

            For Each oDoc In oDocs

                Dim filename As String
                filename = oDoc.FullFileName

                ' With LibraryOnlyFileCheck only library files are kept; otherwise library files
                ' are skipped only when LibraryFileCheck is set, and both flags off keep every
                ' file.
                If LibraryOnlyFileCheck = True Then
                    If isLibraryFile(filename) = False Then
                        Continue For
                    End If
                Else
                    If isLibraryFile(filename) = True Then
                        If LibraryFileCheck = True Then
                            Continue For
                        End If
                    End If
                End If

                Try
                    ' Documents other than parts are skipped, as are parts without this document
                    ' interest.
                    If oDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                        oCompDef = CType(oDoc, PartDocument).ComponentDefinition
                        If oDoc.DocumentInterests.HasInterest("{AC211AE0-A7A5-4589-916D-81C529DA6D17}") = False Then Continue For
                    Else
                        Continue For
                    End If

                    ' Skips a part only when it has a definition whose BOM structure is phantom
                    ' and PhantomParts2 is off; if anything in this block throws, the error is
                    ' swallowed and the part is processed anyway.
                    If Not (oCompDef Is Nothing OrElse oCompDef.BOMStructure <> BOMStructureEnum.kPhantomBOMStructure OrElse mySettings.PhantomParts2) Then Continue For
                Catch ex As Exception
                End Try

                'set standard unit strings for Iventor
                Dim unitLength As String = "mm"
                Dim unitAngle As String = "deg"

                ' Only inches and radians change the suffixes; all other unit settings keep "mm"
                ' and "deg".
                If oDoc.UnitsOfMeasure.LengthUnits = Inventor.UnitsTypeEnum.kInchLengthUnits Then
                    unitLength = "in"
                End If

                If oDoc.UnitsOfMeasure.AngleUnits = Inventor.UnitsTypeEnum.kRadianAngleUnits Then
                    unitAngle = "rad"
                End If

                'final value for Excel export
                g_L = Nothing

                'set standard angle for Excel export
                cuttingAngleLeftMod = "90 " & unitAngle
                cuttingAngleRightMod = "90 " & unitAngle
                ' With InverseCuttingAngle a straight cut is reported as 0 instead of 90, so the
                ' defaults follow the same convention as the inverted parsed angles below.
                If mySettings.InverseCuttingAngle = True Then
                    cuttingAngleLeftMod = "0 " & unitAngle
                    cuttingAngleRightMod = "0 " & unitAngle
                End If

                ' The sets are fetched by fixed identifiers; Description, Material and Part Number
                ' come from the second one, G_L and the cut details from the third.
                opropset_summary = oDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
                opropset_project1 = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
                invCustomPropertySet = oDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")

                Dim descriptionRead As String = CStr(opropset_project1.Item("Description").Value)
                Dim materialNameRead As String = CStr(opropset_project1.Item("Material").Value)
                Dim partNumberRead As String = CStr(opropset_project1.Item("Part Number").Value)

                ' A part without G_L keeps "-" and skips the length parsing below.
                Try
                    g_L = CStr(invCustomPropertySet.Item("G_L").Value)
                Catch ex As Exception
                    g_L = "-"
                End Try

                Try
                    ' The cut details replace the defaults only when present; a missing property
                    ' leaves the straight-cut default in place.
                    For Each oProp As Inventor.Property In invCustomPropertySet
                        If oProp.DisplayName = "CUTDETAIL1" Then
                            cuttingAngleLeftMod = CStr(oProp.Value)
                        ElseIf oProp.DisplayName = "CUTDETAIL2" Then
                            cuttingAngleRightMod = CStr(oProp.Value)
                        End If
                    Next oProp
                Catch ex As Exception
                End Try

                ' This keeps the part's angle strings, as read above, as the fallback
                ' when parsing below throws.
                Dim cuttingAngleLeftModFromPart As String = cuttingAngleLeftMod
                Dim cuttingAngleRightModFromPart As String = cuttingAngleRightMod

                ' Both "." and "," are mapped to the current culture's separator before parsing,
                ' so "1234.6" and "1234,6" read the same on any system.
                Dim decimalSep As String
                decimalSep = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

                'get length and delete decimals from string
                If Not g_L = "-" Then
                    ' Only the text before the first space is kept, so "1234.6 mm" becomes
                    ' "1234.6".
                    If g_L.Contains(" ") Then
                        Dim mmIndex As Integer = g_L.IndexOf(" ")
                        g_L = g_L.Substring(0, mmIndex)
                    End If
                    'delete decimals if string is Double
                    Dim d As Double
                    ' If parsing fails d stays 0, so an unreadable length becomes "0 mm" rather
                    ' than an error.
                    Double.TryParse(Replace(Replace(g_L, ".", decimalSep), ",", decimalSep), d)
                    ' Math.Round rounds halves to the even neighbour, so 1234.6 gives 1235 and
                    ' 1234.5 gives 1234.
                    g_L = Math.Round(d, 0).ToString
                    g_L = g_L & " " & unitLength
                End If

                'get angle Left and delete decimals from string
                If (Not (cuttingAngleLeftMod = "0 " & unitAngle)) And (Not (cuttingAngleLeftMod = "90 " & unitAngle)) Then
                    ' For "a 45.5 deg" the first cut leaves "a 45.5" and the second leaves "
                    ' 45.5", which parses despite the leading space; with inversion that is 90 -
                    ' 45.5 = 44.5, which rounds to "44 deg". A value with a single space such as
                    ' "45 deg" makes the second Substring throw, so the part's string is kept as
                    ' read.
                    Try
                        'cut the mm at the end
                        Dim mmAngleLeftIndex As Integer = cuttingAngleLeftMod.LastIndexOf(" ")
                        cuttingAngleLeftMod = cuttingAngleLeftMod.Substring(0, mmAngleLeftIndex)
                        'cut the number at the beginning in front of of ...
                        mmAngleLeftIndex = cuttingAngleLeftMod.LastIndexOf(" ")
                        cuttingAngleLeftMod = cuttingAngleLeftMod.Substring(mmAngleLeftIndex)
                        '... and parse the number                    
                        Dim angleLeftInvert As Double
                        Double.TryParse(Replace(Replace(cuttingAngleLeftMod, ".", decimalSep), ",", decimalSep), angleLeftInvert)
                        If mySettings.InverseCuttingAngle = True Then
                            angleLeftInvert = 90 - angleLeftInvert
                        End If
                        cuttingAngleLeftMod = Math.Round(angleLeftInvert, 0).ToString
                        cuttingAngleLeftMod = cuttingAngleLeftMod & " " & unitAngle
                    Catch ex As Exception
                        cuttingAngleLeftMod = cuttingAngleLeftModFromPart
                    End Try
                End If

                'get angle Right and delete decimals from string
                If (Not (cuttingAngleRightMod = "0 " & unitAngle)) And (Not (cuttingAngleRightMod = "90 " & unitAngle)) Then
                    ' Same steps as for the left angle; any exception restores the string exactly
                    ' as read from the part.
                    Try
                        'cut the mm at the end (cut last space and following)
                        Dim mmAngleRightIndex As Integer = cuttingAngleRightMod.LastIndexOf(" ")
                        cuttingAngleRightMod = cuttingAngleRightMod.Substring(0, mmAngleRightIndex)
                        'cut the number at the beginning in front of of ...
                        mmAngleRightIndex = cuttingAngleRightMod.LastIndexOf(" ")
                        cuttingAngleRightMod = cuttingAngleRightMod.Substring(mmAngleRightIndex)
                        '... and parse the number
                        Dim angleRightInvert As Double
                        Double.TryParse(Replace(Replace(cuttingAngleRightMod, ".", decimalSep), ",", decimalSep), angleRightInvert)
                        If mySettings.InverseCuttingAngle = True Then
                            angleRightInvert = 90 - angleRightInvert
                        End If
                        cuttingAngleRightMod = Math.Round(angleRightInvert, 0).ToString
                        cuttingAngleRightMod = cuttingAngleRightMod & " " & unitAngle
                    Catch ex As Exception
                        cuttingAngleRightMod = cuttingAngleRightModFromPart
                    End Try
                End If

                Dim uniqueString As String
                ' The key joins the normalized values in the same form they are written to cells
                ' 2, 5, 6, 7 and 8, so the search below can rebuild it from a row.
                uniqueString = descriptionRead & ";" & g_L & ";" & cuttingAngleLeftMod & ";" & cuttingAngleRightMod & ";" & materialNameRead
                If Not UsedItemList.Contains(uniqueString) Then
                    'if uniqueString not in UsedItemList -> add uniqueString
                    UsedItemList.Add(uniqueString)
                Else
                    'look for parts that are already on the list
                    Dim foundString As String = Nothing
                    Dim r As Integer
                    ' Finds the row whose cells give the same key; its part numbers are joined
                    ' with ", " and the visible occurrences of this part are added to its
                    ' quantity.
                    For r = 0 To DataGridView1.RowCount - 1
                        foundString = DataGridView1.Rows(r).Cells(2).Value & ";" & DataGridView1.Rows(r).Cells(5).Value & ";" &
                                      DataGridView1.Rows(r).Cells(6).Value & ";" & DataGridView1.Rows(r).Cells(7).Value & ";" &
                                      DataGridView1.Rows(r).Cells(8).Value
                        If foundString = uniqueString Then
                            'found and readed same part to merge -> add qty
                            Dim qty As Integer = DataGridView1.Rows(r).Cells(4).Value
                            'add partNumber
                            Dim existingPartNumber As String = DataGridView1.Rows(r).Cells(3).Value
                            DataGridView1.Rows(r).Cells(3).Value = existingPartNumber & ", " & partNumberRead
                            Dim assyDoc As AssemblyDocument = oAsmDoc
                            Dim occSameParts As ComponentOccurrencesEnumerator
                            ' Occurrences are gathered through the whole assembly tree, so parts
                            ' used inside subassemblies are counted too.
                            occSameParts = assyDoc.ComponentDefinition.Occurrences.AllReferencedOccurrences(oDoc)
                            Dim sameInvisParts As Integer = 0
                            ' An occurrence is not counted if it is reference, suppressed or under
                            ' a reference parent; otherwise FindParents receives the running count
                            ' and its result replaces it. If the parent lookup throws, the
                            ' occurrence stays counted.
                            For c As Integer = 1 To occSameParts.Count
                                If occSameParts.Item(c).BOMStructure = BOMStructureEnum.kReferenceBOMStructure Then
                                    sameInvisParts = sameInvisParts + 1
                                ElseIf occSameParts.Item(c).Suppressed = True Then
                                    sameInvisParts = sameInvisParts + 1
                                Else
                                    Try
                                        Dim sameParent As ComponentOccurrence = occSameParts.Item(c).ParentOccurrence
                                        If sameParent.BOMStructure = BOMStructureEnum.kReferenceBOMStructure Then
                                            sameInvisParts = sameInvisParts + 1
                                        Else
                                            sameInvisParts = FindParents(occSameParts, c, sameInvisParts, BOMStructureEnum.kReferenceBOMStructure)
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            Next
                            ' Example: an existing quantity of 2 plus 5 occurrences of which 1 is
                            ' suppressed and 1 reference gives 2 + 5 - 2 = 5.
                            DataGridView1.Rows(r).Cells(4).Value = qty + occSameParts.Count - sameInvisParts
                            Exit For
                        End If
                    Next
                    ' A merged part adds no row of its own, and i is not advanced.
                    Continue For 'read the following file
                End If

                Dim occParent As ComponentOccurrence = Nothing
                ' Starts with the part's own file, then gains each distinct parent document of its
                ' occurrences; it is kept on the row's first cell.
                Dim listParentFileNames As New List(Of String)
                listParentFileNames.Add(filename)
                Dim allRefOcc As Inventor.ComponentOccurrencesEnumerator
                ' Assigning Nothing to an Integer gives 0, so counting starts from zero.
                Dim allInvisParts As Integer = Nothing
                Dim assyDocFP As AssemblyDocument = oAsmDoc
                allRefOcc = assyDocFP.ComponentDefinition.Occurrences.AllReferencedOccurrences(oDoc)
                ' Same hidden-occurrence rules as in the merge branch, while also collecting the
                ' parent documents.
                For c As Integer = 1 To allRefOcc.Count
                    If allRefOcc.Item(c).BOMStructure = BOMStructureEnum.kReferenceBOMStructure Then
                        allInvisParts = allInvisParts + 1

                    ElseIf allRefOcc.Item(c).Suppressed = True Then
                        allInvisParts = allInvisParts + 1

                    Else

                        Try
                            occParent = allRefOcc.Item(c).ParentOccurrence
                            If listParentFileNames.Contains(occParent.ReferencedDocumentDescriptor.FullDocumentName) = False Then
                                listParentFileNames.Add(occParent.ReferencedDocumentDescriptor.FullDocumentName)
                            End If
                            If occParent.BOMStructure = BOMStructureEnum.kReferenceBOMStructure Then
                                allInvisParts = allInvisParts + 1
                            Else
                                allInvisParts = FindParents(allRefOcc, c, allInvisParts, BOMStructureEnum.kReferenceBOMStructure)
                            End If
                        Catch ex As Exception

                        End Try

                    End If
                Next

                ' The file is recorded even when it has no occurrences and gets no row.
                If AllPartsList.Contains(filename) = False Then AllPartsList.Add(filename)
                allUsedPartsQty = allRefOcc.Count - allInvisParts

                ' A part with no occurrences in the assembly gets no row.
                If allRefOcc.Count > 0 Then
                    oRow(0) = i 'item number, just used as index/row
                    oRow(1) = False 'Activate for Export
                    oRow(2) = descriptionRead 'description
                    oRow(3) = partNumberRead 'partnumber
                    oRow(4) = allUsedPartsQty 'qty
                    oRow(5) = g_L 'length
                    oRow(6) = cuttingAngleLeftMod 'angle L
                    oRow(7) = cuttingAngleRightMod 'angle R
                    oRow(8) = materialNameRead 'material
                    DataGridView1.Rows.Add(oRow)
                    i = i + 1

                    Dim cellSourceFiles As DataGridViewCell
                    ' The tags belong to the row just added, so the source files, file name and
                    ' full path move with it when the grid is sorted.
                    cellSourceFiles = DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(0)
                    cellSourceFiles.Tag = listParentFileNames

                    cellSourceFiles = DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(1)
                    cellSourceFiles.Tag = System.IO.Path.GetFileNameWithoutExtension(filename)

                    cellSourceFiles = DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(2)
                    cellSourceFiles.Tag = filename
                End If
            Next

            ' With no matching parts the preview is cleared and every column removed, so an empty
            ' grid shows no headers.
            If DataGridView1.RowCount = 0 Then
                picPreview.Image = Nothing
                lblDescription.Text = Nothing
                DataGridView1.ColumnCount = 0
                Exit Sub
            End If

            'set standard FG icon
            Dim j As Integer
            For j = 0 To DataGridView1.RowCount - 1
                ' Every row starts with the same placeholder image in column 9.
                DataGridView1.Rows.Item(j).Cells(9).Value = myIcons.GetIcon("Nothing")
            Next

            ' Puts the cursor on the first row so a current row exists after loading.
            DataGridView1.CurrentCell = DataGridView1.Item(0, 0)

            Dim selCount As Long
            For j = 0 To DataGridView1.RowCount - 1
                ' New rows are added unchecked, so right after reading the status shows "0/N
                ' Files".
                If DataGridView1.Rows.Item(j).Cells(1).Value = True Then
                    selCount = selCount + 1
                End If
            Next
            TSFileStatusExport.Text = selCount & "/" & DataGridView1.RowCount & " " & lng("Files")
            If DataGridView1.RowCount > 0 Then
                TSProgressBar1.Minimum = 0
                TSProgressBar1.Step = 1
            End If

        End If

    End Sub

    'sort FG
    Friend Sub PerformSort(sortOrderList As List(Of KeyValuePair(Of DataGridViewColumn, Boolean)))

        ' The comparer is built from the list of columns, each paired with a Boolean flag;
        ' DataGridView.Sort with an IComparer only works when the grid has no DataSource, which
        ' holds here because rows are added directly.
        Dim rowComparer As DataGridViewMultiSort.GridRowComparer =
          New DataGridViewMultiSort.GridRowComparer(sortOrderList)
        DataGridView1.Sort(rowComparer)

    End Sub

#End Region

    'Drawings (DW)
#Region "Drawings_events"

    'define grid for DW
    Sub _buildDgvDrawings()

        ' Reuses the same DataGridView1 under a different name, so its saved settings are kept
        ' apart from the part list layout.
        DataGridView1.Name = "DrawingsGrid"
        ' Six columns plus the inserted checkbox make seven, so index 6 exists for Sheets.
        DataGridView1.ColumnCount = 6
        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.AllowUserToResizeColumns = True

        DataGridView1.Columns.Item(0).Name = lng("File Name")
        DataGridView1.Columns.Item(0).ReadOnly = True

        Dim chk1 As New DataGridViewCheckBoxColumn
        DataGridView1.Columns.Insert(1, chk1)
        chk1.HeaderText = lng("Export")
        chk1.DisplayIndex = 0
        chk1.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        chk1.Resizable = DataGridViewTriState.[False]

        DataGridView1.Columns.Item(2).Name = lng("Rev")
        DataGridView1.Columns.Item(2).ReadOnly = True
        DataGridView1.Columns.Item(3).Name = lng("Description")
        DataGridView1.Columns.Item(3).ReadOnly = True
        DataGridView1.Columns.Item(4).Name = lng("Folder")
        DataGridView1.Columns.Item(4).ReadOnly = True
        DataGridView1.Columns.Item(5).Name = lng("Size")
        DataGridView1.Columns.Item(5).ReadOnly = True
        DataGridView1.Columns.Item(6).Name = lng("Sheets")
        DataGridView1.Columns.Item(6).ReadOnly = True

        '(Format the odd/even rows differently to make it easier to see the prepared rows)
        DataGridView1.RowsDefaultCellStyle.BackColor = System.Drawing.Color.Empty
        ' Same alternating row colors as the part list.
        DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.LightGray

        'reading the values the last session if possible
        Try
            'read datagridview settings (size, location, width, sort-order)
            Call ReadDataGridViewSetting(DataGridView1, "DrawingsGrid")
        Catch ex As Exception

        End Try

        'wide gab on the right side
        DataGridView1.Columns.Item(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    End Sub

#End Region

End Class
