' Drives the toolbar and grid state of the sheet-metal export form and holds the Inventor routines
' it calls. Choosing an export config reloads it, refreshes the job number shown in the title bar
' and, for the sheet metal grid, resets the bend and feature check columns and flags flat-pattern
' sizes over the configured maximum. The quantity button rescales the grid's quantity column by
' the ratio of a new job quantity to the stored one, then writes the job number back to the
' document properties. Other routines toggle vault file names, append to a log file, cut holes at
' the ends of bend lines in a flat pattern, and split a multibody sheet-metal part into one
' derived part per solid inside a new subassembly.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Imports Inventor

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggle read by SetButtons2: checked loads vault data into the grid, unchecked clears the
    ''' file-name column again.
    ''' </summary>
    Friend WithEvents btnReadVault As CheckBox

    ''' <summary>
    ''' Only reacts when no document is open or the document being edited is an assembly, so editing
    ''' a part inside an assembly leaves the filter and grid untouched.
    ''' </summary>
    Public Sub SetButtons(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If NoDocsOpen OrElse IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
            ' The filter is applied even with no documents open, but the config and grid refresh
            ' below needs an open document.
            SelectFilter(tsCB0.ComboBox.SelectedValue, NoDocsOpen)

            ' The sender string is never read by SetButtons1; it only fills the event-handler
            ' signature.
            If Not NoDocsOpen Then SetButtons1("X1", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the export config named in the second combo box and applies it to the title bar and,
    ''' for the sheet metal grid, to every row's check columns and size warning.
    ''' </summary>
    Public Sub SetButtons1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        helper.ExportConfig = tsCB1.Text

        ' The config must be reloaded before the layer lookups below, which read its Layers list
        ' and MaxLengthFlatPattern.
        config = helper.LoadConfig(True)

        If Not NoDocsOpen Then SetJobNumberField(tsCB1.Text)

        ' The whole block below is skipped for any other grid name, because the column indices it
        ' writes are only laid out for the sheet metal table.
        If DataGridView1.Name = "SheetMetalGrid" Then
            Dim BendUpStatus = False
            Dim FeatureFrontStatus = False

            ' Bend lines count as on if either the up or the down layer has Status 1; a layer
            ' missing from the config yields Nothing and counts as off.
            Dim oBendUpLayer = config.Layers.FirstOrDefault(Function(l) l.InternalName = "Bend-up lines")
            Dim oBendDownLayer = config.Layers.FirstOrDefault(Function(l) l.InternalName = "Bend-down lines")
            If oBendUpLayer?.Status = 1 OrElse oBendDownLayer?.Status = 1 Then BendUpStatus = True

            Dim oFeatureFrontLayer = config.Layers.FirstOrDefault(Function(l) l.InternalName = "Feature lines front")
            Dim oFeatureBackLayer = config.Layers.FirstOrDefault(Function(l) l.InternalName = "Feature lines back")
            If oFeatureFrontLayer?.Status = 1 OrElse oFeatureBackLayer?.Status = 1 Then FeatureFrontStatus = True

            ' Runs once per grid row; with zero rows nothing is changed.
            For row As Integer = 0 To DataGridView1.RowCount - 1

                '***** This is for start up condition param if the filebase gets another layer state
                If Not mySettings.BendColumnState Then DataGridView1.Rows(row).Cells(11).Value = BendUpStatus     'if the system is in the load process and then dataGridView have a diferente value ohter layer state than show the exactly layer state inCgrid and not whats store in the user file
                ' Same rule as the bend column: the stored column state wins only when the setting
                ' is true, otherwise the layer state from the config is written into every row.
                If Not mySettings.FeatColumnState Then DataGridView1.Rows(row).Cells(12).Value = FeatureFrontStatus

                ' Column 7 holds a size text such as "1200 x 350 mm"; the largest number in it
                ' (1200) is compared with the configured limit.
                Dim maxLength = findMaxLength(DataGridView1.Rows(row).Cells(7).Value)
                ' findMaxLength returns 0 when the text holds no number, so rows without a
                ' readable size keep their current colour and tooltip.
                If maxLength <> 0 Then

                    ' A limit of 0 turns the check off. Example: limit 1000 and text "1200 x 350
                    ' mm" gives 1200 > 1000, so the cell turns red.
                    If maxLength > config.MaxLengthFlatPattern And config.MaxLengthFlatPattern <> 0 Then
                        ' \S+$ takes the last non-blank token of the text, here "mm", so the
                        ' tooltip repeats the unit the grid shows: "The longest side exceeds 1000
                        ' mm".
                        Dim unitValue As Match = Regex.Match(DataGridView1.Rows(row).Cells(7).Value, "\S+$")
                        DataGridView1.Rows(row).Cells(7).Style.BackColor = System.Drawing.Color.Red
                        DataGridView1.Rows(row).Cells(7).ToolTipText = "The longest side exceeds " & config.MaxLengthFlatPattern & " " & unitValue.Value
                    Else
                        ' Resetting to column 2's colour rather than a fixed colour keeps whatever
                        ' row colouring the grid already applies.
                        DataGridView1.Rows(row).Cells(7).Style.BackColor = DataGridView1.Rows(row).Cells(2).Style.BackColor
                        DataGridView1.Rows(row).Cells(7).ToolTipText = Nothing
                    End If

                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Returns the largest number found in the text, accepting either a dot or a comma as decimal
    ''' separator, e.g. "12,5 x 8" gives 12.5.
    ''' </summary>
    Function findMaxLength(ByVal input As String) As Double
        Dim pattern As String = "\d+([.,]\d+)?"
        Dim matches As MatchCollection = Regex.Matches(input, pattern)

        ' Nothing converts to 0 for a Double, which the caller treats as "no size".
        If matches.Count = 0 Then Return Nothing ' No numbers found in the input

        Dim numbers As New List(Of Double)
        For Each match As Match In matches
            Dim numberStr As String = match.Value
            Dim number As Double
            Try
                numberStr = numberStr.Replace(",", ".")
            Catch ex As Exception
                Return Nothing
            End Try

            ' After the comma swap the text always uses a dot, so invariant culture parses it the
            ' same on every regional setting.
            number = Double.Parse(numberStr, CultureInfo.InvariantCulture)
            numbers.Add(number)
        Next

        ' At least one match exists here, so Max never runs on an empty list.
        Return numbers.Max()
    End Function

    ''' <summary>
    ''' Re-enables the quantity update button and shows it pressed, marking that a new quantity is
    ''' waiting; tsbUpdateQty_Click resets both once applied.
    ''' </summary>
    Public Sub SetUpdateButton(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tsbUpdateQty.Enabled = True
        tsbUpdateQty.CheckState = System.Windows.Forms.CheckState.Checked
    End Sub

    ''' <summary>
    ''' Handles the vault toggle: loads vault data into the grid when checked, clears the file-name
    ''' column when unchecked.
    ''' </summary>
    Public Sub SetButtons2(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If btnReadVault.Checked Then
            btnReadVault.Image = myIcons.GetIcon("Vault")

            ' The cell-change handler is detached while loading so that filling the grid does not
            ' fire HandlersAction once for every written cell.
            RemoveHandler DataGridView1.CellValueChanged, AddressOf HandlersAction
            Try
                loadVaultData(True)
            Catch ex As Exception
                ' On any load failure the toggle is put back to unchecked with its no-vault icon,
                ' so the button never shows a state the grid does not have.
                MessageBox.Show(ex.Message, strAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnReadVault.Image = myIcons.GetIcon("NoVault")
                btnReadVault.Checked = False
            End Try
            ' Re-attached after both success and failure, because the Try block catches every
            ' exception from the load.
            AddHandler DataGridView1.CellValueChanged, AddressOf HandlersAction

        Else
            btnReadVault.Image = myIcons.GetIcon("NoVault")
            ' The file-name column is 20 for layout 0 and 14 for every other layout; each row's
            ' cell there is emptied.
            Dim fileNameCol = 20
            If oTableLayout <> 0 Then fileNameCol = 14   ' Fixed style 
            For row As Integer = 0 To DataGridView1.RowCount - 1
                DataGridView1.Rows(row).Cells(fileNameCol).Value = ""
            Next

        End If

    End Sub


    ''' <summary>
    ''' Writes one entry to the log file: appended after a line break when the file exists,
    ''' otherwise written into a new file with no leading line break, so the file never starts with
    ''' an empty line.
    ''' </summary>
    Public Sub CreateLogFile(ByVal intLogStart As String, ByVal strLogFile As String)

        Dim FileExists As Boolean = System.IO.File.Exists(strLogFile)

        If FileExists = True Then

            Dim objWriter1 As New System.IO.StreamWriter(strLogFile, True)

            objWriter1.Write(vbCrLf & intLogStart)
            objWriter1.Close()

        Else

            Dim objWriter2 As New System.IO.StreamWriter(strLogFile, False)

            objWriter2.Write(intLogStart)
            objWriter2.Close()

        End If

    End Sub

    ''' <summary>
    ''' Opens the part, then in its flat pattern draws a circle at both ends of every bend-up edge
    ''' and cuts all of them through the flat pattern as one feature.
    ''' </summary>
    Public Sub AddCircles(ByVal strFile As String, ByVal oSheetMetalCompDef As Inventor.SheetMetalComponentDefinition)

        Dim P2doc As Inventor.PartDocument
        P2doc = IV.Documents.Open(strFile, True)

        ' Now we need to dig into the PartDocument to extract our information.
        Dim oFlatPatternDef As Inventor.FlatPattern
        oFlatPatternDef = oSheetMetalCompDef.FlatPattern
        ' The flat pattern has to be in edit mode before a sketch can be added to it and before
        ' the cut feature is created.
        oFlatPatternDef.Edit()

        Dim oTopFace As Inventor.Face
        oTopFace = oFlatPatternDef.TopFace

        ' The sketch lies on the flat pattern's top face, so the projected bend lines and circles
        ' share its 2-D coordinates.
        Dim sketchInFlatPattern As Inventor.PlanarSketch = oFlatPatternDef.Sketches.Add(oTopFace, False)

        sketchInFlatPattern.Edit()

        sketchInFlatPattern.Name = "Bend holes"

        Dim oBendlines As Inventor.Edges
        ' Only bend-up edges are collected, so bend-down lines get no holes.
        oBendlines = (oFlatPatternDef.GetEdgesOfType(Inventor.FlatPatternEdgeTypeEnum.kBendUpFlatPatternEdge, True))

        Dim oPointAdd As Inventor.TransientGeometry
        oPointAdd = IV.TransientGeometry

        For Each Bend As Inventor.Edge In oBendlines
            ' This is a linear solution
            Dim oFlatedge As Inventor.SketchLine
            ' Projecting the edge gives a sketch line whose start and end points are the bend
            ' line's two ends in sketch space.
            oFlatedge = sketchInFlatPattern.AddByProjectingEntity(Bend)

            ' Each bend gets two circles of radius 0.075 in the model's internal length units,
            ' centred on the projected line's start and end points.
            sketchInFlatPattern.SketchCircles.AddByCenterRadius(oPointAdd.CreatePoint2d(oFlatedge.Geometry.StartPoint.X, oFlatedge.Geometry.StartPoint.Y), 0.075)
            sketchInFlatPattern.SketchCircles.AddByCenterRadius(oPointAdd.CreatePoint2d(oFlatedge.Geometry.EndPoint.X, oFlatedge.Geometry.EndPoint.Y), 0.075)

        Next

        ' The sketch edit must end before its profiles are built; AddForSolid(True) then collects
        ' every closed circle into a single profile.
        sketchInFlatPattern.ExitEdit()


        Dim oProfile As Inventor.Profile = sketchInFlatPattern.Profiles.AddForSolid(True)


        Dim FeatureCutDef As Inventor.CutDefinition

        ' Define a hole feature

        FeatureCutDef = oFlatPatternDef.Features.CutFeatures.CreateCutDefinition(oProfile)

        'set the direction of the extrusion
        FeatureCutDef.SetThroughAllExtent(Inventor.PartFeatureExtentDirectionEnum.kNegativeExtentDirection)

        'add the extrusion to the compoent
        oFlatPatternDef.Features.CutFeatures.Add(FeatureCutDef)

        ' The flat pattern edit is closed before the document is closed.
        oFlatPatternDef.ExitEdit()
        P2doc.Close(True)

    End Sub

    ''' <summary>
    ''' Opens the part, selects the flat pattern's top face and runs the geometry-to-DXF command,
    ''' with the output file name posted in advance so the command takes it as its file name.
    ''' </summary>
    Public Sub ExportFace(ByVal strFile As String, ByVal oSheetMetalCompDef As Inventor.SheetMetalComponentDefinition)

        Dim doc2 As Inventor.PartDocument
        doc2 = IV.Documents.Open(strFile, False)

        Dim oFace As Inventor.Face
        oFace = oSheetMetalCompDef.FlatPattern.TopFace
        doc2.SelectSet.Select(oFace)

        ' Export sheet metal flat pattern to DXF
        IV.CommandManager.PostPrivateEvent(PrivateEventTypeEnum.kFileNameEvent, "E:\DXF\BaseFace.dxf")

        Dim BaseFaceDXFDef As ButtonDefinition
        BaseFaceDXFDef = IV.CommandManager.ControlDefinitions.Item("GeomToDXFCommand")
        BaseFaceDXFDef.Execute()

    End Sub

    ''' <summary>
    ''' Reads the job number property named in the config, stores it in the job number menu item and
    ''' puts it in the window title when the config asks for it to be shown on top.
    ''' </summary>
    Public Sub SetJobNumberField(ByVal oLconfig As String)
        Dim oStatusItem As String = Nothing
        Dim oDisabledText As String = ""
        Try
            ' Setting iProp and then reading iProp2 yields the property set name that holds the
            ' job number property.
            iProps.iProp = config.JobSettings.JobNumber
            Dim oPropSetForJobName As String = iProps.iProp2
            ' Any failure here, such as a missing property or property set, is swallowed; the
            ' title is still rebuilt below, just without a job number.
            tsmJobNumber.Text = oDoc.PropertySets(oPropSetForJobName).Item(config.JobSettings.JobNumber).Value
            tsmJobNumber.Tag = config.JobSettings.JobNumber
            ' oStatusItem stays Nothing unless ShowOnTop is set, which leaves nothing between the
            ' file name and the closing bracket.
            If config.JobSettings.ShowOnTop Then
                oStatusItem = tsmJobNumber.Text

            End If

        Catch ex As Exception

        End Try
        ' An unsaved document has an empty FullFileName, so its display name is used instead and
        ' no job number is shown.
        If oDoc.FullFileName = "" Then
            Me.Text = strAppName & " - [" & oDoc.DisplayName & "]"
        Else
            Me.Text = strAppName & " - [" & System.IO.Path.GetFileNameWithoutExtension(oDoc.FullFileName) & " " & oStatusItem & "]" & oDisabledText
        End If

    End Sub

    ''' <summary>
    ''' Applies the quantity typed in the menu box to the grid, writes the job number back to the
    ''' document, refreshes the title and disables the button until SetUpdateButton enables it
    ''' again.
    ''' </summary>
    Private Sub tsbUpdateQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbUpdateQty.Click
        ' Runs the 'Find JobQuantity' function with three parameters (QtyValue, iStatus, iColumn)
        ' QtyValue: Is the value given by the textbox
        ' iStatus: True = Show error based on the input of the textbox (Not a number = not OK)
        '          False = just leave the error value and no further action
        ' iColumn: Column number within the grid number of the QtyValue is irrelevant
        Dim iColumn As Integer
        ' Picks the quantity column for the active layout: 4 for layouts 0 and 2, 5 for layout 1;
        ' any other layout leaves iColumn at 0.
        Select Case oTableLayout
            Case 0
                iColumn = 4
            Case 1
                iColumn = 5
            Case 2
                iColumn = 4
        End Select
        ' The drawings grid (layout 3) has no quantity column, so nothing is scaled there.
        If oTableLayout <> 3 Then FindJobQuantity(tsmUpdateQty.Text, True, iColumn)

        ' Store JobNumber() and JobQuantity() into propertySet jobProperties and store the values in the properties
        Try
            ' tsmJobNumber.Tag holds the property name stored by SetJobNumberField, so the value
            ' goes back into the same property it was read from; failures are ignored.
            iProps.iProp = tsmJobNumber.Tag
            Dim oPropSetForJobName As String = iProps.iProp2
            oDoc.PropertySets(oPropSetForJobName).Item(tsmJobNumber.Tag).Value = tsmJobNumber.Text

        Catch ex As Exception
        End Try
        ' Rebuilding the title here shows the job number just written.
        SetJobNumberField(tsCB1.Text)
        tsbUpdateQty.CheckState = System.Windows.Forms.CheckState.Unchecked
        tsbUpdateQty.Enabled = False
    End Sub

    ''' <summary>
    ''' Scales the grid quantities from the stored job quantity iJobNumber to QtyValue and stores
    ''' QtyValue as the new job quantity.
    ''' </summary>
    Function FindJobQuantity(ByVal QtyValue As String, ByVal iStatus As Boolean, ByVal iColumn As Integer)
        '********************************************************************************************************
        'find quantity per job number
        '********************************************************************************************************
        ' This part of the script finds the jobquantity, so the components of the assembly.
        '********************************************************************************************************

        If IsNumeric(QtyValue) Then
            ' Decimal or zero quantities are refused: the function returns 1 and neither the grid
            ' nor iJobNumber changes.
            If QtyValue.Contains(".") Or QtyValue.Contains(",") Or QtyValue = 0 Then
                FindJobQuantity = 1
                Exit Function

            Else

                ' The scale factor is new quantity divided by stored quantity. Example: stored 2,
                ' new 6 gives 3, so a row quantity of 4 becomes 12.
                Dim iQTY As Double = QtyValue / iJobNumber

                ' Without the sheet metal licence the grid is not rescaled, yet iJobNumber is
                ' still updated below.
                If bSheetMetalLic = True Then
                    For row As Integer = 0 To DataGridView1.RowCount - 1
                        DataGridView1.Rows(row).Cells(iColumn).Value *= iQTY
                    Next
                End If
                ' Keeping the new quantity as the base makes the next change scale from it, e.g. 6
                ' then 3 halves the grid again.
                iJobNumber = QtyValue
            End If
        Else
            ' With iStatus False a non-numeric entry is left without a message and nothing
            ' changes.
            If iStatus Then MessageBox.Show("Value Quantity is not numeric." & vbCrLf & "Please enter a number.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        FindJobQuantity = QtyValue

    End Function

    ''' <summary>
    ''' Returns True when the folder exists or was just created; an empty path is first replaced by
    ''' a fixed default folder, which is also written into the flat-pattern folder box.
    ''' </summary>
    Function CheckIfFolderExist(ByVal oDir1 As String) As Boolean
        If oDir1 = "" Then
            cboFlatPatternMap.Text = "C:\Temp"
            oDir1 = "C:\Temp"
        End If
        If Not Directory.Exists(oDir1) Then
            ' A missing folder is created only when the user answers Yes; No returns False.
            Select Case MessageBox.Show(lng("Folder does not exist") & ", " & lng("create this folder") & "?", strAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Case System.Windows.Forms.DialogResult.Yes
                    Try
                        System.IO.Directory.CreateDirectory(oDir1)
                        CheckIfFolderExist = True
                    Catch ex As Exception
                        ' Any failure to create the folder is reported as a permissions problem
                        ' and returns False.
                        MessageBox.Show(oDir1 & vbCrLf & lng("You have not the right permissions to create this folder"), strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckIfFolderExist = False
                    End Try
                Case System.Windows.Forms.DialogResult.No
                    CheckIfFolderExist = False
            End Select

        Else
            CheckIfFolderExist = True
        End If

    End Function

    ''' <summary>
    ''' Opens the sort dialog for table 0 with the sheet metal sort list and keeps the edited list
    ''' only when the dialog closes with OK.
    ''' </summary>
    Private Sub tsmiDefaulSort_Click(sender As Object, e As EventArgs) Handles tsmiDefaulSort.Click
        Dim frm As New frmTableSort With {
                .oTable = 0,
                .oTableName = "Sheet Metal Parts",
                .SheetMetalLic = bSheetMetalLic,
                .SortingListSM = mySettings.SortingListSM,
                .userEldevoFolder = AssemblyFolder
            }
        ' The sortings are loaded after the properties are set, so the dialog starts from the list
        ' passed in.
        frm.loadSortings()
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            mySettings.SortingListSM = frm.SortingListSM


        End If
    End Sub


    ''' <summary>
    ''' Same as the sheet metal sort dialog, but for table 1 and the standard sort list.
    ''' </summary>
    Private Sub tsmiDefaulSort2_Click(sender As Object, e As EventArgs) Handles tsmiDefaulSort2.Click

        Dim frm As New frmTableSort With {
                .oTable = 1,
                .oTableName = "Standard",
                .SheetMetalLic = bSheetMetalLic,
                .SortingList = mySettings.SortingList,
                .userEldevoFolder = AssemblyFolder
            }
        frm.loadSortings()
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            mySettings.SortingList = frm.SortingList
        End If
    End Sub

#Region "BendLimitWidth"

    ''' <summary>
    ''' With oCreate True, splits each part in MultiBodylist into derived parts and returns False;
    ''' with oCreate False, returns True as soon as any listed part still lacks a derived part file.
    ''' </summary>
    Function FindDerived(oCreate As Boolean) As Boolean
        Dim oDocDerived As PartDocument = Nothing
        Dim oAodDerived As ComponentOccurrence = Nothing
        Dim oAodBase As ComponentOccurrence = Nothing

        For Each sMultibody As Object In MultiBodylist
            ' Each entry must be the name of a document already open in Inventor, and its
            ' definition is used as a sheet metal definition.
            oDocDerived = IV.Documents.ItemByName(CStr(sMultibody))
            Dim oDefSheetMetal As SheetMetalComponentDefinition = oDocDerived.ComponentDefinition

            If oCreate = True Then
                ' Silent operation stops Inventor dialogs from interrupting the creation;
                ' bSilentOperation restores the previous setting on every exit path below.
                IV.SilentOperation = True
                oAodDerived = Nothing
                oAodBase = Nothing
                ' The new subassembly gets the part's folder and base name with an .iam extension,
                ' so each multibody part has exactly one matching subassembly.
                Dim sPath As String = System.IO.Path.GetDirectoryName(sMultibody) & "\" & System.IO.Path.GetFileNameWithoutExtension(sMultibody) & ".iam"
                Dim oViewAssyDoc As AssemblyDocument = CreateSubAssembly(sPath, Nothing)
                ' Scans the open assembly's unsuppressed occurrences for the multibody part itself
                ' and for the new subassembly, so the subassembly can be put where the part sits.
                For Each oAod As ComponentOccurrence In oDoc.ComponentDefinition.Occurrences
                    If Not oAod.Suppressed Then
                        Try
                            Select Case oAod.Definition.Document.FullDocumentName


                                Case oDocDerived.FullFileName


                                    oAodBase = oAod

                                Case oViewAssyDoc.FullFileName
                                    oAodDerived = oAod
                            End Select
                        Catch ex As Exception
                            ' An occurrence whose document cannot be read aborts the whole run:
                            ' the unsaved subassembly is closed and False returned.
                            IV.SilentOperation = bSilentOperation
                            oViewAssyDoc.Close(False)
                            Return False
                        End Try
                    End If
                Next
                ' The position is stored before CreateDerived adds parts and restored after the
                ' subassembly is saved and closed.
                StorePosition(oAodBase, oAodDerived)

                Try
                    CreateDerived(oDocDerived, oViewAssyDoc)
                Catch ex As Exception
                    MsgBox(oDocDerived.FullFileName, , "fout")
                    IV.SilentOperation = bSilentOperation
                End Try


                ' The subassembly is saved and closed even when CreateDerived failed, keeping
                ' whatever derived parts were already added to it.
                oViewAssyDoc.Save()
                oViewAssyDoc.Close(False)
                oViewAssyDoc = Nothing
                RestorePosition(oAodDerived)
                oAodDerived.Grounded = True
                IV.SilentOperation = bSilentOperation
            Else
                If DerivedPartsExist(oDocDerived) Then Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns True when at least one body has no derived part file yet; files are expected beside
    ''' the part, named base name plus the body's letter, e.g. body 3 of "Frame.ipt" is
    ''' "FrameC.ipt".
    ''' </summary>
    Function DerivedPartsExist(oDocDerived As PartDocument) As Boolean
        Dim oDefDerived As SheetMetalComponentDefinition = oDocDerived.ComponentDefinition

        Dim sFolder As String = System.IO.Path.GetDirectoryName(oDocDerived.FullFileName) & "\"
        Dim sBaseName As String = System.IO.Path.GetFileNameWithoutExtension(oDocDerived.FullFileName)
        Dim sChars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        ' Counts every surface body, whereas CreateDerived only writes files for solid bodies.
        For isurface = 1 To oDefDerived.SurfaceBodies.Count
            If Not System.IO.File.Exists(sFolder & sBaseName & GetChar(sChars, isurface) & ".ipt") Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' For each solid body without a derived part file, creates a part holding just that body,
    ''' gives it the source's thickness, K-factor and material, and adds it grounded to the
    ''' subassembly; finally hides the source occurrence and makes its BOM structure phantom.
    ''' </summary>
    Sub CreateDerived(oDocDerived As PartDocument, oAssyDoc As AssemblyDocument)
        Dim oDocBase As PartDocument = Nothing
        Dim oDefBase As PartComponentDefinition = Nothing
        Dim oDerPartDef As DerivedPartUniformScaleDef = Nothing
        Dim sChars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim sName As String = Nothing

        Dim sFolder As String = System.IO.Path.GetDirectoryName(oDocDerived.FullFileName) & "\"
        Dim sBaseName As String = System.IO.Path.GetFileNameWithoutExtension(oDocDerived.FullFileName)
        Dim oiAod As ComponentOccurrence
        ' A new matrix is the identity, so every derived part is placed at the subassembly origin
        ' and lines up with the source part's own coordinates.
        Dim oMatrix As Matrix = IV.TransientGeometry.CreateMatrix

        Dim oDefDerived As SheetMetalComponentDefinition = oDocDerived.ComponentDefinition

        Dim dThickness As Double
        Dim sMaterial As String = Nothing
        Dim kFact As String = Nothing

        Try
            ' Material and K-factor are read once up front; if either read fails the value stays
            ' Nothing and the steps that use it are skipped or fail inside their own Try blocks.
            sMaterial = oDocDerived.ActiveMaterial.DisplayName
        Catch ex As Exception

        End Try
        Try
            kFact = kFactor(oDefDerived)
        Catch ex As Exception
        End Try

        Dim tstParameter As Inventor.ReferenceParameters = oDefDerived.Parameters.ReferenceParameters
        Dim BaseParam As Inventor.UserParameters = oDefDerived.Parameters.UserParameters
        Dim oParam As Inventor.Parameter

        Dim oBodyBase As SurfaceBody = Nothing
        For isurface = 1 To oDefDerived.SurfaceBodies.Count

            If oDefDerived.SurfaceBodies.Item(isurface).IsSolid Then
                ' Body numbers map to letters through GetChar, which is 1-based: body 1 gives "A",
                ' body 2 gives "B".
                sName = sFolder & sBaseName & GetChar(sChars, isurface) & ".ipt"
                ' Existing files are skipped, so a second run only creates parts for bodies still
                ' missing.
                If Not System.IO.File.Exists(sName) Then

                    dThickness = oDefDerived.Thickness.Value
                    oBodyBase = oDefDerived.SurfaceBodies.Item(isurface)
                    oDocBase = IV.Documents.Add(DocumentTypeEnum.kPartDocumentObject, "", True)
                    oDefBase = oDocBase.ComponentDefinition

                    '***************************************************************
                    ' derived part
                    oDerPartDef = oDefBase.ReferenceComponents.DerivedPartComponents.CreateUniformScaleDef(oDocDerived.FullDocumentName)
                    ' Everything is excluded first and then only the solid whose name matches this
                    ' body is included, so each new part carries exactly one body.
                    oDerPartDef.ExcludeAll()
                    For Each oSol As DerivedPartEntity In oDerPartDef.Solids
                        If oSol.ReferencedEntity.Name = oBodyBase.Name Then
                            oSol.IncludeEntity = True
                        End If
                    Next
                    oDefBase.ReferenceComponents.DerivedPartComponents.Add(oDerPartDef)


                    ' The part is saved under its final name before its units and subtype are
                    ' changed and before it is saved again below.
                    oDocBase.SaveAs(sName, False)
                    oDocBase.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kMillimeterLengthUnits
                    oDocBase.Update()
                    oDocBase.SubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}"

                    '*****************************************************************************************
                    Dim oSheetMetalCompDef As SheetMetalComponentDefinition = oDocBase.ComponentDefinition
                    Try
                        ' A linear unfold method built from the source's K-factor is made active;
                        ' if kFact is Nothing or the add fails, the part keeps its default unfold
                        ' method.
                        Dim kfact1 As Inventor.UnfoldMethod = oSheetMetalCompDef.UnfoldMethods.AddLinearUnfoldMethod("kFactor1", kFact)
                        oSheetMetalCompDef.UnfoldMethod = kfact1

                    Catch ex As Exception
                    End Try

                    ' The style thickness is turned off so the source's thickness value can be set
                    ' directly; it is exposed as a property without trailing zeros or units
                    ' string.
                    oSheetMetalCompDef.UseSheetMetalStyleThickness = False
                    oParam = oSheetMetalCompDef.Thickness
                    oParam.Value = dThickness
                    oParam.ExposedAsProperty = True
                    oParam.CustomPropertyFormat.ShowTrailingZeros = False
                    oParam.CustomPropertyFormat.ShowUnitsString = False

                    ' Unfolding creates the flat pattern, and its edit mode is left at once so the
                    ' part is back in folded state before the update.
                    oSheetMetalCompDef.Unfold() ' Create FlatPattern
                    oSheetMetalCompDef.FlatPattern.ExitEdit()

                    oDocBase.Update2(True)

                    '********************************************************************************************************
                    'Set Material (defined in Vault)
                    Dim sLibName As String = IV.DesignProjectManager.ActiveDesignProject.ActiveMaterialLibrary.Name
                    Dim oAssetLib As AssetLibrary
                    Try
                        ' The project's active material library is taken from those already
                        ' loaded, and opened from its file only when that lookup fails.
                        oAssetLib = IV.AssetLibraries.Item(sLibName)
                    Catch ex As Exception
                        Dim sLibPath As String = IV.DesignProjectManager.ActiveDesignProject.ActiveMaterialLibrary.LibraryFilename
                        oAssetLib = IV.AssetLibraries.Open(sLibPath)
                    End Try

                    Dim oAstTemplate As Asset = Nothing
                    Try
                        ' A material missing from the library only shows a message; the part is
                        ' still saved, just without the source's material.
                        oAstTemplate = oAssetLib.MaterialAssets.Item(sMaterial)
                    Catch ex As Exception
                        MessageBox.Show("Materiaal bestaat niet." & vbCrLf & "Maak deze eerst aan in: " & sLibName, sMaterial)
                    End Try
                    Dim oAst As Asset = Nothing
                    If Not oAstTemplate Is Nothing Then
                        Try
                            ' If copying the asset into the part fails, an asset of the same name
                            ' already in the part is used instead.
                            oAst = oAstTemplate.CopyTo(oDocBase)
                        Catch ex As Exception
                            oAst = oDocBase.Assets.Item(sMaterial)
                        End Try
                    End If

                    If Not oAst Is Nothing Then
                        oDocBase.ActiveMaterial = oAst

                    End If


                    '**********************************************************************************************************************

                    Try
                        ' A failed save closes the part and skips to the next body, so it is never
                        ' added to the subassembly.
                        oDocBase.Save()


                    Catch ex As Exception
                        oDocBase.Close(False)
                        Continue For
                    End Try
                    oDocBase.Close(False)
                    'Aanmaken nieuw part
                    oiAod = oAssyDoc.ComponentDefinition.Occurrences.Add(sName, oMatrix)
                    oiAod.Grounded = True

                End If
            End If
        Next
        ' Only the first occurrence of the source part in the open assembly is hidden, since the
        ' loop exits after it.
        For Each oiAod In oDoc.ComponentDefinition.Occurrences
            If oiAod.Definition.Document.FullDocumentName = oDocDerived.FullFileName Then
                oiAod.Visible = False
                Exit For
            End If
        Next
        ' Phantom BOM structure keeps the source part out of the bill of materials, leaving only
        ' the derived parts listed there.
        oDefDerived.BOMStructure = BOMStructureEnum.kPhantomBOMStructure
        oDocDerived.Save()
        oMatrix = Nothing

        oiAod = Nothing
        oBodyBase = Nothing
        oDefDerived = Nothing
        oDerPartDef = Nothing
        oDocBase = Nothing

    End Sub


#End Region


End Class
