' Rewrites a flat-pattern DXF held as an ArrayList of text lines, where group codes and values
' alternate. Most functions take the list, change it and return it, so callers can chain them.
' Text is added through DXFlib.insertProps just before the ENDSEC that closes the ENTITIES
' section. Layers are mapped and recoloured, and small circles are shrunk, moved to another layer
' or handed to RemoveHoles and InsertHoles. Inventor geometry comes in centimetres and is scaled
' by lengthfactor to millimetres or inches. FindFlatPatternThreadHoles builds the radius list that
' ReduceHolesDXF passes to IsHoleThreaded.
Option Strict Off
Option Explicit On
Imports Inventor
Imports System.IO
Imports System.IO.Compression
Imports EldevoLib
Imports System.Globalization
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

#Region "DXF modifications"
    ''' <summary>
    ''' Writes DXFprops from index 1 onward as fixed-position text at X -40. Entries 1, 2 and 3 go
    ''' to Y -60, -80 and -100, and any later entry reuses Y -100.
    ''' </summary>
    Function PropertiesToDXF1(lines As ArrayList, DXFprops() As String, dInfoTextLayer As String, oFont As String) As ArrayList
        Dim dim1 As Double = mySettings.DXFtextHeight
        Dim PosY As String = 0
        Dim PosX As String = "-40.0"
        Dim attchPoint As String = "0"
        For i = 1 To DXFprops.Count - 1
            Select Case i
                Case 1
                    PosY = "-60.0"
                Case 2
                    PosY = "-80.0"
                Case 3
                    PosY = "-100.0"
            End Select
            ' The search for ENDSEC is repeated for each property because every insert lengthens
            ' the list and moves ENDSEC down.
            Dim index As Integer = lines.IndexOf("ENTITIES")
            For i1 As Integer = index To lines.Count - 1
                If lines.Item(i1) = "ENDSEC" Then
                    ' The insert position is the line just before ENDSEC, so the new entity ends
                    ' up inside the ENTITIES section.
                    lines = DXFlib.insertProps(lines, DXFprops(i), dInfoTextLayer, PosX, PosY, dim1, attchPoint, 0, oFont, i1 - 1)
                    Exit For
                End If
            Next
        Next

        Return lines
    End Function
    ''' <summary>
    ''' Builds one text line per configured entry under _config/TextOnDXF. Each line is the entry's
    ''' prefix, then its value, then its suffix. The lines are stacked downwards from the start
    ''' position.
    ''' </summary>
    Function PropertiesToDXF(lines As ArrayList, DXFproperties() As String, oFlatPattern As FlatPattern, oDocDim As PartDocument, dInfoTextLayer As String, oFont As String, _config As String, Optional BendIndicator As Boolean = False) As ArrayList
        Dim oPartMASS As String = DXFproperties(5)
        ' Inventor lengths are in centimetres, so a factor of 10 gives millimetres. In an inch
        ' part, 10/25.4 gives inches instead.
        Dim lengthfactor As Double = 10
        If oDocDim.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then
            lengthfactor = 10 / 25.4
        End If
        Dim oBendResults As FlatBendResults = oFlatPattern.FlatBendResults
        Dim oRange As Box = oFlatPattern.Body.RangeBox
        Dim strTextInRectOfAlignment As String = "0"
        ' Settings values are divided by 10 and then scaled, so a height of 3.5 stays 3.5 in a
        ' metric part and becomes about 0.138 in an inch part.
        Dim dim1 As Double = mySettings.DXFtextHeight / 10 * lengthfactor
        Dim posX As Double = mySettings.DXFtextPosX / 10 * lengthfactor
        Dim posY As Double = mySettings.DXFtextPosY / 10 * lengthfactor
        If mySettings.DXFMiddleText = True Then
            strTextInRectOfAlignment = "5"
            ' Middle text uses half the range-box width and half the height as the start point,
            ' made positive. For example, X from -2 to 8 cm gives posX = 10 * 10 / 2 = 50 mm.
            ' Alignment code 5 is used in this case.
            posX = (oRange.MinPoint.X - oRange.MaxPoint.X) * (lengthfactor / 2)
            If posX < 0 Then posX = posX * -1
            posY = (oRange.MinPoint.Y - oRange.MaxPoint.Y) * (lengthfactor / 2)
            If posY < 0 Then posY = posY * -1
        End If

        Dim strPropList As New ArrayList
        Dim PropListXML(,) As String = EldevoLib.XMLlib.readPropList(oLayerXMLfile, _config & "/TextOnDXF")
        ' Row 0 of the table is the prefix, row 1 the property name and row 2 the suffix. The loop
        ' stops one column before the last.
        For i = 0 To PropListXML.GetLength(1) - 2

            Dim strPropValue As String = Nothing
            Dim key As String = Nothing
            If Not PropListXML(0, i) = "#settings#" Then
                Select Case PropListXML(1, i)
                    ' The named cases take their values from fixed slots of DXFproperties instead
                    ' of from the part's iProperties.
                    Case "File Name"
                        strPropList.Add(PropListXML(0, i) & DXFproperties(1) & PropListXML(2, i))
                    Case "Qty"
                        strPropList.Add(PropListXML(0, i) & DXFproperties(6) & PropListXML(2, i))
                    Case "Thickness"
                        strPropList.Add(PropListXML(0, i) & DXFproperties(5) & PropListXML(2, i))
                    Case "Job Number"
                        strPropList.Add(PropListXML(0, i) & DXFproperties(2) & PropListXML(2, i))
                    Case "Item"
                        strPropList.Add(PropListXML(0, i) & DXFproperties(3) & PropListXML(2, i))
                    Case "Material"
                        strPropList.Add(PropListXML(0, i) & DXFproperties(4) & PropListXML(2, i))
                    Case "Bend Indicator"
                        ' The bend indicator text is the prefix and suffix only, and it is written
                        ' only when the flat pattern has at least one bend.
                        If oBendResults.Count = 0 Then
                            Continue For
                        Else
                            strPropList.Add(PropListXML(0, i) & PropListXML(2, i))
                        End If

                    Case Else
                        Try
                            ' The property set name is read back from iProps.iProp2 after the
                            ' property name is assigned to iProps.iProp. Any failure in the lookup
                            ' becomes the text "<name> not found!".
                            iProps.iProp = PropListXML(1, i)
                            key = iProps.iProp2
                            strPropValue = oDocDim.PropertySets.Item(key).Item(PropListXML(1, i)).Value
                        Catch ex As Exception
                            strPropValue = PropListXML(1, i) & " not found!"
                        End Try
                        strPropList.Add(PropListXML(0, i) & strPropValue & PropListXML(2, i))
                End Select
            End If
        Next

        For i = 0 To strPropList.Count - 1
            Dim index As Integer = lines.IndexOf("ENTITIES")
            For i1 As Integer = index To lines.Count - 1
                If lines.Item(i1) = "ENDSEC" Then
                    ' posY is lowered before each insert, so even the first line sits below the
                    ' start point. With a metric height of 3.5, each line is 3.5 + 2 = 5.5 mm
                    ' lower than the one before.
                    posY = posY - dim1 - lengthfactor * 0.2
                    lines = DXFlib.insertProps(lines, strPropList(i), dInfoTextLayer, posX, posY, dim1, strTextInRectOfAlignment, 0, oFont, i1 - 1)
                    Exit For
                End If
            Next
        Next
        Return lines
    End Function
    ''' <summary>
    ''' Writes one note per bend that is not on the bottom face. The note holds an optional
    ''' direction prefix, angle, radius and k-factor, and it is rotated to follow the bend line and
    ''' centred on it.
    ''' </summary>
    Function BendInfoToDXF(lines As ArrayList, oFlatPattern As FlatPattern, oDocDim As PartDocument, ByRef strLayersOn1 As String(,), dInfoTextLayer As String, oFont As String) As ArrayList
        Dim lengthfactor As Double = 10
        Dim roundFactor As Integer = 1
        ' Edge coordinates are rounded to 1 decimal in millimetres and to 3 decimals in inches.
        If oDocDim.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then
            lengthfactor = 10 / 25.4
            roundFactor = 3
        End If
        Dim BendOpenangle As Boolean
        ' With the open-angle setting, the reported angle is replaced by 180 degrees minus it. For
        ' example, a 60 degree bend is written as 120.
        If CType(oDocDim.ComponentDefinition, SheetMetalComponentDefinition).UnfoldMethod.BendAngleType = BendAngleTypeEnum.kOpenAngleType Then
            BendOpenangle = True

        End If
        Dim angle As Double
        Dim radius As Double
        Dim prec As Integer = mySettings.ExtendsDisplayPrecision
        Dim oBendResults As FlatBendResults = oFlatPattern.FlatBendResults
        Dim oRange As Box = oFlatPattern.Body.RangeBox
        Dim dim1 As Double = mySettings.DXFtextHeightBend / 10 * lengthfactor
        Dim posX As Double = oRange.MinPoint.X * lengthfactor
        Dim posY As Double = oRange.MinPoint.Y * lengthfactor
        Dim degrees As Double = 0
        Dim strDirectionText As String = Nothing
        For Each oBend As FlatBendResult In oBendResults
            If Not oBend.IsOnBottomFace Then
                If oBend.IsDirectionUp Then
                    strDirectionText = mySettings.PrefixBendUp & " "
                    Dim tmp = strLayersOn1(0, 1)
                Else
                    strDirectionText = mySettings.PrefixBendDown & " "
                    Dim tmp = strLayersOn1(0, 2)
                End If
                angle = oBend.Angle
                radius = oBend.InnerRadius
                If BendOpenangle = True Then
                    angle = Math.PI - angle
                End If
                ' The angle is converted from radians to degrees, so π/2 becomes 90, rounded to
                ' ExtendsDisplayPrecision.
                angle = System.Math.Round(angle / Math.PI * 180, prec)
                radius = Math.Round(oBend.InnerRadius * lengthfactor, prec)
                Dim strBendInfoText As String = Nothing
                ' Each enabled part is appended in order, giving text such as "UP 90 R2 k0.44".
                ' The second part's leading space comes from the prefix.
                If mySettings.BendDirection = True Then strBendInfoText = strDirectionText
                If mySettings.BendAngle = True Then strBendInfoText = strBendInfoText & angle
                If mySettings.BendRadius = True Then strBendInfoText = strBendInfoText & " R" & radius
                If mySettings.kFactor = True Then strBendInfoText = strBendInfoText & " k" & oBend.kFactor.ToString
                Dim x1 As Double = Math.Round(oBend.Edge.StartVertex.Point.X * lengthfactor, roundFactor)
                Dim y1 As Double = Math.Round(oBend.Edge.StartVertex.Point.Y * lengthfactor, roundFactor)
                Dim x2 As Double = Math.Round(oBend.Edge.StopVertex.Point.X * lengthfactor, roundFactor)
                Dim y2 As Double = Math.Round(oBend.Edge.StopVertex.Point.Y * lengthfactor, roundFactor)
                ' A vertical edge cannot give a slope, so it is set to 90 directly. Other edges
                ' use the arctangent of their slope, rounded to whole degrees.
                If x1 = x2 Then
                    degrees = 90
                Else
                    degrees = (y2 - y1) / (x2 - x1)
                    degrees = Math.Atan(degrees) * 180 / Math.PI
                    degrees = Math.Round(degrees, 0)
                End If
                ' The sum is halved below to give the edge midpoint relative to the range-box
                ' minimum. For example, x1=10, x2=30 and posX=-5 give (15 + 35) / 2 = 25.
                Dim offsetX As Double = x1 - posX + (x2 - posX)
                Dim offsetY As Double = y1 - posY + (y2 - posY)
                Dim offsetY2 As Double = 0
                ' A near-horizontal note is lifted by 0.4 cm in output units, 4 mm in a metric
                ' part, so it does not sit on the bend line.
                If degrees > -1 And degrees < 1 Then
                    offsetY2 = 0.4 * lengthfactor
                End If
                offsetX = offsetX / 2
                offsetY = offsetY / 2 + offsetY2
                Dim index As Integer = lines.IndexOf("ENTITIES")
                For i1 As Integer = index To lines.Count - 1
                    If lines.Item(i1) = "ENDSEC" Then
                        lines = DXFlib.insertProps(lines, strBendInfoText, dInfoTextLayer, offsetX, offsetY, dim1, 5, degrees, oFont, i1 - 1)
                        Exit For
                    End If
                Next
            End If

        Next
        Return lines
    End Function
    ''' <summary>
    ''' Moves entities on layers named "&lt;index&gt;-NOTUSED" onto the contour layer and gives each
    ''' its own colour code. The "1-NOTUSED" layer is handled the same way with colour 1. Afterwards
    ''' all of these layer definitions are deleted.
    ''' </summary>
    Function ChangeTopLayerDXF(lines As ArrayList, LayersAsTopList() As String, ColorsAsTopList() As String, DXFversion As String) As ArrayList
        '1 LayerNameContour
        '2 LayerNameF TOP
        '3 LayerNameG BOTTOM
        '62,7
        Dim strLayerNameContour As String = LayersAsTopList(1)
        Dim strLayerNameF As String = "1-NOTUSED"
        Dim strC1 As String = "  7"
        Dim col As String = Nothing
        ' Only indices 2 to 9 pick a new colour. A higher index keeps the colour picked last.
        For i = 2 To LayersAsTopList.Count - 1
            Select Case i
                Case 2
                    col = ColorsAsTopList(2) 'topcolor
                Case 3
                    col = ColorsAsTopList(3) 'bottomcolor
                Case 4
                    col = ColorsAsTopList(4) 'intcut
                Case 5
                    col = ColorsAsTopList(5) 'extcut
                Case 6
                    col = ColorsAsTopList(6) 'bends
                Case 7
                    col = ColorsAsTopList(7) 'bend notes
                Case 8
                    col = ColorsAsTopList(8) 'punch
                Case 9
                    col = ColorsAsTopList(9) 'form
            End Select
            ' Colours are right-aligned to three characters, so "7" becomes "  7" and "12" becomes
            ' " 12". A longer value keeps the previous strC1.
            Dim lenC1 As Integer = col.Length
            Select Case lenC1
                Case 1
                    strC1 = "  " & col
                Case 2
                    strC1 = " " & col
                Case 3
                    strC1 = col
            End Select

            ' The placeholder name includes the index, for example "3-NOTUSED" at index 3.
            If LayersAsTopList(i) = i & "-NOTUSED" Then
                lines = InsertTopLayerDXF(lines, strLayerNameContour, LayersAsTopList(i), strC1)
            End If
        Next

        col = ColorsAsTopList(1) 'Extcut

        Dim lenC As Integer = col.Length
        Select Case lenC
            Case 1
                strC1 = "  " & col
            Case 2
                strC1 = " " & col
            Case 3
                strC1 = col
        End Select
        ' Entities still on "1-NOTUSED" are moved to the contour layer with the colour from
        ' ColorsAsTopList(1).
        lines = InsertTopLayerDXF(lines, strLayerNameContour, strLayerNameF, strC1)

        'delete all not used layers
        For i = 2 To LayersAsTopList.Count - 1
            If LayersAsTopList(i) = i & "-NOTUSED" Then
                lines = DXFlib.DeleteLayer(lines, LayersAsTopList(i))
            End If
        Next
        'delete layer extcut when top not equal to extcut
        lines = DXFlib.DeleteLayer(lines, strLayerNameF)

        Return lines
    End Function
    Function InsertTopLayerDXF(lines As ArrayList, strLayerNameContour As String, strLayerNameF As String, strC1 As String)

        ' The For bound is fixed when the loop starts, so inserts push later lines past it. The
        ' length is recorded here so the call can tell whether the list grew.
        Dim endIpart As Integer = lines.Count - 1
        Dim index As Integer = lines.IndexOf("ENTITIES")
        For i = index To lines.Count - 1
            If lines.Item(i) = strLayerNameF Then
                lines.Item(i) = strLayerNameContour
                lines.Insert(i + 1, "62")
                lines.Insert(i + 2, strC1)
                ' Skips the two inserted lines. The For step then moves past them to the next
                ' original line.
                i = i + 2
            End If
        Next

        ' If anything was inserted, the function calls itself again to reach lines shifted beyond
        ' the old bound. Lines already renamed no longer match, so the recursion ends once a pass
        ' inserts nothing.
        If lines.Count - 1 > endIpart Then
            lines = InsertTopLayerDXF(lines, strLayerNameContour, strLayerNameF, strC1)
        End If

        Return lines
    End Function
    ''' <summary>
    ''' Checks every cylindrical or conical face of the first surface body that carries threads. The
    ''' returned list holds one scaled radius, rounded to 3 decimals, for each thread on a
    ''' cylindrical face.
    ''' </summary>
    Function FindFlatPatternThreadHoles(oFlatPattern As FlatPattern, dimFactor As Double) As ArrayList
        Dim lstCsysCordinates As New ArrayList

        Dim oRange As Box = oFlatPattern.Body.RangeBox
        For Each oFace As Face In oFlatPattern.SurfaceBodies.Item(1).Faces
            If oFace.SurfaceType = SurfaceTypeEnum.kCylinderSurface Or oFace.SurfaceType = SurfaceTypeEnum.kConeSurface Then
                If Not oFace.ThreadInfos Is Nothing Then
                    If Not oFace.ThreadInfos.Count = 0 Then
                        For Each oThread As ThreadInfo In oFace.ThreadInfos
                            If oFace.SurfaceType = SurfaceTypeEnum.kCylinderSurface Then 'cylinder
                                Dim cyl1 As Cylinder = oFace.Geometry
                                Dim x As Double = cyl1.BasePoint.X * dimFactor
                                Dim addX As Double = System.Math.Abs(oRange.MinPoint.X) * dimFactor
                                x = x + addX
                                x = Math.Round(x, 0)
                                Dim y As Double = cyl1.BasePoint.Y * dimFactor
                                Dim addY As Double = System.Math.Abs(oRange.MinPoint.Y) * dimFactor
                                y = y + addY
                                y = Math.Round(y, 0)
                                Dim key As String = x & "," & y & "," & Math.Round(cyl1.Radius * dimFactor, 3)

                                Dim value As String = Math.Round(cyl1.Radius * dimFactor, 3)
                                lstCsysCordinates.Add(value)
                            ElseIf oFace.SurfaceType = SurfaceTypeEnum.kConeSurface Then 'cone
                                Dim cyl1 As Cone = oFace.Geometry
                            End If
                        Next

                    End If
                End If

            End If
        Next

        Return lstCsysCordinates
    End Function
    ''' <summary>
    ''' Scans CIRCLE entities after ENTITIES and compares each diameter with the plate thickness
    ''' times a percentage. Small plain holes get a marker radius on strHoleLayerName or are queued
    ''' for cross markers. Threaded holes are queued, shrunk by HolesDecrease or left as they are,
    ''' depending on the settings.
    ''' </summary>
    Function ReduceHolesDXF(lines As ArrayList, plaatdikte As String, strHoleLayerName As String, FeatureLineLayer As String, FlatPatternThreadHolesList As ArrayList, HolesThreadPercentage As Integer, BuitenContour As Double, dimFactor As Double) As ArrayList
        Dim lstHolesCoor As New ArrayList
        Dim LstApplyHoles As New ArrayList
        Dim FlatPatternThreadHoles As New ArrayList
        Dim linecnt1 As Integer
        Dim linecnt2 As Integer
        Dim value1 As String
        Dim value2 As String
        Dim layerNameCnt As Integer = 0

        Dim MarkerSize As Double = mySettings.HolesMarkerSize
        MarkerSize = MarkerSize / 2
        Dim HoleDim As Double = 0
        Dim holespercentage As Double = mySettings.HolesPercentage / 100
        Dim ThreadholesPercentage As Double = HolesThreadPercentage / 100

        ' A value ending in "n" or "m" loses its last three characters, so "1.5 mm" becomes "1.5"
        ' before it is converted to HoleDim.
        If plaatdikte(plaatdikte.Length - 1) = "n" Or plaatdikte(plaatdikte.Length - 1) = "m" Then 'check for interventor
            plaatdikte = plaatdikte.Substring(0, plaatdikte.Length - 3)
            HoleDim = plaatdikte
        Else
            HoleDim = plaatdikte
        End If
        Dim value As String = Nothing
        Dim HoleDimTest As Double
        ' The setting is a diameter tolerance applied here to a radius, so 0.2 reduces the radius
        ' by 0.1.
        Dim HoleDecrease As Double = mySettings.HolesDecrease
        'holedecrease is toerality and muly by 2 is because of radius
        HoleDecrease = HoleDecrease / 2
        Dim index As Integer = lines.IndexOf("ENTITIES")
        For i = index To lines.Count - 1
            'even bepalen of lijn even is anders value 42 gebruiken
            If i Mod 2 <= 0 And lines.Item(i) <> "  0" Then Continue For
            If lines.Item(i) = "  0" Then
                linecnt1 = 0
                linecnt2 = 0
                value1 = Nothing
                value2 = Nothing
                'we kijken op welke layer het projectiecirkeltje staat 
                If lines.Item(i + 1) = "CIRCLE" Then
                    linecnt1 = i
                    ' Walks the circle's code/value pairs up to the next "  0". It records the
                    ' index of the layer code 8 and the values of codes 10 (X), 20 (Y) and 40
                    ' (radius). Moving i here makes the outer For continue after the circle.
                    While Not lines.Item(i + 2) = "  0"
                        i = i + 2
                        Select Case lines.Item(i)
                            Case "  8"
                                layerNameCnt = i
                            Case " 10"
                                value1 = lines.Item(i + 1)
                            Case " 20"
                                value2 = lines.Item(i + 1)
                            Case " 40"
                                value = lines.Item(i + 1).ToString
                            Case Else
                        End Select
                    End While
                    ' linecnt1 and linecnt2 mark the circle's first line and the next entity
                    ' marker. Later edits in this loop only replace list items and never insert,
                    ' so these indices stay valid for RemoveHoles.
                    linecnt2 = i + 2
                    ' Circles on the feature-line layer are left alone. So are circles whose
                    ' diameter equals BuitenContour.
                    If lines.Item(layerNameCnt + 1) <> FeatureLineLayer Then
                        Double.TryParse(Replace(Replace(value, ".", sep), ", ", sep), HoleDimTest)
                        If HoleDimTest * 2 <> BuitenContour Then
                            If IsHoleThreaded(value1, value2, HoleDimTest, FlatPatternThreadHolesList) Then
                                ' A threaded hole counts as small when its diameter is below
                                ' thickness times HolesThreadPercentage / 100. A setting of 120
                                ' makes every threaded hole count.
                                If (HoleDimTest * 2 < HoleDim * ThreadholesPercentage Or HolesThreadPercentage = 120) AndAlso mySettings.HolesDecreaseSize = True Then
                                    'verwijder de cirkle en voeg crossing lines toe

                                    If mySettings.ThreadHolesMarkerCross Then
                                        LstApplyHoles.Add(linecnt1 & ";" & linecnt2)
                                        lstHolesCoor.Add(value1 & ";" & value2)
                                    ElseIf mySettings.ThreadHolesMarker34 Then
                                        FlatPatternThreadHoles.Add(value1 & ";" & value2 & ";" & value)
                                    Else
                                        ' i + 1 is the value after the circle's last group code.
                                        ' This is the radius when code 40 comes last.
                                        lines.Item(i + 1) = (HoleDimTest - HoleDecrease).ToString(System.Globalization.CultureInfo.InvariantCulture)
                                    End If

                                End If
                            Else
                                'asume itns a hole to check before using the code
                                If mySettings.HolesCreateMarker Then
                                    'first we check if the hole has the same x and y
                                    Dim value1long As Double = 0
                                    Dim value2long As Double = 0
                                    Dim valuelonger As Double = 0
                                    ' If the rounded X, rounded Y and rounded radius are all
                                    ' equal, the circle is skipped. For example, 5.2, 4.9 and 5.1
                                    ' all round to 5.
                                    Double.TryParse(Replace(Replace(value1, ".", sep), ",", sep), value1long)
                                    value1long = Math.Round(value1long, 0)
                                    Double.TryParse(Replace(Replace(value2, ".", sep), ",", sep), value2long)
                                    value2long = Math.Round(value2long, 0)
                                    If value1long = value2long Then
                                        Double.TryParse(Replace(Replace(value, ".", sep), ",", sep), valuelonger)
                                        valuelonger = Math.Round(valuelonger, 0)
                                        If value1long = valuelonger Then
                                            Continue For
                                        End If
                                    End If
                                    ' For example, a thickness of 2 with HolesPercentage 100
                                    ' treats a radius of 0.8 (diameter 1.6) as small. A setting of
                                    ' 120 treats every hole as small.
                                    If HoleDimTest * 2 < HoleDim * holespercentage Or mySettings.HolesPercentage = 120 Then '120 test to verwijder alle gaten
                                        'verwijder de cirkle en voeg crossing lines toe
                                        If mySettings.HolesMarkerCross Then
                                            LstApplyHoles.Add(linecnt1 & ";" & linecnt2)
                                            lstHolesCoor.Add(value1 & ";" & value2)
                                        Else
                                            ' The circle stays in place but gets half of
                                            ' HolesMarkerSize as its radius and is moved to the
                                            ' hole layer.
                                            lines.Item(i + 1) = MarkerSize.ToString(System.Globalization.CultureInfo.InvariantCulture)
                                            lines.Item(layerNameCnt + 1) = strHoleLayerName
                                        End If
                                    End If
                                End If


                            End If
                        End If
                    End If

                End If

            End If
        Next

        ' RemoveHoles runs first, using the stored line ranges, and then InsertHoles adds markers
        ' at the collected X;Y pairs. Both run only when a cross marker was queued.
        If lstHolesCoor.Count > 0 Then
            lines = RemoveHoles(lines, LstApplyHoles)
            lines = InsertHoles(lines, lstHolesCoor, strHoleLayerName, dimFactor)
        End If
        Return lines
    End Function
#End Region
End Class
