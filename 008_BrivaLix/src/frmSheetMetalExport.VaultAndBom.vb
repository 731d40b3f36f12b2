' Fills the export grid's Vault status, name and revision columns and keeps the grid's BOM item
' numbers in step with an assembly. loadVaultData walks the grid rows and sends each Vault query
' through Uitvoeren. Uitvoeren latches _noVaultConnection after the first "NoConnection" reply, so
' later queries return Nothing without contacting Vault. ColumnBomStructure installs a context
' menu whose handlers switch or reconfigure the BOM view of oDoc. Those handlers rebuild the
' shared BomItems dictionary through BuildBomDictionary and copy item numbers into the grid,
' matching rows by the full file name stored in each row's first cell tag. CreateFolderStructure
' builds the two-level output folder for an exported file, and the remaining helpers answer
' checkbox and parent-structure questions.
Imports Inventor
Imports System.IO
Imports FindFileInVault

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Document whose assembly BOM the context-menu code reads and changes; it is cast to
    ''' AssemblyDocument each time, so it has to hold an assembly when those handlers run.
    ''' </summary>
    Dim oDoc As Document
    ''' <summary>
    ''' Set by Uitvoeren when a reply is "NoConnection"; while it is True every Uitvoeren call
    ''' returns Nothing without querying Vault.
    ''' </summary>
    Private _noVaultConnection As Boolean
    ''' <summary>
    ''' Passed unchanged as the handler argument to every SearchForDrawing call in Uitvoeren.
    ''' </summary>
    Dim WelkeHandler As Boolean

    'Vault functionality
    Public Sub loadVaultData(_IsVP As Boolean)

        ' Column indices for the default grid layout; the block below swaps in the positions used
        ' when oTableLayout is non-zero, e.g. the status column moves from 10 to 8.
        Dim vExtension As Integer = 20
        Dim vStatus As Integer = 10
        Dim vRevision As Integer = 14
        Dim vDrawing As Integer = 2

        If oTableLayout <> 0 Then
            vExtension = 14
            vStatus = 8
            vRevision = 9
            vDrawing = 3
        End If

        ' The Vault pass runs only when the caller asks for it, helper.iVersion is at least 2022
        ' and the active edit document has a file name, since an unsaved document has nothing to
        ' look up.
        If Not _IsVP Then
            Exit Sub
        End If

        If helper.iVersion < 2022 Then Exit Sub

        If IV.ActiveEditDocument.FullFileName = Nothing Then Exit Sub

        '-----------IsPart------------------------
        Dim IsPart As Boolean

        ' For a part every row uses that single document's file name; for an assembly each row
        ' carries its own full file name in the first element of its first cell's tag.
        If IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            IsPart = True
        End If

        Dim strStatus As String = Nothing
        Dim iRowCount As Integer = DataGridView1.RowCount - 1
        Dim iCol As Integer
        Dim strFullFileName As String = Nothing

        Dim strFileNameDefaultViewDrawing As String = Nothing
        Dim drawing As String = Nothing

        ' iCol indexes rows, not columns, running from 0 to RowCount - 1.
        For iCol = 0 To iRowCount

            ' Per-row state is reset first so a status or drawing marker from the previous row
            ' cannot carry over into this one.
            strStatus = Nothing
            drawing = Nothing
            strFileNameDefaultViewDrawing = Nothing

            If IsPart Then
                strFullFileName = IV.ActiveEditDocument.FullFileName
            Else
                strFullFileName = DataGridView1.Rows(iCol).Cells(0).Tag(0).ToString
            End If

            ' A non-empty result here makes the row skip the where-used lookup further down.
            strFileNameDefaultViewDrawing = FindDrawingFile(strFullFileName)

            ' Replaces the last four characters with a drawing extension, which assumes a dot plus
            ' a three-letter extension: C:\Work\bracket.ipt becomes C:\Work\bracket.idw and
            ' C:\Work\bracket.dwg.
            Dim strFileNameFirst As String = strFullFileName.Substring(0, strFullFileName.Length - 4) + ".idw"
            Dim strFileNameSecond As String = strFullFileName.Substring(0, strFullFileName.Length - 4) + ".dwg"

            Dim GetDocRevision As String = Nothing

            ' Action 3 asks for the revision or lifecycle state; the .idw is tried first, and the
            ' .dwg only when that reply is "IsNotInVault".
            GetDocRevision = Uitvoeren(strFileNameFirst, 3)

            If GetDocRevision = "IsNotInVault" Then
                GetDocRevision = Uitvoeren(strFileNameSecond, 3)
            End If

            ' A "not in Vault" status is set only when a local drawing was found, so rows that
            ' simply have no drawing get no status here.
            If GetDocRevision = "IsNotInVault" Then
                If (strFileNameDefaultViewDrawing <> Nothing) Then
                    strStatus = "File is not in Vault!"
                End If
            Else
                Try
                    ' The reply is read as dash-separated fields, and the fourth holds the state
                    ' keyword. A reply with fewer fields, or Nothing once the connection latch is
                    ' set, throws here and leaves strStatus as Nothing, so no case below matches.
                    strStatus = GetDocRevision.Split("-"c)(3)     'Select 4th value
                Catch ex As Exception
                End Try

                Select Case strStatus
                    Case "InVaultButNotOnDisk"
                        strStatus = "File is in Vault but not local."
                    Case "MatchesLatestVaultVersion"
                        strStatus = "File is both in Vault and local."
                        ' Puts "?" (latest) or "!" (older) in front of whatever text the status
                        ' cell tag already held.
                        DataGridView1.Rows(iCol).Cells(vStatus).Tag = String.Format("?{0}", DataGridView1.Rows(iCol).Cells(vStatus).Tag)

                    Case "MatchesOlderVaultVersion"
                        strStatus = "Newer file is available in Vault."
                        DataGridView1.Rows(iCol).Cells(vStatus).Tag = String.Format("!{0}", DataGridView1.Rows(iCol).Cells(vStatus).Tag)
                        DataGridView1.Rows(iCol).Cells(vStatus).Value = myIcons.GetIcon("VaultStatusUpdate")
                End Select
            End If

            'Check Vault for drawing file
            If strFileNameDefaultViewDrawing = Nothing Then

                '<Where used>
                Try
                    ' Reached only when no local drawing was found: action 4 asks where the file
                    ' named in the revision column's tag is used. A row whose tag is Nothing
                    ' throws on ToString, and the Catch just skips the lookup.
                    strFileNameDefaultViewDrawing = Uitvoeren(DataGridView1.Rows(iCol).Cells(vRevision).Tag.ToString, 4)     'SearchForWhereUsed

                    If strFileNameDefaultViewDrawing IsNot Nothing Then
                        ' Several drawings come back separated by semicolons. Each trimmed name
                        ' gets its own tooltip line, so "A.idw; B.dwg" yields the header line
                        ' followed by A.idw and B.dwg, and the row is marked "*".
                        If strFileNameDefaultViewDrawing.Contains(";") Then
                            strStatus = "Associated Drawing Files:"
                            Dim values() As String = strFileNameDefaultViewDrawing.Split(";"c)
                            For v = 0 To values.Length - 1
                                strStatus = strStatus + vbCrLf + values(v).Trim

                            Next
                            DataGridView1.Rows(iCol).Cells(vStatus).Value = myIcons.GetIcon("MultipleDwg")
                            drawing = "*"
                        Else
                            strStatus = "File is both in Vault and local."
                            ' A single result gets the IDW or DWG icon by extension, then the
                            ' Vault variant of that icon and marker "#" when the file isn't on
                            ' local disk.
                            If System.IO.Path.GetExtension(strFileNameDefaultViewDrawing) = ".idw" Then
                                DataGridView1.Rows(iCol).Cells(vStatus).Value = myIcons.GetIcon("InventorIDW")
                                If Not System.IO.File.Exists(strFileNameDefaultViewDrawing) Then
                                    DataGridView1.Rows(iCol).Cells(vStatus).Value = myIcons.GetIcon("InventorIdwVault")
                                    strStatus = "File is in Vault but not local."
                                    drawing = "#"
                                End If
                            Else
                                DataGridView1.Rows(iCol).Cells(vStatus).Value = myIcons.GetIcon("InventorDwg")
                                If Not System.IO.File.Exists(strFileNameDefaultViewDrawing) Then
                                    DataGridView1.Rows(iCol).Cells(vStatus).Value = myIcons.GetIcon("InventorDwgVault")
                                    strStatus = "File is in Vault but not local."
                                    drawing = "#"
                                End If
                            End If
                        End If
                    End If

                    If Not strFileNameDefaultViewDrawing Is Nothing Then
                        ' The status tag stores the marker ("*", "#" or empty) directly in front
                        ' of the drawing path, so both travel in one value.
                        DataGridView1.Rows(iCol).Cells(vStatus).Tag = drawing & strFileNameDefaultViewDrawing
                    End If

                Catch ex As Exception
                End Try
            End If

            Dim GetDocName As String = Nothing
            Try
                ' Action 1 fills the name column; a thrown exception shows "-", and a
                ' "NoConnection" reply shows "N/A".
                GetDocName = Uitvoeren(strFullFileName, 1)
            Catch ex As Exception
                GetDocName = "-"
            End Try

            If GetDocName = "NoConnection" Then GetDocName = "N/A"

            DataGridView1.Rows(iCol).Cells(vExtension).Value = GetDocName

            GetDocRevision = Nothing

            Try
                ' Action 5 gives the Vault revision, which is kept in the drawing column's tag
                ' and, when present, shown as its tooltip.
                GetDocRevision = Uitvoeren(strFullFileName, 5)
            Catch ex As Exception
                GetDocRevision = Nothing
            End Try

            DataGridView1.Rows(iCol).Cells(vDrawing).Tag = GetDocRevision
            If Not GetDocRevision Is Nothing Then DataGridView1.Rows(iCol).Cells(vDrawing).ToolTipText = "Vault Revision: " & GetDocRevision

            If Not strStatus Is Nothing Then
                ' Multi-drawing statuses already list every file, so only single results get the
                ' drawing's file name prepended; with no drawing path that first line is empty.
                If strStatus.StartsWith("Associated") Then     'Exclude file name for multiple results
                    DataGridView1.Rows(iCol).Cells(vStatus).ToolTipText = strStatus
                Else
                    DataGridView1.Rows(iCol).Cells(vStatus).ToolTipText = System.IO.Path.GetFileName(strFileNameDefaultViewDrawing) & vbCrLf & strStatus
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Action codes map to SearchForDrawing calls. Codes 1, 3 and 5 read lifecycle data in modes 1,
    ''' 3 and 2; code 4 lists where-used files; codes 0 and 6 check existence in modes 0 and 1. Any
    ''' other code returns Nothing.
    ''' </summary>
    Public Function Uitvoeren(strBestandsnaam As String, Actie As Integer) As String

        Dim ReceivedValue As String = Nothing
        ' Short-circuits once a connection failure has been seen, so a missing Vault costs one
        ' failed call instead of one per row and action.
        If _noVaultConnection Then
            Return Nothing
        End If

        Select Case Actie
            Case 0
                ReceivedValue = SearchForDrawing.CheckIfFileExistInVault(strBestandsnaam, 0, True, WelkeHandler, False)
            Case 1
                'Retrieve Property / Check filename in Vault
                ReceivedValue = SearchForDrawing.CheckFileLifeCycleState(strBestandsnaam, 1, WelkeHandler, False)
            Case 2
                'NOT IN USE
                ReceivedValue = SearchForDrawing.CheckIfFileExistInVault(strBestandsnaam, 6, True, WelkeHandler, False)

            Case 3
                'RevisionOrLifeCycleState
                ReceivedValue = SearchForDrawing.CheckFileLifeCycleState(strBestandsnaam, 3, WelkeHandler, False)

            Case 4
                'Where used
                ReceivedValue = SearchForDrawing.WhereUsedFiles(strBestandsnaam, WelkeHandler)

            Case 5
                ReceivedValue = SearchForDrawing.CheckFileLifeCycleState(strBestandsnaam, 2, WelkeHandler, False)

            Case 6

                ReceivedValue = SearchForDrawing.CheckIfFileExistInVault(strBestandsnaam, 1, True, WelkeHandler, False)

        End Select

        ' The "NoConnection" reply is still returned to this caller; only later calls get Nothing.
        If ReceivedValue = "NoConnection" Then
            _noVaultConnection = True
        End If

        Return ReceivedValue

    End Function

    ''' <summary>
    ''' When the row's checkbox in column _cell is ticked, returns True only if the up or down
    ''' feature flag is "1"; an unticked row returns True. Example: ticked with "0" and "0" gives
    ''' False, ticked with "0" and "1" gives True.
    ''' </summary>
    Public Function CheckIfFeatureLinesAreEnabled(strFeatUp As String, strFeatDown As String, i As Integer, _cell As Integer) As Boolean

        If CBool(DataGridView1.Rows(i).Cells(_cell).Value) = True Then

            Try
                If strFeatUp = "1" Or strFeatDown = "1" Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                Return False
            End Try

        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns False at once when oLic is True; otherwise True if any row has column 11 or 12
    ''' ticked. For example, one row with only column 11 ticked gives count 1 and True.
    ''' </summary>
    Public Function CheckIfLinesChecked(oLic As Boolean) As Boolean

        If oLic = True Then Return False

        Dim count As Integer = 0

        Dim iRowCount As Integer = DataGridView1.RowCount - 1
        For i = 0 To iRowCount
            If DataGridView1.Rows(i).Cells(12).Value = True Then
                count = count + 1
            End If
            If DataGridView1.Rows(i).Cells(11).Value = True Then
                count = count + 1
            End If

        Next

        If count = 0 Then Return False Else Return True

    End Function

    ''' <summary>
    ''' Builds FileName plus a top folder plus an optional subfolder and creates each level that
    ''' doesn't exist. FileName is joined without a separator, so it must end in a backslash.
    ''' Example: FileName "C:\Out\", TF "Material" with props(4) "Steel" and SF "Thickness" with
    ''' props(5) "2" gives C:\Out\Steel\2.
    ''' </summary>
    Public Function CreateFolderStructure(_FileNameProps() As String, _Doc As Document, FileName As String, TF As String, SF As String) As String

        Dim strFolder1 As String = Nothing
        Dim strFolder2 As String = Nothing

        Select Case TF
            Case "PartName"

                strFolder1 = _FileNameProps(1)

            Case "JobNumber"

                strFolder1 = _FileNameProps(2)

            Case "Material"

                strFolder1 = _FileNameProps(4)

            Case "Thickness"

                strFolder1 = _FileNameProps(5)

            Case Else

                ' Any other TF is read as a document property: iProp is set to the name, and
                ' iProp2 then gives the property set to look it up in. A failed lookup leaves
                ' strFolder1 as Nothing.
                iProps.iProp = TF
                Dim category As String = iProps.iProp2

                Try
                    strFolder1 = _Doc.PropertySets(category).Item(TF).Value
                Catch ex As Exception

                End Try

        End Select

        ' In Visual Basic, Nothing compares equal to "". A failed lookup, an empty value or "-"
        ' therefore all produce the localized Undefined text followed by TF.
        If strFolder1 = "" Or strFolder1 = "-" Then
            strFolder1 = lng("Undefined") & TF
        Else
            strFolder1 = findIllegalChars(strFolder1)
        End If


        strFolder1 = FileName & strFolder1

        If Not Directory.Exists(strFolder1) Then
            Directory.CreateDirectory(strFolder1)
        End If

        ' SF "Nothing" puts files straight into the top folder; an SF value not listed here leaves
        ' strFolder2 empty, so files land in the Undefined subfolder.
        Select Case SF
            Case "Nothing"
                strFolder2 = "EmptySubFolder"
            Case "Material"
                strFolder2 = _FileNameProps(4)
            Case "Thickness"
                strFolder2 = _FileNameProps(5)
            Case "Thickness-Material"
                strFolder2 = _FileNameProps(5) & "-" & _FileNameProps(4)

            Case "Material-Thickness"
                strFolder2 = _FileNameProps(4) & "-" & _FileNameProps(5)

        End Select

        If String.IsNullOrEmpty(strFolder2) Or strFolder2 = "-" Then
            strFolder2 = strFolder1 & "\" & lng("Undefined") & SF
        Else
            If strFolder2 = "EmptySubFolder" Then
                strFolder2 = strFolder1
            Else
                strFolder2 = findIllegalChars(strFolder2)
                strFolder2 = strFolder1 & "\" & strFolder2
            End If

        End If

        If Not Directory.Exists(strFolder2) Then
            Directory.CreateDirectory(strFolder2)
        End If

        Return strFolder2

    End Function

    ''' <summary>
    ''' Recursively maps each row's first component document full file name to its BOMRow. The first
    ''' row seen for a file wins, so a file that appears at several levels keeps the row met
    ''' earliest in this depth-first walk. Rows whose component lookup throws are skipped, but their
    ''' children are still visited; purchased rows are not descended into.
    ''' </summary>
    Private Sub BuildBomDictionary(oBOMRows As BOMRowsEnumerator, BomItems As Dictionary(Of String, BOMRow))

        ' BOMRowsEnumerator is indexed from 1.
        For i = 1 To oBOMRows.Count
            Dim oRow As BOMRow = oBOMRows.Item(i)
            Try
                Dim itemKey As String = oRow.ComponentDefinitions(1).Document.FullFileName
                If Not BomItems.ContainsKey(itemKey) Then
                    BomItems.Add(itemKey, oRow)
                End If

            Catch ex As Exception

            End Try

            If Not oRow.ChildRows Is Nothing Then
                If Not oRow.BOMStructure = BOMStructureEnum.kPurchasedBOMStructure Then
                    BuildBomDictionary(oRow.ChildRows, BomItems)
                End If

            End If

        Next

    End Sub


    Public Sub FindItem(mytextBOM As String, iFirstLevelOnly As Integer, intColumn As Integer)

    End Sub

    ''' <summary>
    ''' Looks at the parent of occurrence x1 in oOccs. Returns oOccsStructured plus one if that
    ''' parent, or the nearest ancestor above it, has BOM structure oBomStruc; otherwise the count
    ''' comes back unchanged. A top-level occurrence has no parent and returns the count as is.
    ''' </summary>
    Public Function FindParents(oOccs As ComponentOccurrencesEnumerator, x1 As Integer, oOccsStructured As Integer, oBomStruc As BOMStructureEnum) As Integer

        Dim oParent As ComponentOccurrence = Nothing
        Try
            oParent = oOccs(x1).ParentOccurrence
        Catch ex As Exception
            Return oOccsStructured
        End Try

        If oParent Is Nothing Then Return oOccsStructured

        If oParent.BOMStructure = oBomStruc Then
            oOccsStructured = oOccsStructured + 1
        Else
            Try
                oOccsStructured = FindParentsRecursive(oParent, oOccsStructured, oBomStruc)
            Catch ex As Exception
                Return oOccsStructured
            End Try
        End If

        Return oOccsStructured

    End Function

    ''' <summary>
    ''' Climbs one level per call. At the top, ParentOccurrence is Nothing, reading its BOMStructure
    ''' throws, and the Catch returns the count unchanged; this ends the climb when no ancestor
    ''' matches.
    ''' </summary>
    Public Function FindParentsRecursive(oParentRecurs As ComponentOccurrence, oOccsStructured As Integer, oBomStruc As BOMStructureEnum) As Integer

        Try
            oParentRecurs = oParentRecurs.ParentOccurrence
            If oParentRecurs.BOMStructure = oBomStruc Then
                oOccsStructured = oOccsStructured + 1
            Else
                oOccsStructured = FindParentsRecursive(oParentRecurs, oOccsStructured, oBomStruc)
            End If
        Catch ex As Exception
            Return oOccsStructured
        End Try

        Return oOccsStructured

    End Function

    Public Sub QueryBOMRowProperties(oBOMRows As BOMRowsEnumerator, iTabel As Integer, intColumn As Integer, mytextBOM As String)

    End Sub

    ''' <summary>
    ''' Replaces the grid's context menu with items for the Structured and Parts Only views,
    ''' labelled with their enabled and first-level state. It ticks the item matching bBOMstructure
    ''' (1 or 3) and adds View Properties, which is greyed out in Parts Only mode.
    ''' </summary>
    Public Sub ColumnBomStructure()

        'Create ContextMenu to change ComponentBOM
        Dim contMenu As New ContextMenuStrip()
        contMenu.RenderMode = ToolStripRenderMode.System
        DataGridView1.ContextMenuStrip = contMenu
        contMenu.Items.Clear()

        Dim oDocBOM As BOM = CType(oDoc, AssemblyDocument).ComponentDefinition.BOM

        Dim StructuredStringBOM As String = Nothing
        Dim PartsOnlyStringBOM As String = Nothing
        If oDocBOM.StructuredViewEnabled = True Then
            If oDocBOM.StructuredViewFirstLevelOnly = True Then
                StructuredStringBOM = "Structured (First Level Only)"
            Else
                StructuredStringBOM = "Structured"
            End If
        Else
            StructuredStringBOM = "Structured (Disabled)"
        End If
        If oDocBOM.PartsOnlyViewEnabled = True Then
            PartsOnlyStringBOM = "Parts Only"
        Else
            PartsOnlyStringBOM = "Parts Only (Disabled)"
        End If

        Dim strucBOMview As New ToolStripMenuItem(StructuredStringBOM, Nothing, AddressOf BOMMenuItemClick)
        contMenu.Items.Add(strucBOMview)
        Dim PartsOnlyBOMview As New ToolStripMenuItem(PartsOnlyStringBOM, Nothing, AddressOf BOMMenuItemClick)
        contMenu.Items.Add(PartsOnlyBOMview)

        'Find item that's currently ACTIVE!!
        For Each itm As ToolStripMenuItem In contMenu.Items
            itm.CheckOnClick = True
            If itm.Text.Contains("Structured") And bBOMstructure = 1 Then
                itm.Checked = True
            End If

            If itm.Text.Contains("Parts Only") And bBOMstructure = 3 Then
                itm.Checked = True
            End If

        Next

        ' Added after the loop above, because that For Each casts each item to ToolStripMenuItem
        ' and would fail on a separator.
        contMenu.Items.Add(New ToolStripSeparator)

        Dim bomProps As New ToolStripMenuItem("View Properties", Nothing, AddressOf BOMsettingsClick)

        If bBOMstructure = 3 Then bomProps.Enabled = False

        contMenu.Items.Add(bomProps)

    End Sub

    ''' <summary>
    ''' Maps the clicked label back to a BOM view name, enabling a disabled view before it is
    ''' requested by name. Records the choice in bBOMstructure and rewrites the item-number column
    ''' (3, or 4 in the alternate layout); rows with no matching file keep their previous value.
    ''' </summary>
    Private Sub BOMMenuItemClick(sender As Object, e As EventArgs)
        Dim columnNumber As Integer = 3
        If oTableLayout <> 0 Then
            columnNumber = 4
        End If

        Dim strBom As String = DirectCast(sender, ToolStripMenuItem).Text

        Dim oDocBOM As BOM = CType(oDoc, AssemblyDocument).ComponentDefinition.BOM

        Select Case strBom
            Case "Structured (First Level Only)"
                strBom = "Structured"
            Case "Structured (Disabled)"
                oDocBOM.StructuredViewEnabled = True
                strBom = "Structured"
            Case "Parts Only (Disabled)"
                oDocBOM.PartsOnlyViewEnabled = True
                strBom = "Parts Only"
        End Select
        bBOMstructure = 1            '1 = Structured
        If strBom = "Parts Only" Then bBOMstructure = 3         '3 = Parts Only

        ' The update runs before the view's rows are read, so the item numbers come from an
        ' up-to-date BOM.
        If oDocBOM.RequiresUpdate Then
            IV.ActiveDocument.Update()
        End If

        BomItems.Clear()
        Dim oBOMView As BOMView = oDocBOM.BOMViews.Item(strBom)
        BuildBomDictionary(oBOMView.BOMRows, BomItems)

        Dim oBOMRow As BOMRow = Nothing
        For i = 0 To DataGridView1.RowCount - 1
            ' Each row is matched by the full file name in its first cell's tag, the same key
            ' BuildBomDictionary uses.
            If BomItems.ContainsKey(DataGridView1.Rows(i).Cells(0).Tag(0)) Then
                oBOMRow = BomItems.Item(DataGridView1.Rows(i).Cells(0).Tag(0))
                DataGridView1.Rows(i).Cells(columnNumber).Value = oBOMRow.ItemNumber
            End If
        Next

    End Sub

    ''' <summary>
    ''' Yes shows all structured levels and No shows the first level only. The dictionary is rebuilt
    ''' from the Structured view either way, then the grid is reconciled against it.
    ''' </summary>
    Private Sub BOMsettingsClick(sender As Object, e As EventArgs)

        Dim columnNumber As Integer = 3
        If oTableLayout <> 0 Then
            columnNumber = 4
        End If

        Dim msgBoxButtons As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim msg As String = "Show all levels?"

        Dim result As DialogResult = MessageBox.Show(msg, "Structured Properties", msgBoxButtons, MessageBoxIcon.Question)

        Dim oDocBOM As BOM = CType(oDoc, AssemblyDocument).ComponentDefinition.BOM

        Dim oBOMrow As BOMRow

        Select Case result
            Case DialogResult.Yes
                oDocBOM.StructuredViewFirstLevelOnly = False
                BomItems.Clear()
                Dim oBOMView As BOMView = oDocBOM.BOMViews.Item("Structured")
                BuildBomDictionary(oBOMView.BOMRows, BomItems)

            Case DialogResult.No
                oDocBOM.StructuredViewFirstLevelOnly = True
                BomItems.Clear()
                Dim oBOMView As BOMView = oDocBOM.BOMViews.Item("Structured")
                BuildBomDictionary(oBOMView.BOMRows, BomItems)

        End Select

        ' Checked rows are remembered by their first cell's value before rows outside the first
        ' level are unticked and hidden, so a later switch to all levels can tick them again.
        If oDocBOM.StructuredViewFirstLevelOnly = True Then
            CheckedItems.Clear()
            For i = 0 To DataGridView1.RowCount - 1
                If DataGridView1.Rows(i).Cells(1).Value = True Then
                    CheckedItems.Add(DataGridView1.Rows(i).Cells(0).Value)
                End If
            Next
        End If

        oBOMrow = Nothing
        For i = 0 To DataGridView1.RowCount - 1
            If BomItems.ContainsKey(DataGridView1.Rows(i).Cells(0).Tag(0)) Then
                oBOMrow = BomItems.Item(DataGridView1.Rows(i).Cells(0).Tag(0))
                DataGridView1.Rows(i).Cells(columnNumber).Value = oBOMrow.ItemNumber
                ' First-level mode marks found item numbers pink. All-levels mode takes the colour
                ' of column 2, shows the row and re-ticks it if it is listed in CheckedItems.
                If oDocBOM.StructuredViewFirstLevelOnly = True Then
                    DataGridView1.Rows(i).Cells(columnNumber).Style.BackColor = System.Drawing.Color.Pink
                Else
                    DataGridView1.Rows(i).Cells(columnNumber).Style.BackColor = DataGridView1.Rows(i).Cells(2).Style.BackColor
                    DataGridView1.Rows(i).Visible = True
                    If CheckedItems.Contains(DataGridView1.Rows(i).Cells(0).Value) Then
                        DataGridView1.Rows(i).Cells(1).Value = True
                    End If
                End If
            Else
                ' Files not in the current view get an empty item number; in first-level mode they
                ' are also hidden and unticked.
                DataGridView1.Rows(i).Cells(columnNumber).Value = ""
                DataGridView1.Rows(i).Cells(columnNumber).Style.BackColor = DataGridView1.Rows(i).Cells(2).Style.BackColor
                If oDocBOM.StructuredViewFirstLevelOnly = True Then
                    DataGridView1.Rows(i).Visible = False
                    DataGridView1.Rows(i).Cells(1).Value = False
                End If
            End If
        Next

    End Sub


End Class
