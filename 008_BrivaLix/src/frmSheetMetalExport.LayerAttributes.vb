' Tags the edges of sheet metal flat pattern cut-outs with a layer-name attribute, removes those
' tags again, copies appearance assets into a part and lays out the parts grid of the export form.
' CreateLayerAttributeSet walks the part's features and picks cuts, extrudes and patterns of them
' that reach the full sheet thickness. It gathers their edges lying at Z zero on the flat pattern
' and filters them with FindOuterEdge and FindEdgeLength before adding a FlatPatternAttributes set
' holding LayerName to each one. DeleteLayerAttributeSet removes every set of that name and saves
' the document. _buildDgvAllParts addresses columns by fixed index, so the order of its inserts
' matters.
Imports Inventor

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

#Region " Form Objects "

#End Region

    Public Sub CopyAssetToLocalDocument(ByVal assetName As String, ByVal oPartDoc As PartDocument)
        Dim assetToCopy As Inventor.Asset = IV.AssetLibraries("AFEFC330-5E61-4E24-814F-AE810148B79D").AppearanceAssets(assetName)
        Dim assetAlreadyExists As Boolean = False

        ' Copy only when no appearance in the part has the same internal name, so repeated calls
        ' add no duplicates.
        For Each docAsset As Inventor.Asset In oPartDoc.AppearanceAssets
            If docAsset.Name = assetToCopy.Name Then
                assetAlreadyExists = True
                Exit For
            End If
        Next

        If Not assetAlreadyExists Then
            ' CopyTo places a copy in the part's own appearance assets, and the check above keeps
            ' a second call with the same name from copying again.
            assetToCopy.CopyTo(oPartDoc)
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the part has no flat pattern, and True otherwise even if no edge was
    ''' tagged. Thickness and FPdef come from oSheetMetalCompDef while features and the boundary
    ''' come from FPdoc's definition, so both arguments are expected to describe the same part.
    ''' </summary>
    Public Function CreateLayerAttributeSet(oSheetMetalCompDef As SheetMetalComponentDefinition, FPdoc As PartDocument, myLayerName As String) As Boolean
        ' Check if the Sheet Metal part has a Flat Pattern
        If Not oSheetMetalCompDef.HasFlatPattern Then Return False

        Dim FPdef As FlatPattern = oSheetMetalCompDef.FlatPattern
        Dim sheetThickness As Double = CDbl(oSheetMetalCompDef.Thickness.Value)

        Dim originalValue As UnitsTypeEnum
        originalValue = FPdoc.UnitsOfMeasure.LengthUnits

        Dim Sheet_Metal_Cut_Length As Double
        Dim modifFeature As String = Nothing
        Dim extrudeFeature As ExtrudeFeature = Nothing
        Dim cutFeature As Inventor.CutFeature = Nothing

        Dim oFlatPatternDoc As Inventor.PartDocument
        oFlatPatternDoc = FPdoc  ' An open Flat Pattern document.

        ' Set a reference to the component definition of the Sheet Metal part document.
        Dim oSheetMetalDef As Inventor.SheetMetalComponentDefinition
        oSheetMetalDef = oFlatPatternDoc.ComponentDefinition

        '---------------------------------------------------------------------
        ' First, create edge collection for outer profile of BackgroundBoundary with vertical edges
        '---------------------------------------------------------------------
        Dim oBoundaryProfile As Inventor.Face = oSheetMetalDef.FlatPattern.TopFace
        ' Edges of the outer loop of the flat pattern's top face; any candidate edge found in this
        ' collection is treated as part of the part outline and is never tagged.
        Dim oBoundaryEdgeColl As EdgeCollection = IV.TransientObjects.CreateEdgeCollection
        For Each oEdgeLoop As Inventor.EdgeLoop In oBoundaryProfile.EdgeLoops
            If oEdgeLoop.IsOuterEdgeLoop Then
                For Each oEdge As Object In oEdgeLoop.Edges
                    oBoundaryEdgeColl.Add(oEdge)
                Next
            End If
        Next

        '---------------------------------------------------------------------
        ' Now iterate through each feature in the part document to check if cut or extrude.
        '---------------------------------------------------------------------
        For Each feature As PartFeature In oSheetMetalDef.Features

            ' Suppressed features and features below the stop node have no geometry in the current
            ' model, so they are left out.
            If Not feature.Suppressed AndAlso feature.HealthStatus <> Inventor.HealthStatusEnum.kBeyondStopNodeHealth Then

                ' These variables live outside the loop, so they are reset for each feature. The
                ' length starts at the thickness so pattern features, which never measure a
                ' length, always pass the thickness test below.
                modifFeature = Nothing
                extrudeFeature = Nothing
                cutFeature = Nothing
                Sheet_Metal_Cut_Length = sheetThickness

                Select Case feature.Type

                    Case ObjectTypeEnum.kCutFeatureObject

                        modifFeature = feature.Name
                        cutFeature = feature

                        Try
                            ' The Z extent of the feature's range box is its depth through the
                            ' sheet, for example MaxPoint.Z 0.2 minus MinPoint.Z 0 gives 0.2.
                            Sheet_Metal_Cut_Length = (cutFeature.RangeBox.MaxPoint.Z - cutFeature.RangeBox.MinPoint.Z)
                        Catch ex As Exception
                            ' A feature whose range box cannot be read is skipped entirely rather
                            ' than measured with the default.
                            Continue For
                        End Try

                    Case ObjectTypeEnum.kExtrudeFeatureObject

                        modifFeature = feature.Name
                        extrudeFeature = feature

                        Try
                            Sheet_Metal_Cut_Length = (extrudeFeature.RangeBox.MaxPoint.Z - extrudeFeature.RangeBox.MinPoint.Z)
                        Catch ex As Exception
                            Continue For
                        End Try

                    Case ObjectTypeEnum.kRectangularPatternFeatureObject

                        Dim ptnRecFeature As RectangularPatternFeature = feature

                        ' Loop through all parent features to find Cut\Extrude feature
                        Dim parentFeature As PartFeature = Nothing
                        ' Takes the first parent that can be read and is not Nothing; errors on
                        ' single indexes are ignored so the search moves on.
                        For x = 1 To ptnRecFeature.ParentFeatures.Count
                            Try
                                parentFeature = ptnRecFeature.ParentFeatures(x)
                                If parentFeature IsNot Nothing Then Exit For
                            Catch ex As Exception
                            End Try
                        Next

                        ' Without a readable parent the jump to NextFeature skips the thickness
                        ' test and the edge search for this pattern.
                        If parentFeature Is Nothing Then GoTo NextFeature

                        ' Only the first parent is checked. If it is neither a cut nor an extrude,
                        ' modifFeature stays Nothing, so the face search below compares face
                        ' creators against an unset name.
                        If parentFeature.Type = ObjectTypeEnum.kCutFeatureObject Or parentFeature.Type = ObjectTypeEnum.kExtrudeFeatureObject Then
                            modifFeature = ptnRecFeature.Name
                        End If


                    Case ObjectTypeEnum.kCircularPatternFeatureObject

                        Dim ptnCircFeature As CircularPatternFeature = feature

                        ' Loop through all parent features to find Cut\Extrude feature
                        Dim parentFeature As PartFeature = Nothing
                        For x = 1 To ptnCircFeature.ParentFeatures.Count
                            Try
                                parentFeature = ptnCircFeature.ParentFeatures(x)
                                If parentFeature IsNot Nothing Then Exit For
                            Catch ex As Exception
                            End Try
                        Next

                        If parentFeature Is Nothing Then GoTo NextFeature

                        If parentFeature.Type = ObjectTypeEnum.kCutFeatureObject Or parentFeature.Type = ObjectTypeEnum.kExtrudeFeatureObject Then
                            modifFeature = ptnCircFeature.Name
                        End If

                    Case Else
                        ' Any other feature type, such as a flange or bend, is ignored.
                        Continue For

                End Select

                ' Keeps only features at least as deep as the sheet: with a thickness of 0.2, a
                ' cut 0.1 deep is skipped and one 0.2 deep goes on.
                If Not (Sheet_Metal_Cut_Length < sheetThickness) Then

                    '---------------------------------------------
                    ' Create edge collection for vertical edge of extrude and cut feature
                    '---------------------------------------------
                    Dim oVerticalEdgeColl As EdgeCollection = IV.TransientObjects.CreateEdgeCollection

                    ' Only faces of the flat pattern's first surface body are searched, and a face
                    ' is kept when the feature that created it has the name found above.
                    For Each oVertFace As Face In FPdef.SurfaceBodies.Item(1).Faces
                        If oVertFace.CreatedByFeature.Name = modifFeature Then
                            For Each oEdge As Edge In oVertFace.Edges
                                ' Circular edges are never tagged, so round holes get no layer
                                ' attribute from this loop.
                                If oEdge.GeometryType <> CurveTypeEnum.kCircleCurve Then  ' Exclude circles
                                    Dim startPoint As Double = oEdge.StartVertex.Point.Z
                                    Dim endPoint As Double = oEdge.StopVertex.Point.Z
                                    ' rounding to 3 decimal places
                                    startPoint = Math.Round(startPoint, 3)
                                    endPoint = Math.Round(endPoint, 3)
                                    If startPoint = endPoint Then ' Point same means vertical edge
                                        ' Since both values are already equal here, this holds
                                        ' only when both are 0, so only edges lying in the Z zero
                                        ' plane are kept.
                                        If Not (startPoint <> 0 And endPoint <> 0) Then
                                            'Exclude outer edge (here Outer edge is case when cut feature create several boundary)
                                            If Not FindOuterEdge(oBoundaryEdgeColl, oEdge) Then
                                                oVerticalEdgeColl.Add(oEdge)
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next

                    '---------------------------------------------
                    'Filtered edge collection
                    '---------------------------------------------
                    If oVerticalEdgeColl.Count >= 3 Then
                        ' Fewer than three edges skips the feature, and FindEdgeLength then
                        ' requires every edge to be shorter than 6 in the API's internal length
                        ' units.
                        If FindEdgeLength(oVerticalEdgeColl) Then
                            '---------------------------------------------
                            ' add cut/extrude and rectangular\circular feature color attribute
                            '---------------------------------------------
                            For Each singleEdge As Edge In oVerticalEdgeColl
                                Try
                                    ' False as the second argument keeps the attribute set from
                                    ' being copied along when the edge is copied.
                                    With singleEdge.AttributeSets.Add("FlatPatternAttributes", False)
                                        .Add("LayerName", ValueTypeEnum.kStringType, myLayerName)
                                    End With
                                Catch ex As Exception
                                    ' An edge whose set cannot be added is skipped and the
                                    ' remaining edges are still tagged.
                                    Continue For
                                End Try

                            Next
                        End If
                    End If
                End If

            End If

NextFeature:
        Next feature

        Return True

    End Function

    ''' <summary>
    ''' Exits without a flat pattern even though the search runs on FPdoc, so that case removes
    ''' nothing and does not save.
    ''' </summary>
    Public Sub DeleteLayerAttributeSet(ByVal oSheetMetalCompDef As SheetMetalComponentDefinition, ByVal FPdoc As PartDocument)
        If Not oSheetMetalCompDef.HasFlatPattern Then Exit Sub
        ' Enumerate the attribute sets and delete each Layer attribute set
        Dim outputAttrSets As AttributeSetsEnumerator

        ' The "*" pattern matches any attribute name, so every set named FlatPatternAttributes in
        ' the document is returned whatever it holds.
        outputAttrSets = FPdoc.AttributeManager.FindAttributeSets("FlatPatternAttributes", "*")

        For Each attSet As AttributeSet In outputAttrSets
            attSet.Delete()
        Next

        Try
            ' A failed save is ignored, so the deletions stay only in memory.
            FPdoc.Save()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the longest edge in the collection is shorter than 6; an empty collection
    ''' also returns True because the maximum stays at Double.MinValue.
    ''' </summary>
    Public Function FindEdgeLength(ByVal oEdgeColl As EdgeCollection) As Boolean
        FindEdgeLength = False
        Dim numbers As New List(Of Double)
        Dim maxValue As Double = Double.MinValue
        For Each oEdge As Edge In oEdgeColl ' Loop through the EdgeCollection
            Dim ev As CurveEvaluator
            ev = oEdge.Evaluator
            Dim minParam As Double
            Dim maxParam As Double

            ' If the extents cannot be read, both parameters stay 0 and the length call below
            ' measures an empty range.
            Try
                ev.GetParamExtents(minParam, maxParam)
            Catch ex As Exception
            End Try

            ' A failed evaluation leaves the length at 0, which counts as short and cannot push
            ' the maximum up.
            Dim paramLength As Double = 0
            Try
                ev.GetLengthAtParam(minParam, maxParam, paramLength)
            Catch ex As Exception
            End Try

            numbers.Add(paramLength)
        Next

        For Each nb As Double In numbers
            maxValue = Math.Max(maxValue, nb)
        Next

        ' Example: lengths 2.0, 5.5 and 4.0 give a maximum of 5.5 and return True, while a single
        ' edge of 6.0 makes the result False.
        If maxValue < 6 Then FindEdgeLength = True

    End Function

    ''' <summary>
    ''' Returns True only when the very same edge object is in the collection; an equal-looking but
    ''' distinct object does not match.
    ''' </summary>
    Public Function FindOuterEdge(ByVal oOuterEdgeColl As EdgeCollection, ByVal oEdge As Edge) As Boolean
        FindOuterEdge = False

        For Each oEdgeFromColl As Edge In oOuterEdgeColl ' Loop through the EdgeCollection

            If oEdgeFromColl Is oEdge Then Return True

        Next

    End Function

    Public Sub _buildDgvAllParts()

        DataGridView1.Name = "AllPartsGrid"

        ' Creates text columns 0 to 6; later code names them by index after the insert below has
        ' shifted them.
        DataGridView1.ColumnCount = 7

        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.AllowUserToResizeColumns = True

        DataGridView1.Columns(0).Name = lng("File Name")
        DataGridView1.Columns(0).ReadOnly = True

        Dim releaseCbx1 As New DataGridViewCheckBoxColumn
        ' Inserting at index 1 moves the six original columns after the first one to indexes 2 to
        ' 7, which the next assignments rely on.
        DataGridView1.Columns.Insert(1, releaseCbx1)
        releaseCbx1.HeaderText = lng("Export")
        ' DisplayIndex 0 shows the Export checkbox before the file name although its index is 1.
        releaseCbx1.DisplayIndex = 0
        releaseCbx1.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        releaseCbx1.Resizable = DataGridViewTriState.[False]

        DataGridView1.Columns(2).Name = lng("Description")
        DataGridView1.Columns(2).ReadOnly = True

        DataGridView1.Columns(3).Name = lng("Rev")
        DataGridView1.Columns(3).ReadOnly = True

        DataGridView1.Columns(4).Name = lng("Item")
        DataGridView1.Columns(4).ReadOnly = True
        DataGridView1.Columns(4).Visible = False

        ' Qty is the only original column left editable.
        DataGridView1.Columns(5).Name = lng("Qty")

        DataGridView1.Columns(6).Name = lng("Material")
        DataGridView1.Columns(6).ReadOnly = True

        DataGridView1.Columns(7).Name = lng("Vendor")
        DataGridView1.Columns(7).ReadOnly = True

        Dim dwgCbx1 As New DataGridViewImageColumn
        ' Index 8 equals the current column count, so this and each following insert append at the
        ' end, giving indexes 8 to 17 in order.
        DataGridView1.Columns.Insert(8, dwgCbx1)
        dwgCbx1.HeaderText = lng("dwg")
        dwgCbx1.DisplayIndex = 8
        dwgCbx1.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        dwgCbx1.Resizable = DataGridViewTriState.[False]
        dwgCbx1.ImageLayout = DataGridViewImageCellLayout.Zoom

        Dim partNumTXT1 As New DataGridViewTextBoxColumn
        DataGridView1.Columns.Insert(9, partNumTXT1)
        partNumTXT1.HeaderText = lng("Part Number")
        partNumTXT1.ReadOnly = True
        partNumTXT1.Visible = False

        Dim titleTXT1 As New DataGridViewTextBoxColumn
        DataGridView1.Columns.Insert(10, titleTXT1)
        titleTXT1.HeaderText = lng("Title")
        titleTXT1.ReadOnly = True
        titleTXT1.Visible = False

        Dim companyTXT1 As New DataGridViewTextBoxColumn
        DataGridView1.Columns.Insert(11, companyTXT1)
        companyTXT1.HeaderText = lng("Company")
        companyTXT1.ReadOnly = True
        companyTXT1.Visible = False

        Dim categoryTXT1 As New DataGridViewTextBoxColumn
        DataGridView1.Columns.Insert(12, categoryTXT1)
        categoryTXT1.HeaderText = lng("Category")
        categoryTXT1.ReadOnly = True
        categoryTXT1.Visible = False

        Dim subjectTXT1 As New DataGridViewTextBoxColumn
        DataGridView1.Columns.Insert(13, subjectTXT1)
        subjectTXT1.HeaderText = lng("Subject")
        subjectTXT1.ReadOnly = True
        subjectTXT1.Visible = False

        Dim statusTXT1 As New DataGridViewTextBoxColumn
        DataGridView1.Columns.Insert(14, statusTXT1)
        statusTXT1.HeaderText = lng("Status")
        statusTXT1.ReadOnly = True
        statusTXT1.Visible = False

        Dim pipeImgCbx1 As New DataGridViewImageColumn
        DataGridView1.Columns.Insert(15, pipeImgCbx1)
        pipeImgCbx1.HeaderText = " * "
        ' DisplayIndex 1 shows this image column right after the Export checkbox.
        pipeImgCbx1.DisplayIndex = 1
        pipeImgCbx1.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        pipeImgCbx1.Resizable = DataGridViewTriState.False
        pipeImgCbx1.ImageLayout = DataGridViewImageCellLayout.Zoom

        Dim modelStateTxt1 As New DataGridViewTextBoxColumn
        DataGridView1.Columns.Insert(16, modelStateTxt1)
        modelStateTxt1.HeaderText = lng("Model State")
        modelStateTxt1.ReadOnly = True
        modelStateTxt1.Visible = False

        Dim stockNumTXT1 As New DataGridViewTextBoxColumn
        DataGridView1.Columns.Insert(17, stockNumTXT1)
        stockNumTXT1.HeaderText = lng("Stock Number")
        stockNumTXT1.ReadOnly = True
        stockNumTXT1.Visible = False

        'Insert Custom Column if setting is populated
        'we use the DisplayName as unique string identifier name, as all column names need to be unique
        If mySettings.CustomColumnProperty <> "" Then
            Dim custColTXT1 As New DataGridViewTextBoxColumn
            custColTXT1.Name = lng(mySettings.CustomColumnProperty)
            custColTXT1.HeaderText = lng(mySettings.CustomColumnProperty)
            custColTXT1.ReadOnly = True
            custColTXT1.Visible = True
            ' Index 18 follows Stock Number, so the custom column is last when present and index
            ' 18 is unused otherwise.
            DataGridView1.Columns.Insert(18, custColTXT1)
        End If


        DataGridView1.RowsDefaultCellStyle.BackColor = Nothing
        ' Rows alternate between the default background and light gray.
        DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.LightGray

        Try
            ' Any failure while applying the stored grid layout is ignored, leaving the layout
            ' built above.
            ReadDataGridViewSetting(DataGridView1, "AllPartsGrid")
        Catch ex As Exception
        End Try

        ' Checked after ReadDataGridViewSetting has run, so whatever visibility it leaves on the
        ' dwg column decides whether the second tab is enabled.
        If DataGridView1.Columns(8).Visible = True Then
            TabControlExport.TabPages(1).Enabled = True
        End If

        ' The file name column takes any width left over by the other columns.
        DataGridView1.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    End Sub


End Class
