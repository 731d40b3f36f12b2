' Post-processes a flat-pattern DXF held as an ArrayList with one entry per text line, group code
' and value alternating, and runs two folder helpers for the form. ChangeColorOfBendLines reads
' the bends from the Inventor flat pattern, finds the LINE on the top bend layer that lies closest
' to each one and has findCorrectValue rewrite that line's layer and colour. The hole routines
' scan from the "ENTITIES" entry to "ENDSEC": ChangeHolesLayer sorts CIRCLE entities onto layers
' by size against sheet thickness, FindPointHoles collects small holes and passes them to
' InsertPoints, and the other helpers splice markers in or cut ranges out. RemoveHoles takes raw
' index ranges, which match the list only while no insert has shifted its entries. DrawingFolders
' fills the folder combo box, and the button handler brings an open Explorer window for the chosen
' folder to the front or starts a new one.
Imports System.Globalization
Imports System.IO
Imports SHDocVw
Imports Inventor
Imports EldevoDXF

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only bends that are not on the bottom face and point up are handled. For each one, the bend
    ''' edge is compared with every LINE on the top bend layer, and the closest line is recoloured
    ''' by findCorrectValue. The list is changed in place and also returned.
    ''' </summary>
    Function ChangeColorOfBendLines(ByVal lines As ArrayList, ByVal oDocDim As PartDocument, ByVal oFlatPattern As FlatPattern, ByRef strLayersOn1(,) As String)
        '***************************************
        'this function will change the color of the bend lines according to the bend angle (up, down or straight) at flatpattern dxf output
        'parameter1 = lines from dxf
        'parameter2 = current document
        'parameter3 = flatpattern object
        '****************************************
        '11/02/10 - Minimum bend angel moet groter zijn dan 100 graden.
        Dim oLayerName As String = Nothing
        Dim oLayerName2 As String = Nothing
        'the normal layer for the bend lines on top of the metal
        Dim oStrLayerTop As String = strLayersOn1(0, 1)
        'the up bend layer
        Dim oStrUp As String = strLayersOn1(1, 15)
        'the down bend layer
        Dim oStrDown As String = strLayersOn1(0, 15)
        ' As with the up/down pair, the (0, n) entry is later written as the layer name and the
        ' (1, n) entry as the colour value.
        Dim oStraight1 As String = strLayersOn1(1, 16)
        Dim oStraight2 As String = strLayersOn1(0, 16)

        'dit is tijdelijk voor de Press Fit ribben
        Dim listXmax As New ArrayList
        Dim listYmax As New ArrayList
        Dim tellerKijken As Integer = 0

        ' The range box minimum is the origin the bend edge coordinates are shifted to, so that
        ' they can be compared with the LINE coordinates.
        Dim oBodyTraceRange As Box
        oBodyTraceRange = oFlatPattern.Body.RangeBox

        ' what is unit of measurement
        Dim dimFactor As Double = 10
        ' Inventor works in centimetres internally, so the factor 10 gives millimetres rounded to
        ' 2 decimals, and 1/2.54 gives inches rounded to 5 decimals. For example, an internal
        ' length of 5.25 becomes 52.5.
        Dim dimensionRound As Integer = 2
        If oDocDim.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then
            dimFactor = 1 / 2.54
            dimensionRound = 5
        End If

        ' DXF values use '.', which is swapped for this separator before the implicit
        ' String-to-Double conversions below.
        Dim sep As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        Dim ldimensionFlatx1 As Double = 0
        Dim ldimensionFlatx2 As Double = 0
        Dim ldimensionFlaty1 As Double = 0
        Dim ldimensionFlaty2 As Double = 0

        Dim oBendResult As FlatBendResults
        oBendResult = oFlatPattern.FlatBendResults

        For Each oFlatBendResult As FlatBendResult In oBendResult
            'start change bend color..............................
            If (oFlatBendResult.IsOnBottomFace = False) Then
                If (oFlatBendResult.IsDirectionUp = True) Then

                    ' The angle arrives in radians; for example, 2.0944 rad becomes 120.0 degrees
                    ' after rounding to one decimal.
                    Dim dBendAngle As Double = (oFlatBendResult.Angle / Math.PI * 180)

                    dBendAngle = Math.Round(dBendAngle, 1)

                    ' Only bends above 100 and up to 155 degrees are recoloured. From 100 to 135
                    ' they get the up/down layers, and above 135 the straight ones. For example,
                    ' 120 gives up, 150 gives straight, and 90 or 170 are left unchanged.
                    If (dBendAngle <= 100 Or dBendAngle > 155) Then

                    Else
                        If dBendAngle <= 135 Then
                            If oStrUp IsNot Nothing Then
                                oLayerName = oStrUp
                            End If
                            If oStrDown IsNot Nothing Then
                                oLayerName2 = oStrDown
                            End If
                        Else
                            If oStraight1 IsNot Nothing Then
                                oLayerName = oStraight1
                            End If
                            If oStraight2 IsNot Nothing Then
                                oLayerName2 = oStraight2
                            End If
                        End If

                        ' These are the bend edge endpoints relative to the range-box minimum,
                        ' scaled to output units and rounded, so they can be compared with the DXF
                        ' values.
                        ldimensionFlatx1 = Math.Round((oFlatBendResult.Edge.StartVertex.Point.X - oBodyTraceRange.MinPoint.X) * dimFactor, dimensionRound)
                        ldimensionFlaty1 = Math.Round((oFlatBendResult.Edge.StartVertex.Point.Y - oBodyTraceRange.MinPoint.Y) * dimFactor, dimensionRound)
                        ldimensionFlatx2 = Math.Round((oFlatBendResult.Edge.StopVertex.Point.X - oBodyTraceRange.MinPoint.X) * dimFactor, dimensionRound)
                        ldimensionFlaty2 = Math.Round((oFlatBendResult.Edge.StopVertex.Point.Y - oBodyTraceRange.MinPoint.Y) * dimFactor, dimensionRound)

                        'engelse code
                        listXmax.Clear()
                        ' The lists are cleared for each bend, so the minima below come only from
                        ' this bend's comparisons.
                        listYmax.Clear()

                        'get the starting position Entities per file
                        Dim strtIndex As Integer = lines.IndexOf("ENTITIES")

                        ' The loop passes over even indices other than "  0". A "  0" followed by
                        ' "LINE" starts a record whose code/value pairs are read two at a time
                        ' until the next "  0". Because i is advanced inside the loop, the scan
                        ' resumes after the record.
                        For i As Integer = strtIndex To (lines.Count - 1) Step 1
                            If (i Mod 2 <= 0) And lines.Item(i) <> "  0" Then

                            Else

                                Dim strPosX1 As String = Nothing
                                Dim strPosY1 As String = Nothing
                                Dim strPosX2 As String = Nothing
                                Dim strPosY2 As String = Nothing

                                If lines.Item(i) = "  0" AndAlso lines.Item(i + 1) = "LINE" Then

                                    While lines.Item(i + 2) <> "  0"
                                        i = i + 2
                                        Select Case lines.Item(i)
                                            Case "  8"
                                                tellerKijken = i
                                            Case " 10"
                                                strPosX1 = lines.Item(i + 1)
                                            Case " 20"
                                                strPosY1 = lines.Item(i + 1)
                                            Case " 11"
                                                strPosX2 = lines.Item(i + 1)
                                            Case " 21"
                                                strPosY2 = lines.Item(i + 1)
                                        End Select
                                    End While

                                    ' Only lines on the top bend layer, in its given or upper-case
                                    ' spelling, are candidates.
                                    If lines.Item(tellerKijken + 1) = oStrLayerTop OrElse lines.Item(tellerKijken + 1) = oStrLayerTop.ToUpper Then

                                        strPosX1 = strPosX1.Replace(".", sep)
                                        Dim strPositionX1 As Double = strPosX1
                                        strPositionX1 = Math.Round(strPositionX1, 2)

                                        strPosY1 = strPosY1.Replace(".", sep)
                                        Dim strPositionY1 As Double = strPosY1
                                        strPositionY1 = Math.Round(strPositionY1, 2)

                                        strPosX2 = strPosX2.Replace(".", sep)
                                        Dim strPositionX2 As Double = strPosX2
                                        strPositionX2 = Math.Round(strPositionX2, 2)

                                        strPosY2 = strPosY2.Replace(".", sep)
                                        Dim strPositionY2 As Double = strPosY2
                                        strPositionY2 = Math.Round(strPositionY2, 2)

                                        ' Comparing endpoint sums (twice the midpoint) makes the
                                        ' match independent of line direction. A bend edge from
                                        ' (10, 0) to (10, 50) and a LINE from (10, 50) to (10, 0)
                                        ' both give an X sum of 20 and a Y sum of 50, so both
                                        ' differences are 0.
                                        Dim totalX As Double = ldimensionFlatx1 + ldimensionFlatx2
                                        Dim totalX1 As Double = strPositionX1 + strPositionX2
                                        Dim totalY1 As Double = ldimensionFlaty1 + ldimensionFlaty2
                                        Dim totalY2 As Double = strPositionY1 + strPositionY2
                                        listXmax.Add(Math.Abs(totalX - totalX1))
                                        listYmax.Add(Math.Abs(totalY1 - totalY2))
                                    End If

                                End If
                            End If
                        Next

                        ' nummerMY takes the smallest X difference and nummerMX the smallest Y
                        ' difference, each taken separately. findCorrectValue recolours only a
                        ' line that matches both. With no candidate, both stay at Double.MaxValue.
                        Dim nummerMY As Double = Double.MaxValue
                        Dim nummerMX As Double = Double.MaxValue

                        For Each M1 As Double In listXmax
                            nummerMY = Math.Min(nummerMY, M1)
                        Next
                        For Each M1 As Double In listYmax
                            nummerMX = Math.Min(nummerMX, M1)
                        Next


                        ' The down (or second straight) name is passed as the layer to write and
                        ' the up (or first straight) name as the colour, together with this bend's
                        ' X and Y sums for the equality test.
                        lines = findCorrectValue(lines, strtIndex, oStrLayerTop, oLayerName2, oLayerName, nummerMY, nummerMX, ldimensionFlatx1 + ldimensionFlatx2, ldimensionFlaty1 + ldimensionFlaty2, sep)

                    End If
                End If
            End If
        Next

        'end change bend color.....................................

        Return lines
    End Function
    ''' <summary>
    ''' Each entry is "start;stop" and removes indexes start through stop - 1; for example,
    ''' "120;134" drops 14 entries. Reversing first (which also reverses the caller's list) removes
    ''' later ranges before earlier ones, so for ranges given in ascending order the earlier indexes
    ''' are not shifted.
    ''' </summary>
    Function RemoveHoles(ByVal lines As ArrayList, ByVal RemoveList As ArrayList) As ArrayList
        Dim start As Integer = 0
        Dim stop1 As Integer = 0
        RemoveList.Reverse()
        For Each s As String In RemoveList
            Dim arrstring() As String
            arrstring = s.Split(";")
            start = CInt(arrstring(0))
            stop1 = CInt(arrstring(1))
            lines.RemoveRange(start, stop1 - start)
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Each "x;y" marker is handed to DXFlib.insertHoleMarker with index i - 1, just before the
    ''' first ENDSEC after ENTITIES. The ENDSEC search is repeated for every marker because each
    ''' insert moves it.
    ''' </summary>
    Function InsertHoles(ByVal lines As ArrayList, ByVal MarkerList As ArrayList, ByVal strHoleLayerName As String, ByVal dimFactor As Double) As ArrayList
        For Each s As String In MarkerList
            Dim arrstring() As String
            arrstring = s.Split(";")

            Dim strtIndex As Integer = lines.IndexOf("ENTITIES")
            For i As Integer = strtIndex To (lines.Count - 1) Step 1
                If lines.Item(i) = "ENDSEC" Then
                    lines = EldevoLib.DXFlib.insertHoleMarker(lines, arrstring(0), arrstring(1), strHoleLayerName, i - 1, dimFactor)
                    Exit For
                End If
            Next
        Next

        Return (lines)

    End Function

    ''' <summary>
    ''' Works like InsertHoles but uses DXFlib.insertPoint and takes no scale factor; entries are
    ''' "x;y".
    ''' </summary>
    Function InsertPoints(ByVal lines As ArrayList, ByVal PointList As ArrayList, ByVal strHoleLayerName As String) As ArrayList
        For Each s As String In PointList
            Dim arrstring() As String
            arrstring = s.Split(";")

            Dim strtIndex As Integer = lines.IndexOf("ENTITIES")
            For i As Integer = strtIndex To (lines.Count - 1) Step 1
                If lines.Item(i) = "ENDSEC" Then
                    lines = EldevoLib.DXFlib.insertPoint(lines, arrstring(0), arrstring(1), strHoleLayerName, i - 1)
                    Exit For
                End If
            Next
        Next

        Return (lines)

    End Function

    ''' <summary>
    ''' All markers are built into one string first. Entries are "x;y;radius", and handles are
    ''' oStartCode followed by oStartNr, oStartNr + 1 and so on.
    ''' </summary>
    Function InsertDriekwartHoleR12(ByVal lines As ArrayList, ByVal MarkerListQ As ArrayList, ByVal oStartCode As String, ByVal oStartNr As Integer, ByVal oColorIndex As String, ByVal strHoleLayerName As String) As ArrayList
        Dim strHoles As String = Nothing
        ' oFlip is False only for the first record, so every later record starts with a line break
        ' to follow the previous record, which ends without one.
        Dim oFlip As Boolean
        For Each s As String In MarkerListQ
            Dim arrstring() As String
            arrstring = s.Split(";")

            strHoles = strHoles & insertDriekwartHoleMarkerR12(oStartCode, oStartNr, arrstring(0), arrstring(1), arrstring(2), oColorIndex, strHoleLayerName, oFlip)
            oFlip = True
            oStartNr = oStartNr + 1
        Next

        ' When the first "  0" after ENTITIES is found, the whole string goes in as a single entry
        ' four places before the end of the list. Its embedded line breaks only become separate
        ' lines when the list is written out, so index-based scans in memory see one entry.
        Dim strtIndex As Integer = lines.IndexOf("ENTITIES")
        For i As Integer = strtIndex To (lines.Count - 1) Step 1
            If (i Mod 2 <= 0) And lines.Item(i) <> "  0" Then

            Else
                If lines.Item(i) = "  0" Then
                    lines.Insert(lines.Count - 4, CStr(strHoles))

                    Exit For
                End If
            End If
        Next


        Return (lines)
    End Function

    ''' <summary>
    ''' Produces one R12 ARC record as text. x, y and radius accept either '.' or ',' by mapping
    ''' both to sep, and a value that fails to parse becomes 0.
    ''' </summary>
    Function insertDriekwartHoleMarkerR12(ByVal oCode As String, ByVal oNr As Integer, ByVal dTextx As String, _
                                          ByVal dTexty As String, ByVal dRadius As String, _
                                          ByVal oColorIndex As String, ByVal LayerName As String, ByVal oFT As Boolean) As String
        Dim dTextx1 As Double
        Dim dTexty1 As Double

        Double.TryParse(Replace(Replace(dTextx, ".", sep), ",", sep), dTextx1)
        Double.TryParse(Replace(Replace(dTexty, ".", sep), ",", sep), dTexty1)

        Dim dRadius1 As Double
        Double.TryParse(Replace(Replace(dRadius, ".", sep), ",", sep), dRadius1)

        ' The drawn radius is 1.5 times the given one; for example, 2 becomes 3.
        dRadius1 = dRadius1 * 1.5
        Dim strHole As String = Nothing
        Dim strNummer As String = oCode & oNr
        ' VB compares a Nothing string as empty, so both Nothing and "" mean no colour. Otherwise
        ' the index is right-aligned to three characters: "7" becomes "  7" and "12" becomes "
        ' 12", while longer values stay as given.
        If oColorIndex <> Nothing Then

            Select Case oColorIndex.Length
                Case 1
                    oColorIndex = "  " & oColorIndex
                Case 2
                    oColorIndex = " " & oColorIndex
                Case 3
                    oColorIndex = oColorIndex
                Case Else
            End Select
        End If
        If oFT = True Then
            strHole = vbNewLine & "0" & vbNewLine
        Else
            strHole = "0" & vbNewLine
        End If

        strHole = strHole & "ARC" & vbNewLine & "5" & vbNewLine & _
                                strNummer & vbNewLine


        ' The layer and colour codes are written only when a colour index was given; without one,
        ' the ARC carries no layer code.
        If oColorIndex <> Nothing Then
            '8 Layer Name
            strHole = strHole & " 8" & vbNewLine & _
                                LayerName & vbNewLine
            '62 Colorindex
            strHole = strHole & " 62" & vbNewLine & _
                                oColorIndex & vbNewLine
        End If


        ' The invariant culture makes '.' the decimal point. A start angle of 90 and an end angle
        ' of 360 give a 270-degree arc, since DXF arcs run counter-clockwise.
        strHole = strHole & " 10" & vbNewLine & _
            dTextx1.ToString(CultureInfo.InvariantCulture) & vbNewLine & " 20" & vbNewLine & _
                            dTexty1.ToString(CultureInfo.InvariantCulture) & vbNewLine & " 30" & vbNewLine & _
                            "0.0" & vbNewLine & " 40" & vbNewLine & _
                            dRadius1.ToString(CultureInfo.InvariantCulture) & vbNewLine & " 50" & vbNewLine & _
                            "90" & vbNewLine & " 51" & vbNewLine & "360"
        Return strHole

    End Function

    ''' <summary>
    ''' Moves CIRCLE entities between layers by diameter relative to the thickness in plaatdikte. If
    ''' plaatdikte does not parse in the current culture, the list is returned unchanged. Circles on
    ''' layer MARCATURA and circles of 60 or larger are left alone.
    ''' </summary>
    Function ChangeHolesLayer(ByVal lines As ArrayList, ByVal plaatdikte As String, ByVal Layer1 As String, ByVal Layer2 As String) As ArrayList

        Dim LayerNamePosition As Integer = 0
        Dim dDikte As Double = 0

        ' HolesPercentage is a whole percentage; for example, 50 becomes 0.5.
        Dim HoleSizePercentage As Double = mySettings.HolesPercentage / 100

        If Double.TryParse(plaatdikte, dDikte) = False Then
            Return lines
        End If

        Dim strPos As String = Nothing
        Dim strDiameter As String = Nothing
        Dim dDiameter As Double

        'get the starting position Entities per file
        Dim strtIndex As Integer = lines.IndexOf("ENTITIES")
        ' Steps one entry at a time and recognises a CIRCLE through the entry after the current
        ' one. The inner loop stops on the value line just before the next "  0".
        While lines.Item(strtIndex) <> "ENDSEC"
            If lines.Item((strtIndex + 1)) = "CIRCLE" Then
                While lines.Item((strtIndex + 1)) <> "  0"
                    strPos = lines.Item(strtIndex).ToString.Trim
                    Select Case strPos
                        Case "8"
                            LayerNamePosition = strtIndex

                        Case " 10"
                            Dim strPosx As String = lines.Item(strtIndex + 1)

                        Case " 20"
                            Dim strPosy As String = lines.Item(strtIndex + 1)

                        Case "40"
                            strDiameter = lines.Item(strtIndex + 1).ToString
                    End Select

                    strtIndex = strtIndex + 1
                End While

                If lines.Item(LayerNamePosition + 1) = "MARCATURA" Then
                    ' Continue While skips the increment at the end of the loop, so the increment
                    ' is done here; the same applies below.
                    strtIndex = strtIndex + 1
                    Continue While
                End If

                'lagen veranderen...
                Double.TryParse(Replace(Replace(strDiameter, ".", sep), ", ", sep), dDiameter)
                ' Group 40 holds the radius, which is doubled here. For example, with thickness 3
                ' and 50 %, a diameter of 10 goes to Layer1 (2 ≤ 10 < 60), 1.8 goes to Layer2 (1.5
                ' ≤ 1.8 < 2), and 1.2 is left unchanged.
                dDiameter = dDiameter * 2
                Select Case True
                    Case dDiameter >= 60
                        strtIndex = strtIndex + 1
                        Continue While
                    Case dDiameter >= (dDikte - 1) And dDiameter < 60
                        lines.Item(LayerNamePosition + 1) = Layer1.ToString()
                    Case dDiameter >= (dDikte * HoleSizePercentage) And dDiameter < (dDikte - 1)

                        lines.Item(LayerNamePosition + 1) = Layer2.ToString()

                    Case Else
                End Select

            End If
            strtIndex = strtIndex + 1
        End While

        Return lines
    End Function

    ''' <summary>
    ''' Rounds dcircel to three decimals and returns True only when its current-culture text, such
    ''' as "1.235" or "1,235", is in FlatPatternHolesList. Returning Nothing from a Boolean function
    ''' yields False.
    ''' </summary>
    Function IsHoleThreaded(ByVal oPosX As String, ByVal oPosY As String, ByVal dcircel As Double, ByVal FlatPatternHolesList As ArrayList) As Boolean
        dcircel = Math.Round(dcircel, 3)
        Dim x1 As Double = 0
        Double.TryParse(Replace(Replace(oPosX, ".", sep), ",", sep), x1)
        x1 = Math.Round(x1, 0)

        Dim y1 As Double = 0
        Double.TryParse(Replace(Replace(oPosY, ".", sep), ",", sep), y1)
        y1 = Math.Round(y1, 0)
        Dim strWaarde As String = x1 & "," & y1 & "," & dcircel.ToString

        If FlatPatternHolesList.Contains(dcircel.ToString) Then
            Return True
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Counts the characters after '.' in the invariant-culture text. For example, 2.75 gives
    ''' "2.75" and so 2, while 3 gives "3" and so 0.
    ''' </summary>
    Function NumberOfDecimalPlaces(ByVal number As Double) As Integer
        'variable declarations
        Dim strNumber As String
        Dim decPoint As Integer

        'convert the number to a string
        strNumber = number.ToString(CultureInfo.InvariantCulture)

        'determine location of decimal point
        decPoint = strNumber.IndexOf(".")

        'if decimal was not found return 0
        'otherwise number of decimal places
        If decPoint = -1 Then
            NumberOfDecimalPlaces = 0
        Else
            'count the chars after the point
            'and return the value
            NumberOfDecimalPlaces = strNumber.Substring(decPoint + 1).Length
        End If

    End Function

    ''' <summary>
    ''' Drops every character that Char.IsWhiteSpace accepts; for example, " 1 0" becomes "10".
    ''' </summary>
    Function RemoveWhitespace(ByVal fullString As String) As String
        Return New String(fullString.Where(Function(x) Not Char.IsWhiteSpace(x)).ToArray())
    End Function

    ''' <summary>
    ''' Walks LINE records from indexOfMyApple the same way ChangeColorOfBendLines does and stops at
    ''' the first top-layer line where |aaa - X sum| equals xMax and |ccc - Y sum| equals yMax. That
    ''' line gets strLayerName as its layer and oColorIndex as its colour value. Exact equality
    ''' works because both passes round and add identically. If nothing matches, the list comes back
    ''' unchanged.
    ''' </summary>
    Function findCorrectValue(ByVal lines As ArrayList, ByVal indexOfMyApple As Integer, ByVal oOldBend As String,
                              ByVal strLayerName As String, ByVal oColorIndex As String, ByVal xMax As Double, ByVal yMax As Double, ByVal aaa As Double,
                              ByVal ccc As Double, ByVal decimalSeparator As String)
        Dim strPosX1 As String
        Dim strPosY1 As String
        Dim strPosX2 As String
        Dim strPosY2 As String
        Dim strLayerNamePosition As Integer = 0
        Dim strColorIndexPosition As Integer = 0
        Dim strtIndex As Integer = indexOfMyApple
        For i As Integer = strtIndex To (lines.Count - 1) Step 1
            If (i Mod 2 <= 0) And lines.Item(i) <> "  0" Then

            Else

                strPosX1 = Nothing
                strPosY1 = Nothing
                strPosX2 = Nothing
                strPosY2 = Nothing

                If lines.Item(i) = "  0" AndAlso lines.Item(i + 1) = "LINE" Then

                    While lines.Item(i + 2) <> "  0"
                        i = i + 2
                        Select Case lines.Item(i)
                            Case "  8"
                                strLayerNamePosition = i
                            Case " 62"
                                strColorIndexPosition = i
                            Case " 10"
                                strPosX1 = lines.Item(i + 1)
                            Case " 20"
                                strPosY1 = lines.Item(i + 1)
                            Case " 11"
                                strPosX2 = lines.Item(i + 1)
                            Case " 21"
                                strPosY2 = lines.Item(i + 1)
                        End Select
                    End While

                    If lines.Item(strLayerNamePosition + 1) = oOldBend OrElse lines.Item(strLayerNamePosition + 1) = oOldBend.ToUpper Then

                        strPosX1 = strPosX1.Replace(".", decimalSeparator)
                        Dim strPositionX1 As Double = strPosX1
                        strPositionX1 = Math.Round(strPositionX1, 2)
                        strPosY1 = strPosY1.Replace(".", decimalSeparator)
                        Dim strPositionY1 As Double = strPosY1
                        strPositionY1 = Math.Round(strPositionY1, 2)
                        strPosX2 = strPosX2.Replace(".", decimalSeparator)
                        Dim strPositionX2 As Double = strPosX2
                        strPositionX2 = Math.Round(strPositionX2, 2)
                        strPosY2 = strPosY2.Replace(".", decimalSeparator)
                        Dim strPositionY2 As Double = strPosY2
                        strPositionY2 = Math.Round(strPositionY2, 2)


                        Dim totalX As Double = strPositionX1 + strPositionX2
                        Dim totalY As Double = strPositionY1 + strPositionY2

                        If xMax = Math.Abs(aaa - totalX) And yMax = Math.Abs(ccc - totalY) Then
                            lines(strLayerNamePosition + 1) = strLayerName
                            ' A line without its own colour (code 62) keeps the layer's.
                            If strColorIndexPosition > 0 Then lines(strColorIndexPosition + 1) = oColorIndex
                            Exit For
                        End If

                    End If

                End If
            End If

        Next
        Return lines
    End Function

    ''' <summary>
    ''' Collects CIRCLE entities small enough for a point marker and, unless the version is R12,
    ''' adds them with InsertPoints on LayerName; for R12 nothing is added. Holes that
    ''' IsHoleThreaded accepts are measured against HolesThreadPercentage instead of
    ''' HolesPercentage.
    ''' </summary>
    Function FindPointHoles(ByVal lines As ArrayList, ByVal plaatdikte As String, ByVal FlatPatternThreadHolesList As ArrayList, ByVal LayerName As String, ByVal DXFversion As String) As ArrayList

        Dim FlatPatternHolesList As New ArrayList
        Dim position As String = Nothing
        Dim diameter As String = Nothing
        Dim dDia As Double
        Dim Xposition As String
        Dim Yposition As String

        Dim HoleSizePercentage As Double = (mySettings.HolesPercentage / 100)
        Dim HoleSizeThreadPercentage As Double = (mySettings.HolesThreadPercentage / 100)
        Dim dDikte As Double = 0

        ' A thickness ending in "n" or "m" loses its last three characters, so "3 mm" becomes "3"
        ' and "0.125 in" becomes "0.125". The rest is converted to Double using the current
        ' culture.
        If plaatdikte.Substring(plaatdikte.Length - 1) = "n" Or plaatdikte.Substring(plaatdikte.Length - 1) = "m" Then
            plaatdikte = plaatdikte.Substring(0, plaatdikte.Length - 3)
            dDikte = plaatdikte
        Else
            dDikte = plaatdikte
        End If


        'determine starting of ENTITIES
        Dim strtIndex As Integer = lines.IndexOf("ENTITIES")

        While lines.Item(strtIndex) <> "ENDSEC"
            If lines.Item(strtIndex) = "CIRCLE" Then
                Xposition = Nothing
                Yposition = Nothing

                strtIndex = strtIndex + 1
                ' Reads code/value pairs two entries at a time until the "  0" of the next entity.
                ' Codes are trimmed, and group 40 holds the radius.
                While lines.Item(strtIndex) <> "  0"
                    position = lines.Item(strtIndex).ToString.Trim
                    Select Case position
                        Case "10"
                            Xposition = lines.Item(strtIndex + 1)

                        Case "20"
                            Yposition = lines.Item(strtIndex + 1)

                        Case "40"
                            diameter = lines.Item(strtIndex + 1).ToString
                    End Select

                    strtIndex = strtIndex + 2
                End While
                'Findring the dimension (diameter like 2,7000000000001) by analyzing the 40 block
                Double.TryParse(Replace(Replace(diameter, ".", sep), ", ", sep), dDia)

                ' The diameter is twice the radius. For example, with thickness 3 and 50 %, a
                ' radius of 0.6 gives 1.2 < 1.5, so "x;y" is recorded. A threaded hole that fails
                ' its own limit is not tested against the plain one.
                If IsHoleThreaded(Xposition, Yposition, dDia, FlatPatternThreadHolesList) = True Then
                    If dDia * 2 < dDikte * HoleSizeThreadPercentage Then
                        FlatPatternHolesList.Add(Xposition & ";" & Yposition)
                    End If
                ElseIf dDia * 2 < dDikte * HoleSizePercentage Then
                    FlatPatternHolesList.Add(Xposition & ";" & Yposition)
                End If
            End If
            ' After the inner loop, strtIndex sits on the "  0", so this moves to the next entity
            ' type.
            strtIndex = strtIndex + 1
        End While
        If FlatPatternHolesList.Count > 0 Then
            If DXFversion = "R12" Then

            Else
                lines = InsertPoints(lines, FlatPatternHolesList, LayerName)
            End If

        End If

        Return (lines)
    End Function

    ''' <summary>
    ''' Binds tsCB0 to a name-to-number dictionary in which "Select Folder...." is 1 and subfolders
    ''' follow from 2 in the order GetDirectories returns them. A failed Add is skipped without
    ''' using up a number. If the folder cannot be read, only the first entry is shown.
    ''' </summary>
    Sub DrawingFolders(ByVal strFolder As String)
        Dim oDict As New Dictionary(Of String, Integer)
        oDict.Add("Select Folder....", 1)
        Dim teller As Integer = 2

        Dim dirStructure As New DirectoryInfo(strFolder)
        Try
            Dim subDirs() As DirectoryInfo
            subDirs = dirStructure.GetDirectories("*.*")

            tsCB0.Items.Clear()
            For Each subDir As DirectoryInfo In subDirs
                Try
                    oDict.Add(subDir.Name, teller)
                    teller = teller + 1
                Catch ex As Exception

                End Try

            Next
        Catch ex As Exception

        End Try
        ' A BindingSource over the dictionary exposes KeyValuePair items, so Key is displayed and
        ' Value becomes the selected value.
        tsCB0.ComboBox.DisplayMember = "Key"
        tsCB0.ComboBox.ValueMember = "Value"
        tsCB0.ComboBox.DataSource = New BindingSource(oDict, Nothing)
    End Sub

    ''' <summary>
    ''' Looks through open shell windows for an Explorer window already showing the chosen folder
    ''' and restores it. If none is found, it starts a new Explorer on the raw combo text.
    ''' </summary>
    Private Sub btnOpenFlatPatternFolder_Click() Handles btnOpenFlatPatternFolder.Click
        Dim path = NormalizePath(cboFlatPatternMap.Text)
        Dim found As Boolean = False
        Dim shellWindows As New ShellWindows()
        For Each window As InternetExplorer In shellWindows
            ' FullName is the path of the host executable, which separates Explorer windows from
            ' browser windows.
            If window.FullName.EndsWith("explorer.exe") Then
                ' This was an Explorer process
                Try
                    ' Locations that are not file URIs make Uri or LocalPath throw, and the Catch
                    ' skips them.
                    Dim filePath As Uri = New Uri(window.LocationURL)
                    If (NormalizePath(filePath.LocalPath) = path) Then
                        ' bring the window to the front
                        NativeMethods.ShowWindow(CType(window.HWND, IntPtr), NativeMethods.ShowWindowCommand.Restore)
                        found = True
                        Exit For
                    End If
                Catch
                    ' Swallow and ignore (example: about:Tabs or about:Home)
                End Try
            End If
        Next
        If (Not found) Then
            System.Diagnostics.Process.Start("explorer.exe", cboFlatPatternMap.Text)
        End If
    End Sub

    ''' <summary>
    ''' Makes paths comparable. It unescapes %XX sequences, turns '/' into '\', changes a single
    ''' leading '\' into the UNC form '\\', drops trailing '\' except on short roots such as "c:\",
    ''' and lowercases. For example, "C:/Data%20Dir/" becomes "c:\data dir".
    ''' </summary>
    Private Function NormalizePath(p As String) As String
        If (String.IsNullOrWhiteSpace(p)) Then Return ""
        p = Uri.UnescapeDataString(p)
        p = p.Replace("/"c, "\"c)
        If p.StartsWith("\") AndAlso Not p.StartsWith("\\") Then
            p = "\" & p
        End If
        If p.Length > 3 AndAlso p.EndsWith("\") Then
            p = p.TrimEnd("\")
        End If
        Return p.ToLowerInvariant
    End Function
End Class
'END CLASS DEFINITION frmSheetMetalExport
