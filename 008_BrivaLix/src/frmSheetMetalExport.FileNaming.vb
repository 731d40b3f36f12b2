' Builds export file names and target folders for sheet-metal flat-pattern output, and handles the
' grid's context-menu actions on the current row: open part, open, delete, create or print its
' drawing, and show the file in Explorer. FileName2 assembles a name from prefix/value/suffix
' entries read from the layer XML file, while BuildFileName joins a list of FileNamingItem values;
' FolderLocation then supplies the folder, always ending in a backslash unless it returns Nothing.
' The drawing handlers share one convention: the drawing cell's Tag holds a path with an optional
' one-character marker ("#", "?" or "!"). Each handler strips the marker before use, and the open,
' delete and print handlers rewrite it after a Vault fetch or a local delete.
Imports System.Text.RegularExpressions
Imports System.Xml
Imports Inventor
Imports EldevoLib
Imports EldevoLib.SheetMetal
Imports VaultLib

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Settings whose DrawingTemplates list drives tsmiCreateDrawing_Click: each template's Type
    ''' and Config choose which drawing-creation routine runs.
    ''' </summary>
    Dim config As ConfigSettings
    ''' <summary>
    ''' Read only by tsmiOpenDrawing_Click; the latest drawing is fetched through Uitvoeren only
    ''' when this is True.
    ''' </summary>
    Dim _isVaultProject As Boolean

    ''' <summary>
    ''' Builds a file name from the entry table under _config/_section. Each column of the 2D array
    ''' is one entry: index 0 is a prefix, 1 a key, 2 a suffix. The key is swapped for a value, and
    ''' prefix+value+suffix is appended after the separator. Values come from
    ''' DXF_FileNameProps(1..7) for the known keys, otherwise from a document iProperty. The
    ''' BendIndicator flag is not read; only _bendCount matters.
    ''' </summary>
    Public Function FileName2(ByVal DXF_FileNameProps() As String, ByVal oDoc23 As Document, ByVal _config As String, ByVal _section As String, Optional ByVal BendIndicator As Boolean = False, Optional ByVal _bendCount As Integer = 0) As String
        Dim strMid As String = Nothing
        Dim strReturn As String = Nothing
        Dim strFullArray(,) As String

        ' The layout comes from the shared oLayerXMLfile, so this path must point at a loaded
        ' settings file before any export names are built.
        strFullArray = XMLlib.readPropList(oLayerXMLfile, _config & "/" & _section)

        For Cnt As Integer = 0 To strFullArray.GetLength(1) - 2
            ' The settings entry carries the separator in index 1 and a source switch in index 2.
            ' Because strMid is read when each later entry is appended, a settings entry only
            ' affects the entries that follow it.
            If strFullArray(0, Cnt) = "#settings#" Then
                strMid = strFullArray(1, Cnt)
                If strMid = "WhiteSpace" Then
                    strMid = " "
                End If
                ' With "Model", properties are read from the part shown in the first view of the
                ' active sheet rather than from the drawing itself. The reassignment is local
                ' because oDoc23 is passed ByVal.
                If strFullArray(2, Cnt) = "Model" Then
                    If oDoc23.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
                        oDoc23 = CType(oDoc23.ActiveSheet, Sheet).DrawingViews(1).ReferencedDocumentDescriptor.ReferencedDocument
                    End If
                End If
            Else
                Select Case strFullArray(1, Cnt)

                    Case "File Name"
                        strFullArray(1, Cnt) = DXF_FileNameProps(1)

                    Case "Job Number"
                        strFullArray(1, Cnt) = DXF_FileNameProps(2)

                    Case "Item"
                        strFullArray(1, Cnt) = DXF_FileNameProps(3)

                    Case "Material"
                        strFullArray(1, Cnt) = DXF_FileNameProps(4)

                    Case "Thickness"
                        strFullArray(1, Cnt) = DXF_FileNameProps(5)

                    Case "Qty"
                        strFullArray(1, Cnt) = DXF_FileNameProps(6)

                    Case "Dimensions"
                        strFullArray(1, Cnt) = DXF_FileNameProps(7)

                    ' Skipping on a zero bend count drops the whole entry, prefix and suffix
                    ' included. Otherwise the "####" placeholder makes the entry pass the
                    ' non-empty test below.
                    Case "Bend Indicator"
                        If _bendCount = 0 Then
                            Continue For
                        End If
                        strFullArray(1, Cnt) = "####"

                    Case Else
                        Try
                            ' The key is handed to iProps, which returns the property-set name in
                            ' iProp2. A missing set or property turns the value into e.g. "Part
                            ' Number not found!" instead of failing the export.
                            iProps.iProp = strFullArray(1, Cnt)
                            Dim _set As String = iProps.iProp2
                            strFullArray(1, Cnt) = oDoc23.PropertySets(_set)(strFullArray(1, Cnt)).Value
                        Catch excep As Exception
                            strFullArray(1, Cnt) = strFullArray(1, Cnt) & " not found!"
                        End Try
                End Select

                ' An empty value removes the entry's prefix and suffix as well. The "####"
                ' placeholder then becomes empty, so a bend entry with prefix "B" and suffix ""
                ' still contributes just "B".
                If strFullArray(1, Cnt) <> "" Then
                    If strFullArray(1, Cnt) = "####" Then strFullArray(1, Cnt) = ""
                    ' Every piece, the first included, is preceded by the separator. That leading
                    ' copy is what the trimming block at the end removes.
                    strReturn = strReturn & strMid & strFullArray(0, Cnt) & strFullArray(1, Cnt) & strFullArray(2, Cnt)
                End If
            End If
        Next

        ' strReturn stays Nothing when no entry produced text, so the plain file name in slot 1 is
        ' used instead.
        If strReturn = Nothing Then strReturn = DXF_FileNameProps(1)

        ' Illegal characters are replaced before trimming, so the separator checks below see the
        ' cleaned string.
        strReturn = findIllegalChars(strReturn)

        If Not (strMid Is Nothing) Then
            ' The length is taken again before each trim. Example: "-A-B" with separator "-"
            ' gives 4 - 1 = 3, and Right keeps "A-B".
            Dim intMidLength As Long = Len(strReturn) - strMid.Length
            If strReturn.StartsWith(strMid) Then strReturn = Microsoft.VisualBasic.Right(strReturn, intMidLength)
            ' Only one copy of the separator is removed from each end. With "-", the string
            ' "-A-B-" becomes "A-B", but "--A" keeps "-A".
            If strReturn.EndsWith(strMid) Then strReturn = Microsoft.VisualBasic.Left(strReturn, Len(strReturn) - strMid.Length)
        End If

        Return strReturn
    End Function

    ''' <summary>
    ''' Forms a name from naming items for one grid row. Without the sheet-metal licence, the
    ''' document's own base name is returned unchanged, joined to the extension with a dot.
    ''' </summary>
    Public Function BuildFileName(mDoc As Document, items As List(Of FileNamingItem), _row As Integer, Optional extension As String = "") As String
        If Not bSheetMetalLic Then
            Return System.IO.Path.GetFileNameWithoutExtension(mDoc.FullFileName) & "." & extension
        End If
        Dim sp As String = "NOTHING"
        ' The "#settings#" item's Value is the separator. When there is no such item, the pieces
        ' are joined with nothing between them.
        sp = items.FirstOrDefault(Function(i) i.ID = "#settings#")?.Value
        If sp Is Nothing Then
            sp = ""
        End If

        Dim l = items _
            .Where(Function(i) i.ID <> "#settings#") _
            .Select(Function(i)
                        ' GetFilenameValue resolves the item for this document and grid row;
                        ' findIllegalPropChars then cleans each piece separately before joining.
                        Dim _value As String = findIllegalPropChars(GetFilenameValue(mDoc, i, _row))
                        Return _value
                    End Function) _
            .ToList

        ' Empty pieces are joined too, unlike in FileName2. With separator "-" and values "A", "",
        ' "B" the result is "A--B".
        Dim res As String = String.Join(sp, l)
        If String.IsNullOrWhiteSpace(res) Then    ' if res is null or empty or only whitespaces
            ' When every piece is blank, the document's base name keeps the output from being an
            ' empty or whitespace-only file name.
            res = System.IO.Path.GetFileNameWithoutExtension(mDoc.FullFileName)
        End If
        ' replace invalid chars for file name
        For Each c In System.IO.Path.GetInvalidFileNameChars()
            ' A second pass over the joined string: any character Windows forbids in file names,
            ' including one coming from the separator, becomes "_".
            res = res.Replace(c, "_"c)
        Next
        If Not String.IsNullOrWhiteSpace(extension) Then
            ' The extension may be given with or without its dot. "dxf" and ".dxf" both end the
            ' name with ".dxf", while an empty extension adds nothing.
            If Not extension.StartsWith(".") Then extension = "." & extension
            res &= extension
        End If

        Return res
    End Function

    ''' <summary>
    ''' Returns the export folder with a trailing backslash. A rooted oAblaufFolder that GetFullPath
    ''' accepts wins outright; otherwise the form's radio button chooses between the file's own
    ''' folder and the folder in cboFlatPatternMap.
    ''' </summary>
    Public Function FolderLocation(ByVal strBestandsnaam As String, ByVal oAblaufFolder As String)
        Dim strRet As String = String.Empty
        'Test if oAblaufFolder is rooted, if so set strRet to that
        If System.IO.Path.IsPathRooted(oAblaufFolder) Then
            Try
                strRet = System.IO.Path.GetFullPath(oAblaufFolder)
            Catch ex As Exception
                'When failed strRet stays String.Empty
            End Try
        End If
        If Not strRet Is String.Empty Then
            Return strRet & "\"
        Else
            ' Flat-pattern-location mode exports next to strBestandsnaam, optionally into the
            ' named subfolder, which is created if it does not exist.
            If rbnFlatPatternLocation.Checked = True Then
                If chkFlatPatternSubFolders.Checked = True Then
                    If Not (System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(strBestandsnaam) & "\" & txtFlatPatternSubFolder.Text)) Then
                        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(strBestandsnaam) & "\" & txtFlatPatternSubFolder.Text)
                    End If
                    If txtFlatPatternSubFolder.Text = "" Then
                        MessageBox.Show("No export folder!", "FlatPattern export", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' An empty subfolder name gives Nothing after the message, so callers must
                        ' check for Nothing before joining a file name to the result.
                        Return Nothing
                    End If
                    strRet = System.IO.Path.GetDirectoryName(strBestandsnaam) & "\" & txtFlatPatternSubFolder.Text & "\"
                Else
                    strRet = System.IO.Path.GetDirectoryName(strBestandsnaam) & "\"
                End If
            Else
                ' Combo mode appends a relative oAblaufFolder to the chosen root. For example
                ' "D:\Export" with "Job1" gives "D:\Export\Job1\"; with Nothing it gives
                ' "D:\Export\".
                strRet = cboFlatPatternMap.Text & "\"
                If Not (oAblaufFolder Is Nothing) Then
                    strRet = strRet & oAblaufFolder
                    If Not strRet.EndsWith("\") Then strRet = strRet & "\"
                End If
            End If

            Return strRet
        End If
    End Function

    ''' <summary>
    ''' Adds up the lengths of all edges of the face chosen by GetTopFaceOfFlat, over every loop,
    ''' and shows the total. The figure is in centimetres, Inventor's internal length unit.
    ''' </summary>
    Public Sub GetTotalLength()
        Dim oFace As Inventor.Face = GetTopFaceOfFlat()
        Dim totalLength As Double
        totalLength = 0

        Dim oEdge As Inventor.Edge
        For Each oEdge In oFace.Edges
            Dim oCurveEval As Inventor.CurveEvaluator
            oCurveEval = oEdge.Evaluator
            Dim minParam As Double
            Dim maxParam As Double
            ' The curve evaluator measures from the start to the end of the parameter range, so
            ' each edge's full length is counted, whether it is a line, an arc or a spline.
            oCurveEval.GetParamExtents(minParam, maxParam)
            Dim edgeLength As Double
            oCurveEval.GetLengthAtParam(minParam, maxParam, edgeLength)
            totalLength = totalLength + edgeLength
        Next

        MsgBox("Total length of all loops on face " & totalLength & " cms")

    End Sub

    ''' <summary>
    ''' Picks a face from the flat pattern of the active document. The active document must be a
    ''' sheet-metal part, or the cast to SheetMetalComponentDefinition fails. The shared oDoc field
    ''' is set to the active document as a side effect.
    ''' </summary>
    Public Function GetTopFaceOfFlat() As Inventor.Face

        oDoc = IV.ActiveDocument
        Dim oSheetMetalCompDef As SheetMetalComponentDefinition
        oSheetMetalCompDef = oDoc.ComponentDefinition

        Dim oFlat As FlatPattern
        oFlat = oSheetMetalCompDef.FlatPattern

        Dim oFace As Inventor.Face = Nothing
        ' oFace is declared outside the loop, so Exit For leaves the match in it. If nothing
        ' matches, it holds the last face enumerated.
        For Each oFace In oFlat.Body.Faces
            If oFace.SurfaceType = SurfaceTypeEnum.kPlaneSurface Then
                Dim oPlane As Plane
                oPlane = oFace.Geometry
                'See if Face's Normal is +/- Z
                Dim UV As UnitVector
                UV = IV.TransientGeometry.CreateUnitVector(0, 0, 1)

                ' IsParallelTo is true for either direction, so a face whose normal points along
                ' -Z also passes this test.
                If oPlane.Normal.IsParallelTo(UV) = True Then
                    'See if Face's RootPoint is on the Z plane
                    If oPlane.RootPoint.Z <= 0.0000001 Then
                        Exit For
                    End If
                End If
            End If
        Next

        GetTopFaceOfFlat = oFace

    End Function

    ''' <summary>
    ''' Reports whether the document has to be migrated to the running Inventor version before it is
    ''' processed.
    ''' </summary>
    Public Function MigrateCheck(ByVal oDocMig As Inventor.Document) As Boolean
        Dim bret As Boolean = False
        If oDocMig.NeedsMigrating = True Then
            bret = True
        End If

        Return bret
    End Function

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            ' The status shows checked rows over data rows; the BOM rows counted in
            ' intCountRowsBom are subtracted. Any exception is swallowed, so the previous text
            ' stays until a later tick succeeds.
            Me.TSFileStatusExport.Text = CountCheckBoxes() & "/" & Me.DataGridView1.RowCount - intCountRowsBom & " " & lng("Files")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True, after telling the user, when an unlicensed copy is asked to export more than
    ''' five items. A count of 6 gives True and 5 gives False, so callers stop on True.
    ''' </summary>
    Public Function CountItems(ByVal intMaxExportCount As Integer)
        Dim loopBoolean As Boolean
        If intMaxExportCount > 5 AndAlso bSheetMetalLic = False Then
            loopBoolean = True
            MessageBox.Show("This free copy of EldeVo Is limited to export 5 items max." & vbCrLf &
            "Upgrade to the Pro-version to remove the limitations." & vbCrLf, strAppName,
                MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return loopBoolean
    End Function

    Private Sub tsmiOpenPart_Click() Handles tsmiOpenPart.Click
        Dim _column As Integer
        ' The grid's Name decides which column's Tag holds the document path. Any other name
        ' leaves _column at 0.
        Select Case DataGridView1.Name
            Case "AllPartsGrid"
                _column = 9 'File Folder
            Case "SheetMetalGrid"
                _column = 14
        End Select

        ' When partFlag is False, the Tag path is opened directly. Otherwise the path is rebuilt
        ' from the folder in cell 2 and the name in cell 0.
        If Not partFlag Then
            IV.Documents.Open(DataGridView1.Item(_column, DataGridView1.CurrentCell.RowIndex).Tag, True)
            IV.ActiveView.GoHome()
            ' A modal form would block work in Inventor, so it closes once the document is open.
            If Modal Then Me.Close()
            Exit Sub
        End If
        'Part only
        Dim partname As String = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(2).Value & "\" & DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(0).Value
        ' The same base name is tried as a part first and as an assembly second. If neither file
        ' exists, nothing happens.
        Dim partP As String = System.IO.Path.GetDirectoryName(partname) & "\" & System.IO.Path.GetFileNameWithoutExtension(partname) & ".ipt"
        Dim partA As String = System.IO.Path.GetDirectoryName(partname) & "\" & System.IO.Path.GetFileNameWithoutExtension(partname) & ".iam"
        If System.IO.File.Exists(partP) Then
            Dim oDocPart2 As PartDocument = IV.Documents.Open(partP, True)
            IV.ActiveView.GoHome()
            If Modal Then
                Me.Close()
            End If
            Exit Sub
        End If
        If System.IO.File.Exists(partA) Then
            Dim oDocPart2 As AssemblyDocument = IV.Documents.Open(partA, True)
            IV.ActiveView.GoHome()
            If Modal Then
                Me.Close()
            End If
            Exit Sub
        End If
    End Sub

    Private Sub tsmiOpenDrawing_Click() Handles tsmiOpenDrawing.Click
        Dim _columnDwg As Integer = 10
        Dim _columnDoc As Integer = 14
        ' Column positions depend on the table layout: 10/14 for layout 0, 8/9 otherwise. Only
        ' layout 0 resets cell 8's background to match cell 2.
        If oTableLayout <> 0 Then
            _columnDwg = 8
            _columnDoc = 9
        Else
            'Set Part Drawing Column Background
            Me.DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(8).Style.BackColor = Me.DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(2).Style.BackColor
        End If
        If Not partFlag Then
            Dim drawingname As String = Me.DataGridView1.Item(_columnDwg, DataGridView1.CurrentCell.RowIndex).Tag
            If drawingname = Nothing Then Exit Sub
            ' A ";" in the Tag means several drawings belong to the row. The dialog lets the user
            ' pick one, and cancelling exits.
            If drawingname.Contains(";") Then
                Dim Frm = New frmAssociatedDrawingFiles
                Frm.DrawingsList = DataGridView1.Item(_columnDwg, DataGridView1.CurrentCell.RowIndex).Tag
                Frm.CurrentDocument = DataGridView1.Item(_columnDoc, DataGridView1.CurrentCell.RowIndex).Tag
                Frm.InventorDwg = myIcons.GetIcon("InventorDwg")
                Frm.InventorIDW = myIcons.GetIcon("InventorIDW")
                Frm.loadDrawings()
                If Not (Frm.ShowDialog() = vbOK) Then
                    Exit Sub
                End If
                drawingname = Frm.SelectedFile
            End If
            If drawingname = Nothing Then Exit Sub
            Dim CancelLoadLatest As Boolean = False
            ' "#" and "?" are plain markers and are just removed. "!" marks an out-of-date copy,
            ' and answering No keeps the local file instead of fetching the latest.
            If drawingname.StartsWith("#") Or drawingname.StartsWith("?") Then
                drawingname = drawingname.Substring(1)
            ElseIf drawingname.StartsWith("!") Then
                drawingname = drawingname.Substring(1)
                Dim _text As String = " is not the latest version. A newer version is available in the Vault." & vbCrLf &
                 "Would you like to open the latest version from the Vault?"
                If MessageBox.Show(System.IO.Path.GetFileName(drawingname) & _text,
                        strAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    CancelLoadLatest = True
                End If
            End If
            If _isVaultProject And Not CancelLoadLatest Then
                'get the latest file
                If Uitvoeren(drawingname, 0) IsNot Nothing Then
                    If System.IO.Path.GetExtension(drawingname) = ".idw" Then
                        DataGridView1.Item(_columnDwg, DataGridView1.CurrentCell.RowIndex).Value = myIcons.GetIcon("InventorIDW")
                    Else
                        DataGridView1.Item(_columnDwg, DataGridView1.CurrentCell.RowIndex).Value = myIcons.GetIcon("InventorDwg")
                    End If
                    DataGridView1.Item(_columnDwg, DataGridView1.CurrentCell.RowIndex).Tag = String.Format("?{0}", drawingname)
                End If
            End If
            ' Nothing opens when the file is not on disk, for example when the fetch failed or was
            ' declined for a "#" entry.
            If System.IO.File.Exists(drawingname) Then
                Dim oIDW As DrawingDocument
                oIDW = IV.Documents.Open(drawingname, True)
            End If
            Exit Sub
        End If
        Dim partname As String = Me.DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(2).Value & "\" & Me.DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(0).Value
        ' In part-only mode the drawing is found by name next to the part; an .idw is preferred
        ' over a .dwg.
        Dim partwoExtI As String = System.IO.Path.GetDirectoryName(partname) & "\" & System.IO.Path.GetFileNameWithoutExtension(partname) & ".idw"
        Dim partwoExtD As String = System.IO.Path.GetDirectoryName(partname) & "\" & System.IO.Path.GetFileNameWithoutExtension(partname) & ".dwg"
        If System.IO.File.Exists(partwoExtI) Then
            Dim oIDW As DrawingDocument
            oIDW = IV.Documents.Open(partwoExtI, True)
            If Modal Then
                Me.Close()
            End If
            Exit Sub
        End If
        If System.IO.File.Exists(partwoExtD) Then
            Dim oIDW As DrawingDocument
            oIDW = IV.Documents.Open(partwoExtD, True)
            If Modal Then
                Me.Close()
            End If
            Exit Sub
        End If
    End Sub

    Private Sub tsmiDeleteDrawing_Click(sender As Object, e As EventArgs) Handles tsmiDeleteDrawing.Click
        Dim _columnDwg As Integer = 10
        If oTableLayout <> 0 Then
            _columnDwg = 8
        End If
        Dim drawingname As String = Me.DataGridView1.Item(_columnDwg, DataGridView1.CurrentCell.RowIndex).Tag
        If drawingname = Nothing Then Exit Sub
        ' A "#" entry has no local file to delete, so the action is ignored.
        If drawingname.StartsWith("#") Then Exit Sub

        Dim tekst As String = "'?"
        Dim isVault As Boolean
        ' "!" and "?" mark Vault-managed files. Only the local workspace copy is removed, and the
        ' prompt says so.
        If drawingname.StartsWith("!") Or drawingname.StartsWith("?") Then
            drawingname = drawingname.Substring(1)
            isVault = True
            tekst = "' from your local Workspace?" & vbCrLf &
                    "File is not deleted from Vault."
        End If

        If MessageBox.Show("Are you sure you want to delete '" & System.IO.Path.GetFileName(drawingname) & tekst,
                        strAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

        If System.IO.File.Exists(drawingname) Then
            Dim oD As Inventor.Document = Nothing
            Try
                ' ItemByName throws when the drawing is not open; the empty Catch leaves oD as
                ' Nothing. An open copy is closed without saving so the file can be deleted.
                oD = IV.Documents.ItemByName(drawingname)
            Catch
            End Try
            If Not (oD Is Nothing) Then
                oD.Close(True)
            End If
            ' The file goes to the recycle bin, and only errors show a dialog.
            FileIO.FileSystem.DeleteFile(drawingname, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
        End If
        ' The grid is updated only if the file really is gone.
        If System.IO.File.Exists(drawingname) = False Then
            If isVault Then
                If System.IO.Path.GetExtension(drawingname) = ".dwg" Then
                    Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).Value = myIcons.GetIcon("InventorDwgVault")
                Else
                    Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).Value = myIcons.GetIcon("InventorIdwVault")
                End If
                ' A Vault file keeps its path under the "#" marker, and its tooltip text changes
                ' from "both in Vault and" to "in Vault but not". A non-Vault entry is cleared.
                Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).Tag = String.Format("#{0}", drawingname)
                Dim _tekst As String = Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).ToolTipText
                _tekst = Regex.Replace(_tekst, "both in Vault and", "in Vault but not", RegexOptions.IgnoreCase)
                Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).ToolTipText = _tekst
            Else
                Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).Value = myIcons.GetIcon("Nothing")
                Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).Tag = Nothing
            End If
        End If

    End Sub

    Private Sub tsmiCreateDrawing_Click(sender As Object, e As EventArgs) Handles tsmiCreateDrawing.Click
        Dim intRow As Integer = DataGridView1.CurrentCell.RowIndex
        ' The menu Tag records the layout as "0" or "1" and is read back below to choose the
        ' template set.
        tsmiCreateDrawings.Tag = If(oTableLayout = 0, "0", "1")
        If Not System.IO.File.Exists(oLayerXMLfile) Then
            System.Windows.Forms.MessageBox.Show("Drawing Template is not set." & vbCrLf &
                "Go to the settings dialog and set the templates.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim oXML As XmlDocument = New XmlDocument()

        ' Load throws on a malformed file rather than returning Nothing, so the existence check
        ' above is the guard that shows the message.
        oXML.Load(oLayerXMLfile)
        If oXML Is Nothing Then
            System.Windows.Forms.MessageBox.Show("Drawing Template is not set." & vbCrLf &
                "Go to the settings dialog and set the templates.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim obj As Object
        For Each obj In AllPartsList
            ' Every path in AllPartsList whose base name equals the name in cell 0 is processed,
            ' so same-named parts in different folders each get drawings.
            If System.IO.Path.GetFileNameWithoutExtension(obj) = Me.DataGridView1.Item(0, intRow).Value Then
                If tsmiCreateDrawings.Tag = Nothing Then Exit Sub
                If tsmiCreateDrawings.Tag = "0" Then
                    ' Layout 0 uses every SheetMetal-type template: a "Standard" config makes a
                    ' standard drawing, any other config a sheet-metal drawing. Layout 1 uses
                    ' every Standard-type template.
                    For Each item In config.DrawingTemplates
                        If item.Type = "SheetMetal" Then
                            If item.Config = "Standard" Then
                                Dim saveDwg As Boolean = CreateSingleStandardDrawing(obj, intRow, True, item.File)
                            Else
                                CreateSingleSheetMetalDrawing(obj, intRow, True, item.File)
                            End If
                        End If
                    Next
                    Continue For
                ElseIf tsmiCreateDrawings.Tag = "1" Then
                    For Each item In config.DrawingTemplates
                        If item.Type = "Standard" Then
                            Dim saveDwg As Boolean = CreateSingleStandardDrawing(obj, intRow, True, item.File)
                        End If
                    Next
                End If
            End If
        Next

    End Sub

    Private Sub tsmiPrintDrawing_Click(sender As Object, e As EventArgs) Handles tsmiPrintDrawing.Click
        Dim bret As Boolean
        Dim strDLL = IO.Path.Combine(AssemblyFolder, "Lib\SolraLio.dll")
        Dim _columnDwg As Integer = 10
        Dim _columnDoc As Integer = 14
        If oTableLayout <> 0 Then
            _columnDwg = 8
            _columnDoc = 9
        End If
        Dim drawingname As String = Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).Tag
        If drawingname = Nothing Then Exit Sub
        ' "#" means no local copy and "!" an outdated one. For "!", bret is set, so declining the
        ' update still prints the existing file, while declining a "#" download exits.
        If drawingname.StartsWith("#") Or drawingname.StartsWith("!") Then
            Dim strText As String = " is missing from your workspace." & vbCrLf &
                "Would you like to download it from the Vault?"
            If drawingname.StartsWith("!") Then
                bret = True
                strText = " is not the latest version. A newer version is available in the Vault." & vbCrLf &
                "Would you like to update it from the Vault?"
            End If
            drawingname = drawingname.Substring(1)
            If MessageBox.Show(System.IO.Path.GetFileName(drawingname) & strText, strAppName,
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Uitvoeren(drawingname, 0)
                ' The DWG icon is set first and replaced for .idw files. The "?" marker then
                ' records the fetched copy.
                Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).Value = myIcons.GetIcon("InventorDwg")
                If System.IO.Path.GetExtension(drawingname) = ".idw" Then
                    Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).Value = myIcons.GetIcon("InventorIDW")
                End If
                Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).Tag = String.Format("?{0}", drawingname)
            Else
                If bret = False Then Exit Sub
            End If
        ElseIf drawingname.StartsWith("?") Then
            drawingname = drawingname.Substring(1)
        End If
        ' Several associated drawings are resolved through the selection dialog, which is fed the
        ' raw Tag. The chosen file is fetched before opening.
        If drawingname.Contains(";") Then
            Dim Frm = New frmAssociatedDrawingFiles
            Frm.DrawingsList = Me.DataGridView1.Item(_columnDwg, Me.DataGridView1.CurrentCell.RowIndex).Tag
            Frm.CurrentDocument = Me.DataGridView1.Item(_columnDoc, Me.DataGridView1.CurrentCell.RowIndex).Tag
            Frm.InventorDwg = myIcons.GetIcon("InventorDwg")
            Frm.InventorIDW = myIcons.GetIcon("InventorIDW")
            Frm.loadDrawings()
            If Not (Frm.ShowDialog() = vbOK) Then
                Exit Sub
            Else
                drawingname = Frm.SelectedFile
                Uitvoeren(drawingname, 0)
            End If
        End If

        Dim oIDW2 As DrawingDocument
        ' The drawing is opened visibly so the print tool can act on it, then closed without
        ' saving once StartPrintTool returns.
        oIDW2 = IV.Documents.Open(drawingname, True)
        Dim dllFilename2 As String = "SolraLio.clsDefaultClass"
        ' Loading the assembly from a byte array leaves SolraLio.dll unlocked on disk. The
        ' late-bound calls that follow depend on Option Strict being off.
        Dim PrintTool As Object = Activator.CreateInstance(System.Reflection.Assembly.Load(System.IO.File.ReadAllBytes(strDLL)).GetType(dllFilename2))
        ' The tool is configured through late-bound properties with the Inventor application and
        ' the common-files path before it is started.
        PrintTool.IV = IV
        PrintTool.CommonFilesPath = CommonFilesPath
        PrintTool.GetType.GetMethod("StartPrintTool").Invoke(PrintTool, Nothing)

        oIDW2.Close(True)
    End Sub

    Private Sub tsmiOpenFileLocation_Click() Handles tsmiOpenFileLocation.Click
        Dim _column As Integer
        ' Uses the same column rule as tsmiOpenPart_Click, and only acts when the Tag points to an
        ' existing file.
        Select Case DataGridView1.Name
            Case "AllPartsGrid"
                _column = 9 'File Folder
            Case "SheetMetalGrid"
                _column = 14
        End Select

        Dim strFilename As String = DataGridView1.Item(_column, DataGridView1.CurrentCell.RowIndex).Tag
        If System.IO.File.Exists(strFilename) Then
            ' The "/select," argument makes Explorer open the containing folder with the file
            ' highlighted.
            System.Diagnostics.Process.Start("explorer.exe", "/select," & strFilename)
        End If
    End Sub


End Class
