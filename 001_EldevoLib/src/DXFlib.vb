' Loads, edits and saves a DXF drawing held in memory as an ArrayList of text lines, where
' group-code lines and value lines alternate. ReadDXF produces the list and WriteDXF writes it
' back out. Each editing function finds its place by searching for marker strings such as
' "TABLES", "ENTITIES", "ENDTAB", "ENDSEC" or "$HANDSEED", then changes or inserts lines by index
' in the list it was given and returns that same list. New entities take a handle that is 100
' above the header's $HANDSEED value, and the seed is moved past it. Bend-line splitting keeps
' state at module level: SplitBendLines sets the offset, the length and a fresh BendCoordinates
' list, cutBendLines adds to that list, and SplitBendLines then reads it back.
Imports System.Globalization
Imports System.IO
Imports System.Text

Public Module DXFlib
    Private _FileName As String
    Private _xmlFileName As String
    Private _config As String
    ''' <summary>
    ''' Coordinate strings for the extra bend lines, in the "V;…", "H;…" or "x;y;x;y" form that
    ''' AddBendLine parses. SplitBendLines creates the list, so it must run before cutBendLines adds
    ''' to it.
    ''' </summary>
    Private BendCoordinates As List(Of String)
    ''' <summary>
    ''' Inset from a line end and dash length in drawing units, used by cutBendLines. SplitBendLines
    ''' overwrites both on each call, so these defaults only apply when cutBendLines is called
    ''' first.
    ''' </summary>
    Private _bendOffset As Integer = 4
    Private _bendLength As Integer = 8
    ''' <summary>
    ''' Read from the current culture once, when the module is first used. cutBendLines uses it to
    ''' turn '.' into a form CDbl accepts and back again.
    ''' </summary>
    Private decimalSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    ''' <summary>
    ''' Semicolon-separated layer names (trimmed after splitting) whose circles ChangeColorOfHoles
    ''' leaves alone. A value with no ';' is used whole, without trimming.
    ''' </summary>
    Public Property ExcludedHoleLayers As String

    ''' <summary>
    ''' Returns every line of the file unchanged, without trimming, so group codes keep their
    ''' leading spaces ("  0", " 10"). All later matching depends on that padded form.
    ''' </summary>
    Public Function ReadDXF(ByVal file As String) As System.Collections.ArrayList
        Dim lines As System.Collections.ArrayList = New System.Collections.ArrayList()
        Try
            Dim sr As StreamReader = New StreamReader(file, System.Text.Encoding.UTF8)
            While sr.Peek <> -1
                lines.Add(sr.ReadLine())
            End While
            sr.Close()
            sr.Dispose()
        Catch e As IOException
            lines.Add(e.ToString())
        End Try
        Return lines
    End Function

    Public WriteOnly Property DxfFileName As String
        Set(value As String)
            _FileName = value
        End Set
    End Property

    Public WriteOnly Property XmlFileName As String
        Set(value As String)
            _xmlFileName = value
        End Set
    End Property

    Public WriteOnly Property Config As String
        Set(value As String)
            _config = value
        End Set
    End Property


    Public Function ReadDXF1() As Boolean
    End Function

    ''' <summary>
    ''' Writes each list entry as one line with the environment's line ending. This is the
    ''' counterpart of ReadDXF.
    ''' </summary>
    Public Sub WriteDXF(ByVal lines As System.Collections.ArrayList, ByVal Bestandsnaam As String)

        ' False means no byte-order mark is written at the start of the file.
        Dim UTF8 As UTF8Encoding = New UTF8Encoding(False)

        ' File.Delete does not fail when the file is absent, so this also works for a new output
        ' name.
        File.Delete(Bestandsnaam)

        Using sw As StreamWriter = New StreamWriter(Bestandsnaam, False, UTF8)
            For Each s As String In lines
                sw.WriteLine(s)
            Next
        End Using
    End Sub

    Public Sub WriteDXF1()

    End Sub

    ''' <summary>
    ''' Maps the $ACADVER code to a release label. Callers only test the result for "R12", to choose
    ''' between the plain R12 layout and the layout with subclass markers.
    ''' </summary>
    Public Function DXFversion(ByVal lines As System.Collections.ArrayList) As String
        Dim strDXFversion As String = Nothing

        ' The version code sits two entries after the variable name, because its "  1" group code
        ' lies between them.
        Dim index As Integer = lines.IndexOf("$ACADVER")
        Select Case lines(index + 2)
            Case "AC1009"
                strDXFversion = "R12"
            Case "AC1015"
                strDXFversion = "2000"
            Case "AC1018"
                strDXFversion = "2004"
            Case "AC1021"
                strDXFversion = "2007"
            Case "AC1024"
                strDXFversion = "2010"
            Case "AC1027"
                strDXFversion = "2013"
            Case "AC1032"
                strDXFversion = "2018"
        End Select

        ' Any code not listed returns Nothing. VB treats that as unequal to "R12", so unknown
        ' versions get the later-release layout.
        Return strDXFversion
    End Function

    ''' <summary>
    ''' $HANDSEED holds the next free handle as hex, two entries after its name. For example "2A"
    ''' parses to 42.
    ''' </summary>
    Private Function ReadEntityHandle(ByVal lines As System.Collections.ArrayList) As Integer
        Dim index As Integer = lines.IndexOf("$HANDSEED")
        Dim iHand As Integer = Integer.Parse(lines(index + 2), System.Globalization.NumberStyles.HexNumber)
        Return iHand
    End Function


    ''' <summary>
    ''' Stores oHandle + 1 as upper-case hex. A caller that used handle 142 therefore leaves the
    ''' seed at 143 ("8F"), just past its handle.
    ''' </summary>
    Private Function WriteEntityHandle(ByVal lines As System.Collections.ArrayList, ByVal oHandle As Integer) As System.Collections.ArrayList

        oHandle += 1
        Dim index As Integer = lines.IndexOf("$HANDSEED")
        lines(index + 2) = Hex(oHandle)

        Return lines
    End Function
    ''' <summary>
    ''' Ensures that a layer with this name exists. If it exists and its colour differs, only the
    ''' colour is overwritten; otherwise a new LAYER record is added at the end of the LAYER table.
    ''' </summary>
    Public Function NewLayer(ByVal lines As System.Collections.ArrayList, ByVal LayerName As String, ByVal LayerColor As String) As System.Collections.ArrayList
        Dim strLayerName As String
        Dim blncheck As Boolean

        ' Comparing a String with Nothing in VB is also true for "", so an empty colour falls back
        ' to 7 as well.
        If LayerColor = Nothing Then LayerColor = "7"

        Dim index As Integer = lines.IndexOf("TABLES")
        Dim LayerNames As New List(Of String)
        ' Steps through code/value pairs until the entry two ahead is "LAYER", the name of the
        ' layer table.
        While Not lines((index + 2)) = "ENDSEC"
            If index Mod 2 <= 0 And lines(index) <> "TABLE" Then
                Continue While
            ElseIf lines(index + 2) = "LAYER" Then
                ' Inside the table the walk moves one line at a time and collects every name that
                ' follows a "  2" code. When the requested name is seen, a flag is set so that the
                ' next " 62" colour value belongs to that layer.
                While Not lines((index)) = "ENDTAB"

                    If lines(index) = "  2" Then
                        LayerNames.Add(lines(index + 1))
                        If lines(index + 1) = LayerName Then blncheck = True
                    End If
                    If lines(index) = " 62" And blncheck Then
                        blncheck = False
                        ' Colour values are written right-aligned to width 5, for example "    3",
                        ' to match the padded form of the file.
                        If lines(index + 1).ToString.Trim <> LayerColor Then lines(index + 1) = LayerColor.PadLeft(5)
                    End If
                    index += 1
                End While
                Exit While
            Else
                index += 2
            End If
        End While

        ' opzoeken of het een R12 versie is of later
        Dim strDXFversion As String = DXFversion(lines)

        Dim ColorLineWeight As New System.Collections.ArrayList
        If Not LayerNames.Contains(LayerName) Then
            ' After the scan, index points at "ENDTAB", so index - 1 is its "  0" code. The new
            ' record goes in front of it and becomes the last record of the table.
            lines = addNewLayerText(lines, LayerName, LayerColor, strDXFversion, index - 1)
        End If
        Return lines
    End Function


    ''' <summary>
    ''' Each Insert at the same pos pushes the earlier inserts down, so the lines appear in the file
    ''' in the reverse of the order written here. The plotting and line-weight pairs are inserted
    ''' first and therefore end up last.
    ''' </summary>
    Private Function addNewLayerText(ByVal lines As System.Collections.ArrayList, ByVal LName As String, ByVal oColorIndex As String, ByVal strDXFversion As String, ByVal pos As Integer) As System.Collections.ArrayList
        Dim iHandle As Integer = ReadEntityHandle(lines)

        ' Example: seed 42 gives this layer handle 142, and WriteEntityHandle leaves the seed at
        ' 143.
        iHandle += 100
        lines = WriteEntityHandle(lines, iHandle)

        If strDXFversion <> "R12" Then
            lines.Insert(pos, "21")  ' Plotting
            lines.Insert(pos, "347")
            lines.Insert(pos, "F")
            lines.Insert(pos, "390")
            lines.Insert(pos, "    50")
            lines.Insert(pos, "370")
        End If

        lines.Insert(pos, "Continuous")  ' Line Type
        lines.Insert(pos, "6")
        lines.Insert(pos, oColorIndex.PadLeft(5))   ' Color Index and line weight
        lines.Insert(pos, " 62")
        lines.Insert(pos, "     0")
        lines.Insert(pos, "70")
        lines.Insert(pos, LName)
        lines.Insert(pos, "  2")
        ' The R12 layout has no owner pointer or subclass markers, so only later versions get the
        ' 330/100 pairs.
        If strDXFversion <> "R12" Then
            lines.Insert(pos, "AcDbLayerTableRecord")
            lines.Insert(pos, "100")
            lines.Insert(pos, "AcDbSymbolTableRecord")
            lines.Insert(pos, "100")
            lines.Insert(pos, "2")
            lines.Insert(pos, "330")
        End If
        lines.Insert(pos, Hex(iHandle))
        lines.Insert(pos, "  5")
        lines.Insert(pos, "LAYER")
        lines.Insert(pos, "  0")

        Return lines
    End Function

    ''' <summary>
    ''' Removes every LAYER record whose name matches exactly (case-sensitive). The record starts at
    ''' its "  0" line and runs up to the next "  0".
    ''' </summary>
    Public Function DeleteLayer(ByVal lines As System.Collections.ArrayList, ByVal LayerName As String) As System.Collections.ArrayList

        Dim index As Integer = lines.IndexOf("TABLES")
        Dim LayerStartIndex As Integer
        While Not lines((index + 2)) = "ENDSEC"
            If index Mod 2 <= 0 And lines(index) <> "TABLE" Then
                Continue While
            ElseIf lines(index + 2) = "LAYER" Then
                While Not lines((index)) = "ENDTAB"
                    ' The "  0" code just before a "LAYER" value marks where the current record
                    ' begins.
                    If lines(index) = "LAYER" Then LayerStartIndex = index - 1
                    If lines(index) = "  2" And lines(index + 1) = LayerName Then
                        While Not lines(index) = "  0"
                            index += 1
                        End While
                        ' Removes the lines from the record's "  0" up to, but not including, the
                        ' next "  0". The scan then resumes from that point, which now holds the
                        ' following record.
                        lines.RemoveRange(LayerStartIndex, index - LayerStartIndex)
                        index = LayerStartIndex
                    End If
                    index += 1
                End While
            End If
            index += 2
        End While

        Return lines
    End Function

    ''' <summary>
    ''' Adds a POINT entity at pos, using the given coordinate strings exactly as they are. Lines
    ''' are inserted in reverse, so the block reads "  0", "POINT", handle, layer, and then the
    ''' 10/20/30 coordinates.
    ''' </summary>
    Public Function insertPoint(ByVal lines As System.Collections.ArrayList, ByVal dTextx As String, ByVal dTexty As String, ByVal LayerName As String, pos As Integer) As System.Collections.ArrayList

        Dim iHandle As Integer = ReadEntityHandle(lines)
        iHandle += 100
        lines = WriteEntityHandle(lines, iHandle)
        lines.Insert(pos, "0.0")    ' z coordinate
        lines.Insert(pos, " 30")
        lines.Insert(pos, dTexty)
        lines.Insert(pos, " 20")
        lines.Insert(pos, dTextx)
        lines.Insert(pos, " 10")
        lines.Insert(pos, "AcDbPoint")
        lines.Insert(pos, "100")
        lines.Insert(pos, LayerName)        ' layer naam
        lines.Insert(pos, "  8")
        lines.Insert(pos, "AcDbEntity")
        lines.Insert(pos, "100")
        lines.Insert(pos, "70")
        lines.Insert(pos, "330")
        lines.Insert(pos, Hex(iHandle))
        lines.Insert(pos, "  5")
        lines.Insert(pos, "POINT")
        lines.Insert(pos, "  0")

        Return lines
    End Function

    ''' <summary>
    ''' Adds three LINE entities at pos on LayerName, among them a 10-long vertical and a
    ''' 10-long horizontal line centred on the point. Each block is inserted in front of the
    ''' previous one, so they end up in handle order iHandle + 2, iHandle + 1, iHandle. The
    ''' given X and Y strings are written as they are; only the ±5 values are formatted with '.'
    ''' decimals. dimFactor is the caller's cm-to-DXF-unit factor (10 for mm), so the ±5 mm
    ''' arms scale with the DXF unit.
    ''' </summary>
    Public Function insertHoleMarker(ByVal lines As System.Collections.ArrayList, ByVal dTextx As String, ByVal dTexty As String, ByVal LayerName As String, pos As Integer, Optional dimFactor As Double = 10) As System.Collections.ArrayList
        Dim arm As Double = 5 * dimFactor / 10

        Dim strDXFversion As String = DXFversion(lines)
        Dim _decimalSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim tX As Double
        ' Both '.' and ',' are turned into the culture's separator before parsing. If parsing
        ' fails the value stays 0, and the offset points are then built around 0 while the centre
        ' strings are still written as given.
        Double.TryParse(Replace(Replace(dTextx, ".", _decimalSeparator), ",", _decimalSeparator), tX)
        Dim ty As Double
        Double.TryParse(Replace(Replace(dTexty, ".", _decimalSeparator), ",", _decimalSeparator), ty)
        Dim iHandle As Integer = ReadEntityHandle(lines)
        iHandle += 100
        ' Three handles are used here (iHandle to iHandle + 2), so the seed is set past the last
        ' of them.
        lines = WriteEntityHandle(lines, iHandle + 2)
        ' This block, which ends up last with handle iHandle, runs from (x, y + arm) to (x + arm,
        ' y).
        lines.Insert(pos, "0.0")    ' z coordinate
        lines.Insert(pos, " 31")
        lines.Insert(pos, dTexty)
        lines.Insert(pos, " 21")
        lines.Insert(pos, (tX + arm).ToString(CultureInfo.InvariantCulture))
        lines.Insert(pos, " 11")
        lines.Insert(pos, "0.0")    ' z coordinate
        lines.Insert(pos, " 30")
        lines.Insert(pos, (ty + arm).ToString(CultureInfo.InvariantCulture))
        lines.Insert(pos, " 20")
        lines.Insert(pos, dTextx)
        lines.Insert(pos, " 10")
        If strDXFversion <> "R12" Then
            lines.Insert(pos, "AcDbLine")
            lines.Insert(pos, "100")
        End If
        lines.Insert(pos, LayerName)        ' layer naam
        lines.Insert(pos, "  8")
        If strDXFversion <> "R12" Then
            lines.Insert(pos, "AcDbEntity")
            lines.Insert(pos, "100")
        End If
        lines.Insert(pos, Hex(iHandle))
        lines.Insert(pos, "  5")
        lines.Insert(pos, "LINE")
        lines.Insert(pos, "  0")
        ' Horizontal line with handle iHandle + 1, from x - arm to x + arm at the given y.
        lines.Insert(pos, "0.0")    ' z coordinate
        lines.Insert(pos, " 31")
        lines.Insert(pos, dTexty)
        lines.Insert(pos, " 21")
        lines.Insert(pos, (tX + arm).ToString(CultureInfo.InvariantCulture))
        lines.Insert(pos, " 11")
        lines.Insert(pos, "0.0")    ' z coordinate
        lines.Insert(pos, " 30")
        lines.Insert(pos, dTexty)
        lines.Insert(pos, " 20")
        lines.Insert(pos, (tX - arm).ToString(CultureInfo.InvariantCulture))
        lines.Insert(pos, " 10")
        If strDXFversion <> "R12" Then
            lines.Insert(pos, "AcDbLine")
            lines.Insert(pos, "100")
        End If
        lines.Insert(pos, LayerName)        ' layer naam
        lines.Insert(pos, "  8")
        If strDXFversion <> "R12" Then
            lines.Insert(pos, "AcDbEntity")
            lines.Insert(pos, "100")
        End If
        lines.Insert(pos, Hex(iHandle + 1))
        lines.Insert(pos, "  5")
        lines.Insert(pos, "LINE")
        lines.Insert(pos, "  0")
        ' Vertical line with handle iHandle + 2, inserted last and so placed first, from y - arm
        ' to y + arm at the given x.
        lines.Insert(pos, "0.0")    ' z coordinate
        lines.Insert(pos, " 31")
        lines.Insert(pos, (ty + arm).ToString(CultureInfo.InvariantCulture))
        lines.Insert(pos, " 21")
        lines.Insert(pos, dTextx)
        lines.Insert(pos, " 11")
        lines.Insert(pos, "0.0")    ' z coordinate
        lines.Insert(pos, " 30")
        lines.Insert(pos, (ty - arm).ToString(CultureInfo.InvariantCulture))
        lines.Insert(pos, " 20")
        lines.Insert(pos, dTextx)
        lines.Insert(pos, " 10")
        If strDXFversion <> "R12" Then
            lines.Insert(pos, "AcDbLine")
            lines.Insert(pos, "100")
        End If
        lines.Insert(pos, LayerName)        ' layer naam
        lines.Insert(pos, "  8")
        If strDXFversion <> "R12" Then
            lines.Insert(pos, "AcDbEntity")
            lines.Insert(pos, "100")
        End If
        lines.Insert(pos, Hex(iHandle + 2))
        lines.Insert(pos, "  5")
        lines.Insert(pos, "LINE")
        lines.Insert(pos, "  0")

        Return lines
    End Function


    ''' <summary>
    ''' Inserts one text entity at pos. Later versions get MTEXT, with the font forced through an
    ''' inline "\F" format code and an attachment code from oCenter; R12 gets plain TEXT with the
    ''' bare string.
    ''' </summary>
    Public Function insertProps(ByVal lines As System.Collections.ArrayList, ByVal DXFproperty As String, ByVal dInfoTextLayer As String, ByVal dTextx As Double, ByVal dTexty As Double, ByVal dTextHeight As Double, ByVal oCenter As String, ByVal dAngle As Double, ByVal oFont As String, ByVal pos As Integer) As System.Collections.ArrayList
        ' opzoeken of het een R12 versie is of een wat nieuwere
        Dim strDXFversion As String = DXFversion(lines)

        ' code opbouwen voor wel of geen font type
        Dim strDXFproperty As String = "{\F" & oFont & "|c0;" & DXFproperty & "}"
        Dim strTextType As String = "MTEXT"
        If strDXFversion = "R12" Then
            strDXFproperty = DXFproperty
            strTextType = "TEXT"
        End If

        ' toevoegen text
        Dim iHandle As Integer = ReadEntityHandle(lines)

        iHandle += 100

        lines = WriteEntityHandle(lines, iHandle)

        lines.Insert(pos, strDXFproperty)
        lines.Insert(pos, "  1")
        If strDXFversion <> "R12" Then
            ' The attachment value is right-aligned to width 6.
            lines.Insert(pos, oCenter.PadLeft(6))       ' center enumeration
            lines.Insert(pos, " 71")
        End If
        ' Numbers are written with the invariant culture so the file always uses '.', whatever the
        ' machine's culture.
        lines.Insert(pos, dAngle.ToString(CultureInfo.InvariantCulture))    ' angle in degrees
        lines.Insert(pos, " 50")
        lines.Insert(pos, dTextHeight.ToString(CultureInfo.InvariantCulture))     ' text height
        lines.Insert(pos, " 40")
        lines.Insert(pos, "0.0")    ' z coordinate
        lines.Insert(pos, " 30")
        lines.Insert(pos, dTexty.ToString(CultureInfo.InvariantCulture))    ' y coordinate
        lines.Insert(pos, " 20")
        lines.Insert(pos, dTextx.ToString(CultureInfo.InvariantCulture))    ' x coordinate
        lines.Insert(pos, " 10")
        If strDXFversion <> "R12" Then
            lines.Insert(pos, "AcDbMText")  ' can be AcDbText or AcDbMText
            lines.Insert(pos, "100")
        End If
        lines.Insert(pos, dInfoTextLayer)       ' layer name
        lines.Insert(pos, "  8")
        If strDXFversion <> "R12" Then
            lines.Insert(pos, "AcDbEntity")
            lines.Insert(pos, "100")
            lines.Insert(pos, "70")
            lines.Insert(pos, "330")    ' superfluous entry
        End If
        lines.Insert(pos, Hex(iHandle))
        lines.Insert(pos, "  5")
        lines.Insert(pos, strTextType)
        lines.Insert(pos, "  0")

        Return lines
    End Function

    ''' <summary>
    ''' Moves CIRCLE entities onto strHoleLayerName by rewriting their layer value. Circles on
    ''' FeatureLineLayer or on an excluded layer are skipped, as are circles whose rounded X, Y and
    ''' radius are all equal.
    ''' </summary>
    Public Function ChangeColorOfHoles(ByVal lines As System.Collections.ArrayList, ByVal strHoleLayerName As String, Optional FeatureLineLayer As String = "") As System.Collections.ArrayList
        Dim decimalSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim ExcludedLayerNames As New List(Of String)
        Dim strX As String
        Dim strY As String
        Dim strR As String
        Dim iLayerIndex As Integer
        Dim xVal As Double
        Dim yVal As Double
        Dim rDiameter As Double

        Dim index As Integer = lines.IndexOf("ENTITIES")
        For i As Integer = index To lines.Count - 1
            ' Even positions are skipped unless they hold "  0", so most value lines are passed
            ' over quickly.
            If i Mod 2 <= 0 And lines(i) <> "  0" Then
                Continue For
            End If
            ' zoek naar circles
            If lines(i) = "  0" Then
                strX = Nothing
                strY = Nothing
                Select Case lines(i + 1)
                    Case "CIRCLE"
                        ' Reads code/value pairs up to the next entity's "  0" and records where
                        ' the layer value is and the centre and radius text. The loop variable is
                        ' moved forward here, so the outer For continues after this circle.
                        While lines(i + 2) <> "  0"      ' there is no next entity
                            i += 2
                            Select Case lines(i)
                                Case "  8"                      ' name of the layer
                                    iLayerIndex = i
                                Case " 10"
                                    strX = lines(i + 1)
                                Case " 20"
                                    strY = lines(i + 1)
                                Case " 40"
                                    strR = lines(i + 1).ToString
                            End Select
                        End While
                        ' With the default "", circles on an unnamed layer are also skipped.
                        If lines(iLayerIndex + 1) = FeatureLineLayer Then Continue For

                        ' controleren of het een gat is dat niet overschreven mag worden
                        If ExcludedHoleLayers IsNot Nothing Then
                            ' The exclusion names are added again for each circle, so the list
                            ' grows with duplicates. Contains still gives the same answer.
                            If ExcludedHoleLayers.Contains(";") Then
                                Dim LayerNames As String() = ExcludedHoleLayers.Split(New Char() {";"c})
                                For j As Integer = 0 To LayerNames.Length - 1
                                    ExcludedLayerNames.Add(LayerNames(j).Trim)
                                Next
                            Else
                                ExcludedLayerNames.Add(ExcludedHoleLayers)
                            End If
                            If ExcludedLayerNames.Contains(lines(iLayerIndex + 1)) Then
                                Continue For
                            End If
                        End If

                        ' the values are cleaned up of the decimal separator
                        xVal = 0 : yVal = 0 : rDiameter = 0
                        ' Unparsable text leaves the value at 0, because it is reset just above.
                        Double.TryParse(Replace(Replace(strX, ".", decimalSeparator), ",", decimalSeparator), xVal)
                        ' Math.Round rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
                        xVal = Math.Round(xVal, 0)
                        Double.TryParse(Replace(Replace(strY, ".", decimalSeparator), ",", decimalSeparator), yVal)
                        yVal = Math.Round(yVal, 0)

                        ' Example: centre (50.4, 49.6) rounds to (50, 50) and passes on. With
                        ' radius 50.2 (rounding to 50) the circle keeps its layer; with radius 3
                        ' it is moved.
                        If Not xVal = yVal Then
                            lines(iLayerIndex + 1) = strHoleLayerName
                            Continue For
                        End If

                        Double.TryParse(Replace(Replace(strR, ".", decimalSeparator), ",", decimalSeparator), rDiameter)
                        rDiameter = Math.Round(rDiameter, 0)

                        If Not xVal = rDiameter Then
                            lines(iLayerIndex + 1) = strHoleLayerName
                        End If
                    Case Else
                        Continue For
                End Select
            End If
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Shortens each LINE on the bend layer into a short dash near one end, using cutBendLines. It
    ''' then appends one extra LINE per collected coordinate to the end of ENTITIES, giving a
    ''' matching dash near the other end.
    ''' </summary>
    Public Function SplitBendLines(ByVal _lines As ArrayList, ByVal _bendLayerName As String, ByVal bendOffset As String, ByVal bendLength As String) As ArrayList
        ' CInt throws on text that is not numeric. Both values are kept in module fields because
        ' cutBendLines reads them from there.
        _bendOffset = CInt(bendOffset)
        _bendLength = CInt(bendLength)

        ' A new list on every call, so coordinates from an earlier run are not appended again.
        BendCoordinates = New List(Of String)

        Dim index As Integer = _lines.IndexOf("ENTITIES")
        For i As Integer = index To _lines.Count - 1
            If i Mod 2 <= 0 And _lines(i) <> "  0" Then
                Continue For
            End If
            ' zoek naar Lines
            If _lines(i) = "  0" Then
                Select Case _lines(i + 1)
                    Case "LINE"
                        While _lines(i + 2) <> "  0"      ' er is geen volgend entity
                            i += 2
                            If _lines(i) <> "  8" Then Continue While
                            ' Matches the exact name or its upper-case form only.
                            If _lines(i + 1) = _bendLayerName Or _lines(i + 1) = _bendLayerName.ToUpper Then
                                ' Slots 0, 2, 4 and 6 hold the list positions of the 10, 20, 11
                                ' and 21 codes; slots 1, 3, 5 and 7 hold their values. Only codes
                                ' that come after the layer line are picked up.
                                Dim x(7) As String
                                Dim ii As Integer = i
                                While _lines(ii + 2) <> "  0"
                                    ii += 2
                                    Select Case _lines(ii)
                                        Case " 10"
                                            x(0) = ii.ToString
                                            x(1) = _lines(ii + 1)
                                        Case " 20"
                                            x(2) = ii.ToString
                                            x(3) = _lines(ii + 1)
                                        Case " 11"
                                            x(4) = ii.ToString
                                            x(5) = _lines(ii + 1)
                                        Case " 21"
                                            x(6) = ii.ToString
                                            x(7) = _lines(ii + 1)
                                    End Select
                                End While
                                x = cutBendLines(x)

                                ' The new values go back into the line just after each recorded
                                ' code position. Because the slots already hold strings, the
                                ' formatting call leaves them as they are.
                                _lines(CInt(x(0)) + 1) = x(1).ToString(CultureInfo.InvariantCulture)
                                _lines(CInt(x(2)) + 1) = x(3).ToString(CultureInfo.InvariantCulture)
                                _lines(CInt(x(4)) + 1) = x(5).ToString(CultureInfo.InvariantCulture)
                                _lines(CInt(x(6)) + 1) = x(7).ToString(CultureInfo.InvariantCulture)
                            End If
                        End While
                    Case Else
                        Continue For
                End Select
            End If
        Next

        Dim coord As String = Nothing
        ' Each extra line is placed before the "  0" that precedes "ENDSEC", so every one becomes
        ' the last entity at the time it is added.
        For Each coord In BendCoordinates
            If coord = Nothing Then Continue For
            index = _lines.IndexOf("ENTITIES")
            For i As Integer = index To _lines.Count - 1
                If _lines(i).ToString = "ENDSEC" Then
                    _lines = AddBendLine(_lines, _bendLayerName, i - 1, _bendOffset, _bendLength, coord)
                    Exit For
                End If
            Next
        Next

        Return _lines
    End Function

    ''' <summary>
    ''' Takes the slot array from SplitBendLines and returns it with new endpoints, keeping only a
    ''' dash of _bendLength placed _bendOffset from one end. When _bendLength &gt; 0 it also records
    ''' a second dash at the other end in BendCoordinates.
    ''' </summary>
    Public Function cutBendLines(ByVal line() As String) As String()
        ' The variable names do not follow the slots: sX holds the start X, eX the start Y, sy the
        ' end X and ey the end Y. The next lines therefore give x1, y1 as the start point and x2,
        ' y2 as the end point.
        Dim sX As String = line(1).Replace(".", decimalSeparator) : Dim eX As String = line(3).Replace(".", decimalSeparator)
        Dim sy As String = line(5).Replace(".", decimalSeparator) : Dim ey As String = line(7).Replace(".", decimalSeparator)
        Dim l1 As Integer
        Dim x1 As Double = CDbl(sX) : Dim x2 As Double = CDbl(sy)
        Dim y1 As Double = CDbl(eX) : Dim y2 As Double = CDbl(ey)
        Dim hakOfVerbinding As Boolean, BendCoordinate As String = Nothing

        ' A vertical line, within 0.1. Example: start (0,100), end (0,0), offset 4, length 8 gives
        ' a new start Y of 100 - (100 - 12) = 12 and end Y 4, plus "V;96;88;0" for the dash at the
        ' top.
        If Math.Abs(x1 - x2) < 0.1 Then
            hakOfVerbinding = True
            If y1 > y2 Then
                ' l1 is the rounded length, so for a non-integer length the kept dash shifts by
                ' the fraction.
                l1 = CInt(y1 - y2)
                eX = (y1 - (l1 - _bendOffset - _bendLength)).ToString
                If _bendLength = 0 Then eX = (y1 - _bendOffset).ToString
                ey = (y2 + _bendOffset).ToString
                BendCoordinate = "V;"
                BendCoordinate += (y1 - _bendOffset).ToString : BendCoordinate += ";"
                BendCoordinate += (y1 - (_bendOffset + _bendLength)).ToString : BendCoordinate += ";"
                BendCoordinate += x1.ToString
            Else
                ' Start below end. Start (0,0), end (0,100) gives start Y 12 and end Y 4 again,
                ' plus "V;96;88;0". With length 0 the line is only trimmed to 4…96.
                l1 = CInt(y2 - y1)
                eX = (y1 + _bendOffset + _bendLength).ToString
                If _bendLength = 0 Then eX = (y1 + l1 - _bendOffset).ToString
                ey = (y2 - (l1 - _bendOffset)).ToString
                BendCoordinate = "V;"
                BendCoordinate += (y2 - _bendOffset).ToString : BendCoordinate += ";"
                BendCoordinate += (y2 - (_bendOffset + _bendLength)).ToString : BendCoordinate += ";"
                BendCoordinate += x1.ToString
            End If
            ' Only the Y values change for a vertical line. They are turned back to '.' because
            ' the file format uses '.'.
            line(3) = eX.Replace(decimalSeparator, ".")
            line(7) = ey.Replace(decimalSeparator, ".")
        End If

        ' A horizontal line, within 0.1. Start (0,0), end (100,0) with offset 4 and length 8
        ' becomes 4…12, plus "H;96;88;0".
        If Math.Abs(y1 - y2) < 0.1 Then
            hakOfVerbinding = True
            If x1 > x2 Then
                l1 = CInt(x1 - x2)
                sX = (x1 - (l1 - _bendOffset - _bendLength)).ToString
                If _bendLength = 0 Then sX = (x1 - _bendOffset).ToString
                sy = (x2 + _bendOffset).ToString
                BendCoordinate = "H;"
                BendCoordinate += (x1 - _bendOffset).ToString : BendCoordinate += ";"
                BendCoordinate += (x1 - (_bendOffset + _bendLength)).ToString : BendCoordinate += ";"
                BendCoordinate += y1.ToString
            Else
                l1 = CInt(x2 - x1)
                sX = (x1 + _bendOffset).ToString
                sy = (x2 - (l1 - _bendOffset - _bendLength)).ToString
                If _bendLength = 0 Then sy = (x2 - _bendOffset).ToString
                BendCoordinate = "H;"
                BendCoordinate += (x2 - _bendOffset).ToString : BendCoordinate += ";"
                BendCoordinate += (x2 - (_bendOffset + _bendLength)).ToString : BendCoordinate += ";"
                BendCoordinate += y1.ToString
            End If
            ' Only the X values change here.
            line(1) = sX.Replace(decimalSeparator, ".")
            line(5) = sy.Replace(decimalSeparator, ".")
        End If

        ' schuine lijnen of binnenhaken
        If hakOfVerbinding = False Then
            ' A sloped line. Despite its name, _dx holds the squared Y difference and _dy the
            ' squared X difference, and _l1 is the length. The two ratios give the fraction of the
            ' length at the offset and at offset plus dash length.
            Dim _dx As Double = Math.Abs(y1 - y2) : _dx *= _dx
            Dim _dy As Double = Math.Abs(x1 - x2) : _dy *= _dy
            Dim _l1 As Double = _dx + _dy : _l1 = Math.Sqrt(_l1)
            Dim LengthRatio As Double = _bendOffset / _l1
            Dim LengthRatio2 As Double = (_bendOffset + _bendLength) / _l1
            ' Measures from the end with the smaller X; constanteY1 is the Y of that end.
            Dim betrokkenX As Double = Math.Min(x1, x2)
            Dim veranderendeX, constanteY1, constanteY2 As Double
            If betrokkenX = x1 Then
                veranderendeX = x2 : constanteY1 = y1 : constanteY2 = y2
            Else
                veranderendeX = x1 : constanteY1 = y2 : constanteY2 = y1
            End If

            ' Rising to the right. Example: (0,0) to (30,40), length 50, offset 5, dash length 10,
            ' so the ratios are 0.1 and 0.3. The line becomes (3,4) to (9,12), and the recorded
            ' dash is (27,36) to (21,28), measured from the right-hand end.
            If constanteY1 < constanteY2 Then
                '  eerste punt is de +
                eX = CStr(betrokkenX + (Math.Sqrt(_dy) * LengthRatio)) : ey = CStr(constanteY1 + (Math.Sqrt(_dx) * LengthRatio))
                sX = CStr(betrokkenX + (Math.Sqrt(_dy) * LengthRatio2)) : sy = CStr(constanteY1 + (Math.Sqrt(_dx) * LengthRatio2))
                ' With dash length 0 the line runs from the offset point at the left end to the
                ' same inset at the right end, which trims both ends.
                If _bendLength = 0 Then
                    sX = CStr(betrokkenX + Math.Sqrt(_dy) - (Math.Sqrt(_dy) * LengthRatio2)) : sy = CStr(constanteY1 + Math.Sqrt(_dx) - (Math.Sqrt(_dx) * LengthRatio2))
                End If

                ' Unprefixed "x;y;x;y" form, built with the current culture's format, because
                ' AddBendLine reads it back with CDbl.
                BendCoordinate = CStr(betrokkenX + Math.Sqrt(_dy) - CDbl((Math.Sqrt(_dy) * LengthRatio).ToString)) : BendCoordinate += ";"
                BendCoordinate += CStr(constanteY1 + Math.Sqrt(_dx) - CDbl((Math.Sqrt(_dx) * LengthRatio).ToString)) : BendCoordinate += ";"
                BendCoordinate += CStr(betrokkenX + Math.Sqrt(_dy) - CDbl((Math.Sqrt(_dy) * LengthRatio2).ToString)) : BendCoordinate += ";"
                BendCoordinate += CStr(constanteY1 + Math.Sqrt(_dx) - CDbl((Math.Sqrt(_dx) * LengthRatio2).ToString))
            Else
                '  tweede punt is de +
                eX = CStr(betrokkenX + (Math.Sqrt(_dy) * LengthRatio)) : ey = CStr(constanteY1 - (Math.Sqrt(_dx) * LengthRatio))
                sX = CStr(betrokkenX + (Math.Sqrt(_dy) * LengthRatio2)) : sy = CStr(constanteY1 - (Math.Sqrt(_dx) * LengthRatio2))
                If _bendLength = 0 Then
                    sX = CStr(betrokkenX + Math.Sqrt(_dy) - (Math.Sqrt(_dy) * LengthRatio2)) : sy = CStr(constanteY1 - Math.Sqrt(_dx) + (Math.Sqrt(_dx) * LengthRatio2))
                End If

                BendCoordinate = CStr(betrokkenX + Math.Sqrt(_dy) - CDbl((Math.Sqrt(_dy) * LengthRatio).ToString)) : BendCoordinate += ";"
                BendCoordinate += CStr(constanteY1 - Math.Sqrt(_dx) + CDbl((Math.Sqrt(_dx) * LengthRatio).ToString)) : BendCoordinate += ";"
                BendCoordinate += CStr(betrokkenX + Math.Sqrt(_dy) - CDbl((Math.Sqrt(_dy) * LengthRatio2).ToString)) : BendCoordinate += ";"
                BendCoordinate += CStr(constanteY1 - Math.Sqrt(_dx) + CDbl((Math.Sqrt(_dx) * LengthRatio2).ToString))
            End If

            ' New start point (offset) and end point (offset plus dash length), written back with
            ' '.'.
            line(1) = eX.Replace(decimalSeparator, ".")
            line(3) = ey.Replace(decimalSeparator, ".")
            line(5) = sX.Replace(decimalSeparator, ".")
            line(7) = sy.Replace(decimalSeparator, ".")
        End If

        ' With dash length 0 nothing is recorded, so SplitBendLines only shortens the lines.
        If _bendLength > 0 Then BendCoordinates.Add(BendCoordinate)
        Return line
    End Function

    ''' <summary>
    ''' Appends a single bend line on layer "Bend_up" at the end of ENTITIES. xx must be in one of
    ''' the coordinate forms AddBendLine accepts.
    ''' </summary>
    Public Function SplitBendLines_old(ByVal lines As System.Collections.ArrayList, ByVal xx As String)

        Dim index As Integer = lines.IndexOf("ENTITIES")
        For i As Integer = index To lines.Count - 1
            If lines(i) = "ENDSEC" Then
                lines = AddBendLine(lines, "Bend_up", i - 1, 5, 10, xx)
                Exit For
            End If
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Appends one LINE entity on LayerName at pos, with its endpoints parsed from coordinates.
    ''' </summary>
    Public Function AddBendLine(ByVal lines As System.Collections.ArrayList, ByVal LayerName As String, ByVal pos As Integer, ByVal _Inspring As Integer, ByVal _Length As Integer, ByVal coordinates As String) As System.Collections.ArrayList
        Dim lijnX As String() = coordinates.Split(New Char() {";"c})
        ' opzoeken of het een R12 versie is of een wat nieuwere
        Dim strDXFversion As String = DXFversion(lines)
        Dim _decimalSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        Dim bstartX As Double = 0, bstartY As Double = 0, beindX As Double = 0, beindY As Double = 10
        ' "V;yStart;yEnd;x" and "H;xStart;xEnd;y" share one fixed coordinate; any other string is
        ' read as "x1;y1;x2;y2". CDbl uses the current culture, matching how cutBendLines wrote
        ' the numbers.
        If lijnX(0) = "V" Then
            bstartX = CDbl(lijnX(3)) : bstartY = CDbl(lijnX(1))
            beindX = CDbl(lijnX(3)) : beindY = CDbl(lijnX(2))
        ElseIf lijnX(0) = "H" Then
            bstartX = CDbl(lijnX(1)) : bstartY = CDbl(lijnX(3))
            beindX = CDbl(lijnX(2)) : beindY = CDbl(lijnX(3))
        Else
            bstartX = CDbl(lijnX(0)) : bstartY = CDbl(lijnX(1))
            beindX = CDbl(lijnX(2)) : beindY = CDbl(lijnX(3))
        End If

        ' toevoegen lijn
        Dim iHandle As Integer = ReadEntityHandle(lines)
        iHandle += 100

        ' The seed is moved three past the handle used, the same as in insertHoleMarker.
        lines = WriteEntityHandle(lines, iHandle + 2)

        ' Inserted in reverse, so the finished block reads "  0", "LINE", handle, layer, start
        ' 10/20/30 and end 11/21/31, with coordinates in invariant format.
        lines.Insert(pos, "0.0")    ' z coordinate
        lines.Insert(pos, " 31")
        lines.Insert(pos, beindY.ToString(CultureInfo.InvariantCulture))
        lines.Insert(pos, " 21")
        lines.Insert(pos, beindX.ToString(CultureInfo.InvariantCulture))
        lines.Insert(pos, " 11")
        lines.Insert(pos, "0.0")    ' z coordinate
        lines.Insert(pos, " 30")
        lines.Insert(pos, bstartY.ToString(CultureInfo.InvariantCulture))
        lines.Insert(pos, " 20")
        lines.Insert(pos, bstartX.ToString(CultureInfo.InvariantCulture))
        lines.Insert(pos, " 10")
        If strDXFversion <> "R12" Then
            lines.Insert(pos, "AcDbLine")
            lines.Insert(pos, "100")
        End If
        lines.Insert(pos, LayerName)        ' layer naam
        lines.Insert(pos, "  8")
        If strDXFversion <> "R12" Then
            lines.Insert(pos, "AcDbEntity")
            lines.Insert(pos, "100")
        End If
        lines.Insert(pos, Hex(iHandle))
        lines.Insert(pos, "  5")
        lines.Insert(pos, "LINE")
        lines.Insert(pos, "  0")

        Return lines
    End Function

End Module
