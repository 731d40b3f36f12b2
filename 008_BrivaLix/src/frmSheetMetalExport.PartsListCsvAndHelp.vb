' Fills parts-list CSV cells from the sheet-metal grid and from the part's iProperties, and reads
' a CSV file back as one string. It also drives the form's expand button, language menu, help,
' settings and about items, and the creation of drawings for checked parts. Drawing creation runs
' in two passes. A dry pass of CreateDrawings lists the pending parts for a status dialog. On OK a
' second pass opens the layer XML and calls a creator for each drawing template node.
' CreateSingleSheetMetalDrawing then places flat, iso and front views, adds optional bend notes
' and a parts list, saves the drawing next to the part, and writes its icon and path back into the
' grid row.
Imports System.IO
Imports System.Xml
Imports Inventor
Imports System.Windows.Forms.ToolStripItem

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

#Region "globalVariables"

#End Region

    ''' <summary>
    ''' Its Checked state is refreshed from mySettings.ShowModal each time the settings dropdown is
    ''' clicked, and it falls back to True when that read fails.
    ''' </summary>
    Friend WithEvents tsmiModal As ToolStripMenuItem

    ''' <summary>
    ''' Maps one parts-list column word to the text for grid row i. iType 0 reads the sheet-metal
    ''' column layout (Item 3, Qty 4, Thickness 5, Material 6, Dimensions 7, Unfold 8). Any other
    ''' iType reads Item 4, Qty 5 and Material 6 and leaves the sheet-metal-only words empty.
    ''' Unknown words are read as iProperties of oDocCSV.
    ''' </summary>
    Public Function ExportFillPartsListCSV(ByVal oDocCSV As Document, ByVal oWord As String, ByVal i As Integer, iType As Integer, extension As String, isOrd As Boolean) As String
        Dim oCell As String = Nothing

        Select Case oWord
            Case "Item"
                If iType = 0 Then
                    oCell = DataGridView1.Rows(i).Cells(3).Value

                Else
                    oCell = DataGridView1.Rows(i).Cells(4).Value
                End If


            Case "Qty"
                If iType = 0 Then
                    oCell = DataGridView1.Rows(i).Cells(4).Value
                Else
                    oCell = DataGridView1.Rows(i).Cells(5).Value
                End If
            Case "Dimensions"
                If iType = 0 Then
                    oCell = DataGridView1.Rows(i).Cells(7).Value
                Else
                    oCell = Nothing
                End If
            Case "Thickness"
                If iType = 0 Then
                    oCell = DataGridView1.Rows(i).Cells(5).Value
                    ' erase units
                    oCell = oCell.Substring(0, oCell.LastIndexOf(" "))
                Else
                    oCell = Nothing

                End If
            Case "Material"
                oCell = DataGridView1.Rows(i).Cells(6).Value
            Case "Unfold"
                If iType = 0 Then
                    oCell = DataGridView1.Rows(i).Cells(8).Value
                Else
                    oCell = Nothing
                End If
            Case "File Name"
                ' An empty extension compares equal to Nothing in VB, so it also keeps the part's
                ' own extension. Otherwise the extension is appended as given and needs its
                ' leading dot, e.g. "Bracket.ipt" with ".dxf" gives "Bracket.dxf".
                If extension = Nothing Then
                    oCell = IO.Path.GetFileName(oDocCSV.FullFileName)
                Else
                    oCell = IO.Path.GetFileNameWithoutExtension(oDocCSV.FullFileName)
                    oCell = oCell + extension
                End If
            Case "Full File Name"
                If extension = Nothing Then
                    ' The full name points into the flat-pattern folder chosen in
                    ' cboFlatPatternMap, not into the part's own folder. ChangeExtension supplies
                    ' the dot itself when the extension lacks one.
                    oCell = IO.Path.Combine(cboFlatPatternMap.Text, IO.Path.GetFileName(oDocCSV.FullFileName))
                Else
                    oCell = IO.Path.ChangeExtension(System.IO.Path.Combine(cboFlatPatternMap.Text, IO.Path.GetFileName(oDocCSV.FullFileName)), extension)
                End If

            Case "Job Number"
                oCell = tsmJobNumber.Text
            Case "Due Date"
                ' The value is the current time in Unix seconds behind an "@" prefix, which also
                ' keeps it unquoted below.
                oCell = "@DueDate=" & DateTimeOffset.UtcNow.ToUnixTimeSeconds
            Case Else
                ' Setting iProps.iProp to the column word comes before reading iProp2, which then
                ' gives the property set name. A missing set or property leaves the cell Nothing.
                iProps.iProp = oWord
                Dim oProp2 = iProps.iProp2
                Try
                    oCell = oDocCSV.PropertySets.Item(oProp2).Item(oWord).Value
                Catch ex As Exception
                    oCell = Nothing
                End Try
        End Select


        Dim result As Double
        ' For ordered output, text that is neither numeric nor "@"-prefixed is wrapped in double
        ' quotes: Steel becomes "Steel", while 2.5 and @DueDate=… stay bare.
        If isOrd AndAlso oCell IsNot Nothing AndAlso Not Double.TryParse(oCell, result) AndAlso Not oCell.StartsWith("@") Then
            oCell = """" + oCell + """"
        End If

        Return oCell
    End Function


    ''' <summary>
    ''' Returns all lines of the file joined by ";", e.g. lines "A" and "B" give "A;B", and an empty
    ''' file gives "". On an exception the join is skipped and the last line read, or Nothing, is
    ''' returned.
    ''' </summary>
    Function readListCSVfrmFile(ByVal oFolderFile As String) As String
        Dim oLineString As String = Nothing
        Dim lineCSV As New List(Of String)
        Try
            Dim file As New System.IO.StreamReader(oFolderFile)
            Do While (file.Peek() >= 0)
                oLineString = file.ReadLine()
                lineCSV.Add(oLineString)
            Loop
            file.Close()
            oLineString = String.Join(";", lineCSV)
        Catch
        End Try

        Return oLineString

    End Function

    Private Sub btnExpand_Click(sender As Object, e As EventArgs) Handles btnExpand.Click

        ' Distance from the top of grpExportProperties to the bottom of the grid panel. Example:
        ' panel at Y 50 with height 400 and group at Y 300 gives 150, then 165 with the margin, so
        ' collapsing leaves the panel 235 high.
        Dim dgHeight As Integer = pnlDatagridview.Height + pnlDatagridview.Location.Y - grpExportProperties.Location.Y

        dgHeight = dgHeight + 15

        Using grfx As Graphics = CreateGraphics()
            Dim HorizontalDPI As Single = grfx.DpiX
            Dim VerticalDPI As Single = grfx.DpiY
        End Using

        If btnExpand.Text = ">>" Then
            pnlDatagridview.Height = pnlDatagridview.Height - dgHeight
            tsCB0.Enabled = False
            btnExpand.Text = "<<"
            ' The Tag keeps the exact amount removed, so "<<" restores the same height even if the
            ' layout moved meanwhile.
            btnExpand.Tag = dgHeight

        Else

            pnlDatagridview.Height = pnlDatagridview.Height + CInt(btnExpand.Tag)
            tsCB0.Enabled = True
            btnExpand.Text = ">>"

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the language submenu on every open from the *.lng files in the Languages folder
    ''' under AssemblyFolder. Each item's text is the file name minus its four-character extension,
    ''' e.g. "English.lng" gives "English". A missing folder or no files disables the submenu and
    ''' exits early, which also skips the modal check below.
    ''' </summary>
    Private Sub ToolStripDropDownButton2_Click(sender As Object, e As EventArgs) Handles TSDropDownButton2.Click
        Try
            tsmiChangeLanguage.DropDownItems.Clear()
            Dim di As New IO.DirectoryInfo(IO.Path.Combine(AssemblyFolder, "Languages"))
            If Not di.Exists Then
                tsmiChangeLanguage.Enabled = False
                Exit Sub
            End If

            Dim aryFi As IO.FileInfo() = di.GetFiles("*.lng")
            If aryFi.Count < 1 Then
                tsmiChangeLanguage.Enabled = False
                Exit Sub
            End If

            Dim fi As IO.FileInfo
            For Each fi In aryFi
                Try
                    tsmiChangeLanguage.DropDownItems.Add(fi.Name.Substring(0, fi.Name.Length - 4))
                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
        End Try

        'Check the selected language
        For Each MenuItm As ToolStripMenuItem In tsmiChangeLanguage.DropDownItems

            Try
                ' Only the first item matching the name returned by GetTaalBestand("nul", False)
                ' is checked.
                If MenuItm.Text = iProps.GetTaalBestand("nul", False) Then
                    MenuItm.Checked = True
                    Exit For
                End If
            Catch ex As Exception
            End Try

        Next

        'Check the Show Modal Settings
        Try
            tsmiModal.Checked = mySettings.ShowModal
        Catch ex As Exception
            tsmiModal.Checked = True
        End Try

    End Sub

    ''' <summary>
    ''' The item under the pointer (Selected) becomes the only checked one and is passed to
    ''' GetTaalBestand with True. SetTextLanguages then relabels the form.
    ''' </summary>
    Private Sub tsmiChangeLanguage_Click(sender As Object, e As EventArgs) Handles tsmiChangeLanguage.DropDownItemClicked
        'Toggle menuitems
        For Each MenuItm As ToolStripMenuItem In tsmiChangeLanguage.DropDownItems
            If MenuItm.Selected = True Then
                MenuItm.Checked = True
                Dim Taalbestand = iProps.GetTaalBestand(MenuItm.Text, True)

            Else
                MenuItm.Checked = False
            End If

        Next

        SetTextLanguages()

    End Sub

    Private Sub tsmiHelp_Click(sender As Object, e As EventArgs) Handles tsmiHelp.Click
        ' UseShellExecute lets the shell open the help page in the default browser.
        System.Diagnostics.Process.Start(New ProcessStartInfo("https://www.help.example") With {.UseShellExecute = True})


    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ' Same help page as the menu item.
        System.Diagnostics.Process.Start(New ProcessStartInfo("https://www.help.example") With {.UseShellExecute = True})
    End Sub

    ''' <summary>
    ''' Shared by the menu item and the button. The dialog gets the host application, paths and
    ''' license, and opens on tab 1. Settings are reloaded only when it returns DialogResult.Yes.
    ''' </summary>
    Private Sub tsmiSettings_Click(sender As Object, e As EventArgs) Handles tsmiSettings.Click, btnSettings.Click
        ' Create an instance of the second form.
        Dim settingsForm As New frmSheetMetalSettings
        settingsForm.IV = Me.IV
        settingsForm.AssemblyFolder = Me.AssemblyFolder
        settingsForm.SheetMetalLic = Me.strSheetMetalLic
        settingsForm.CommonFilesPath = Me.CommonFilesPath
        settingsForm.TabPageSelect = 1
        settingsForm.ShowInTaskbar = False
        settingsForm.TopMost = False
        settingsForm.startPTsettings()

        If settingsForm.ShowDialog = DialogResult.Yes Then
            mySettings.ReadMySettings()
        End If

    End Sub

    Private Sub tsmiAbout_Click(sender As Object, e As EventArgs) Handles tsmiAbout.Click

        Dim strSR As String = Nothing
        ' The service pack suffix is only added below major version 21, e.g. major 20 with service
        ' pack 2 adds " SP2". Otherwise strSR stays Nothing and adds nothing to the text.
        If Me.IV.SoftwareVersion.Major < 21 Then
            strSR = " SP" & Me.IV.SoftwareVersion.ServicePack
        End If

        EldevoUtilities._version = "Inventor " + Me.IV.SoftwareVersion.DisplayVersion + strSR
        EldevoUtilities.EldeVoActivationExist = "TalvoVo.dll"
        EldevoUtilities.AssemblyFolder = Me.AssemblyFolder
        EldevoUtilities.CommonFilesPath = Me.CommonFilesPath
        EldevoUtilities._App = "Publish Tool"
        EldevoUtilities.frmAbout()

    End Sub
    ''' <summary>
    ''' First pass: CreateDrawings with change False only collects the names that would get
    ''' drawings, for the status dialog. On OK a second pass with change True creates them, with the
    ''' progress bar sized to that name count.
    ''' </summary>
    Private Sub tsmiCreateDrawings_Click(sender As Object, e As EventArgs) Handles tsmiCreateDrawings.Click
        Dim change As Boolean = False
        Dim ParamErrorString() As String
        ' "0": the sheet-metal grid takes the SheetMetal drawing templates, "1": other grids the
        ' Standard ones.
        tsmiCreateDrawings.Tag = If(oTableLayout = 0, "0", "1")
        ParamErrorString = CreateDrawings(change, False)
        Dim frmStatusReport As New frmParameterStatus
        frmStatusReport.ParamErrorString = ParamErrorString
        frmStatusReport.Description = "Create Drawings"
        frmStatusReport.ButtonText = "Create"
        frmStatusReport.SkipVaultDialog = False
        frmStatusReport.loadData()
        If frmStatusReport.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Silent operation suppresses host dialogs during the batch, and afterwards it is set
            ' back to the form's stored bSilentOperation value.
            Me.IV.SilentOperation = True
            change = True
            TSProgressBar1.Minimum = 0
            TSProgressBar1.Maximum = ParamErrorString.Length
            TSProgressBar1.Step = 1
            CreateDrawings(change, frmStatusReport.chkKeepOpen.Checked)
            rbnExportOptionsPDF.Enabled = True
            Me.IV.SilentOperation = bSilentOperation
        End If
        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False

    End Sub
    ''' <summary>
    ''' Walks the checked grid rows and matches each to AllPartsList by file name without extension.
    ''' A row qualifies only while its drawing cell Tag is the literal string "Nothing". Returns the
    ''' qualifying names sorted, with duplicates kept when several files share a base name. Drawings
    ''' are only built when change is True.
    ''' </summary>
    Function CreateDrawings(ByVal change As Boolean, ByVal KeepOpen As Boolean)
        Dim oCreateDrawingsArrayList As New ArrayList

        oCreateDrawingsArrayList.Clear()
        intMaxExportCount = 0

        For i = 0 To DataGridView1.RowCount - 1

            If Not DataGridView1.Rows(i).Cells(1).Value = False Then

                For Each strBestandsnaam In AllPartsList
                    If IO.Path.GetFileNameWithoutExtension(strBestandsnaam) = DataGridView1.Rows(i).Cells(0).Value Then   'Match the part file

                        ' The drawing column is 10 in the sheet-metal layout (oTableLayout 0) and
                        ' 8 otherwise, matching the column used in CreateSingleSheetMetalDrawing.
                        Dim oColumnLength = 8
                        If oTableLayout = 0 Then
                            oColumnLength = 10
                        End If
                        If DataGridView1.Item(oColumnLength, i).Tag = "Nothing" Then
                            oCreateDrawingsArrayList.Add(IO.Path.GetFileNameWithoutExtension(strBestandsnaam))
                            If change = True Then
                                intMaxExportCount += 1  'Increase Export Part Count for Paging
                                ' A True result from CountItems ends the whole run, and the
                                ' function returns Nothing instead of the name array.
                                If CountItems(intMaxExportCount) Then
                                    Return Nothing
                                End If
                                TSProgressBar1.PerformStep()
                                lblProgressExport.Visible = True
                                lblProgressExport.Text = lng("Processing") & ": " & System.IO.Path.GetPathRoot(strBestandsnaam) & "....\" & DataGridView1.Rows(i).Cells(0).Value

                                ' check that some layer settings for Config_SheetMetalTemplate and Config_StandardTemplate exist
                                If Not tsmiCreateDrawings.Tag = Nothing Then
                                    ' read the XML file
                                    Dim xmlDoc As New XmlDocument()
                                    ' The layer XML is reloaded for every part. Each
                                    ' DrawingTemplate node of the chosen Type produces one
                                    ' drawing, so one part can get several.
                                    xmlDoc.Load(oLayerXMLfile)

                                    ' check type
                                    Dim nodeList As XmlNodeList = Nothing
                                    If xmlDoc IsNot Nothing Then

                                        If tsmiCreateDrawings.Tag = "0" Then
                                            nodeList = xmlDoc.SelectNodes("/Configurations/Default/DrawingTemplate[@Type='SheetMetal']")
                                            For Each nodeDrawingTemplate As XmlNode In nodeList
                                                If nodeDrawingTemplate IsNot Nothing Then
                                                    Dim FileName = nodeDrawingTemplate.Attributes.GetNamedItem("File").Value

                                                    ' The node's Config attribute, not its Type, decides
                                                    ' the creator: "Standard" uses the standard builder
                                                    ' and any other value the sheet-metal one.
                                                    If nodeDrawingTemplate.Attributes.GetNamedItem("Config").Value = "Standard" Then
                                                        If CreateSingleStandardDrawing(strBestandsnaam, i, KeepOpen, FileName) = True Then
                                                        End If
                                                    Else
                                                        ' create sheet metals template
                                                        CreateSingleSheetMetalDrawing(strBestandsnaam, i, KeepOpen, FileName)
                                                    End If

                                                End If
                                            Next
                                        ElseIf tsmiCreateDrawings.Tag = "1" Then
                                            nodeList = xmlDoc.SelectNodes("/Configurations/Default/DrawingTemplate[@Type='Standard']")

                                            For Each nodeDrawingTemplate As XmlNode In nodeList
                                                If nodeDrawingTemplate IsNot Nothing Then
                                                    Dim FileName = nodeDrawingTemplate.Attributes.GetNamedItem("File").Value

                                                    If nodeDrawingTemplate.Attributes.GetNamedItem("Config").Value = "Standard" Then
                                                        If CreateSingleStandardDrawing(strBestandsnaam, i, KeepOpen, FileName) = True Then
                                                        End If
                                                    Else
                                                        ' create sheet metals template
                                                        CreateSingleSheetMetalDrawing(strBestandsnaam, i, KeepOpen, FileName)
                                                    End If

                                                End If
                                            Next
                                        End If

                                        lblProgressExport.Refresh()
                                    End If

                                End If

                            End If
                        End If
                    End If
                Next
            End If

        Next

        oCreateDrawingsArrayList.Sort()
        Dim arrayDrawings As String()
        arrayDrawings = CType(oCreateDrawingsArrayList.ToArray(GetType(String)), String())

        Return arrayDrawings

    End Function


    ''' <summary>
    ''' Builds one drawing for a sheet-metal part from template oTMP in the templates folder.
    ''' bSingleDrawing keeps the drawing open after saving. Every path returns False. A missing
    ''' template offers to open settings on tab 4, and then nothing is created.
    ''' </summary>
    Function CreateSingleSheetMetalDrawing(ByVal strBestandsnaam As String, ByVal i As Integer, ByVal bSingleDrawing As Boolean, ByVal oTMP As String) As Boolean

        Dim oFullTemplatePath As String = TemplatesFolder()

        If Not IO.File.Exists(IO.Path.Combine(oFullTemplatePath, oTMP)) Then

            Dim result = MessageBox.Show(CStr(lng("Template does not exist")), strAppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
            If result = DialogResult.Cancel Then
                Exit Function
            ElseIf result = DialogResult.OK Then
                Dim Settingsform As New frmSheetMetalSettings
                Settingsform.IV = Me.IV
                Settingsform.AssemblyFolder = Me.AssemblyFolder
                Settingsform.SheetMetalLic = Me.strSheetMetalLic
                Settingsform.CommonFilesPath = Me.CommonFilesPath
                Settingsform.TabPageSelect = 4
                Settingsform.ShowInTaskbar = False
                Settingsform.TopMost = False
                Settingsform.startPTsettings()
                Settingsform.ShowDialog()
                Settingsform.Dispose()
                Exit Function

            End If

        End If


        Dim oSheetMetalCompDef As SheetMetalComponentDefinition = Nothing

        Dim fileExtension = System.IO.Path.GetExtension(oTMP)

        Dim newOutputFileName As String = IO.Path.GetFileNameWithoutExtension(strBestandsnaam) + fileExtension
        Dim oDrawDoc As DrawingDocument = NewDrawingFromTemplate(IO.Path.Combine(oFullTemplatePath, oTMP))
        ' NewDrawingFromTemplate yielding Nothing ends the method before the part is opened.
        If oDrawDoc Is Nothing Then Return False

        Dim oSheets As Sheet = oDrawDoc.ActiveSheet

        Dim oBorder As Border = oSheets.Border

        ' The map carries SheetMetalFoldedModel = False, which makes the first base view show the
        ' flat pattern instead of the folded part.
        Dim oOptionalViewAttributes As NameValueMap = Me.IV.TransientObjects.CreateNameValueMap

        If bSingleDrawing = True Then
            lblProgressExport.Text = lng("Processing") & ": " & System.IO.Path.GetPathRoot(strBestandsnaam) & "....\" & newOutputFileName
        End If
        ' Prepare the base view settings and add the base view 
        oOptionalViewAttributes.Add("SheetMetalFoldedModel", False)
        ' The part opens invisibly. The casts below throw if it is not a part with a sheet-metal
        ' definition.
        Dim oPartDoc As Document = Me.IV.Documents.Open(strBestandsnaam, False)
        oSheetMetalCompDef = CType(CType(oPartDoc, PartDocument).ComponentDefinition, SheetMetalComponentDefinition)


        Dim OverallSize As Double = 0
        ' A missing flat pattern is created by unfolding, then edit mode is left and the part is
        ' saved, so later runs find it. If unfolding fails, the new drawing is closed unsaved.
        If oSheetMetalCompDef.HasFlatPattern = False Then
            Try
                oSheetMetalCompDef.Unfold()

            Catch ex As Exception
                MessageBox.Show("Could not create flat pattern!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                oDrawDoc.Close(True)
                Exit Function
            End Try

            oPartDoc.Update2(True)

            oSheetMetalCompDef.FlatPattern.ExitEdit()
            oPartDoc.Save()
        End If

        ' The longer flat-pattern side drives the scale so the view fits the sheet.
        If oSheetMetalCompDef.FlatPattern.Length > oSheetMetalCompDef.FlatPattern.Width Then
            OverallSize = oSheetMetalCompDef.FlatPattern.Length
        Else
            OverallSize = oSheetMetalCompDef.FlatPattern.Width
        End If
        ' calculate percent
        Dim OrigScaleVar As Double = ((42 / OverallSize) / 2.5)
        ' X places the view's left edge 2 cm inside the border's left side. Y places its top 2 cm
        ' below the border's top: with width 40 at scale 0.2, Y = border top - 4 - 2.
        Dim OrigPosX As Double = ((oSheetMetalCompDef.FlatPattern.Length * OrigScaleVar) / 2) + oBorder.RangeBox.MinPoint.X + 2.0
        Dim OrigPosY As Double = (oSheets.Height) - ((((oSheetMetalCompDef.FlatPattern.Width * OrigScaleVar) / 2)) + (oSheets.Height - oBorder.RangeBox.MaxPoint.Y)) - 2.0

        Dim oPos As Point2d = Me.IV.TransientGeometry.CreatePoint2d(OrigPosX, OrigPosY)

        Dim baseView As DrawingView = oSheets.DrawingViews.AddBaseView(oPartDoc, oPos, OrigScaleVar, ViewOrientationTypeEnum.kDefaultViewOrientation, DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle, , , oOptionalViewAttributes)
        baseView.DisplayTangentEdges = True
        baseView.Name = "Unfolded View"

        ' Add Iso View
        Dim oPos2 As Point2d = Me.IV.TransientGeometry.CreatePoint2d(oSheets.Width - 10, OrigPosY)

        Dim IsoView As DrawingView = oSheets.DrawingViews.AddBaseView(oPartDoc, oPos2, OrigScaleVar / 1.2, ViewOrientationTypeEnum.kIsoTopRightViewOrientation, DrawingViewStyleEnum.kShadedDrawingViewStyle)
        IsoView.Name = "ISO View"
        IsoView.DisplayTangentEdges = True

        ' The front view is centred a quarter of the way across and up the sheet, rounded to whole
        ' centimetres, at half the flat scale.
        Dim rx As Integer = CInt(oSheets.Width / 4)
        Dim ry As Integer = CInt(oSheets.Height / 4)


        Dim oPos3 As Point2d = Me.IV.TransientGeometry.CreatePoint2d(rx, ry)


        Dim baseView3 As DrawingView = oSheets.DrawingViews.AddBaseView(oPartDoc, oPos3, OrigScaleVar / 2, ViewOrientationTypeEnum.kFrontViewOrientation, DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle)
        baseView3.DisplayTangentEdges = True
        baseView3.Name = "Front View"


        ' With bend lines enabled, an overall dimension is added, then a bend note for every
        ' bend-up or bend-down curve in every view on the sheet.
        If mySettings.CreateBendLines = True Then

            AddOverallDim(oSheets)

            For Each oView As DrawingView In oSheets.DrawingViews

                For Each oCurve As DrawingCurve In oView.DrawingCurves

                    If oCurve.EdgeType = DrawingEdgeTypeEnum.kBendDownEdge Or oCurve.EdgeType = DrawingEdgeTypeEnum.kBendUpEdge Then

                        oSheets.DrawingNotes.BendNotes.Add(oCurve)

                    End If

                Next

            Next


        End If

        If mySettings.PartsListSheetMetalInsert = True Then
            If CreatePartsList(oDrawDoc, mySettings.PartsListSheetMetal) = False Then
                MessageBox.Show("Parts List does not exist")
            End If
        End If

        ' Saved beside the part with the template's extension, e.g. "C:\Parts\Bracket.ipt" with
        ' template "A3.dwg" gives "C:\Parts\Bracket.dwg".
        oDrawDoc.SaveAs(IO.Path.GetDirectoryName(strBestandsnaam) + "\" + newOutputFileName, False)
        If bSingleDrawing = False Then
            oDrawDoc.Close(True)
        End If


        ' The part is closed without saving, since Close(True) skips the save.
        oPartDoc.Close(True)
        ' The drawing column: 10 in the sheet-metal grid, 8 in the others.
        Dim oColumnDwg As Integer = If(oTableLayout = 0, 10, 8)
        If fileExtension = ".dwg" Then
            DataGridView1.Rows(i).Cells(oColumnDwg).Value = myIcons.GetIcon("InventorDwg")
        Else
            DataGridView1.Rows(i).Cells(oColumnDwg).Value = myIcons.GetIcon("InventorIDW")
        End If
        ' Storing the drawing path in the Tag replaces the "Nothing" marker, so later
        ' CreateDrawings runs skip this row.
        DataGridView1.Rows(i).Cells(oColumnDwg).Tag = IO.Path.GetDirectoryName(strBestandsnaam) + "\" + newOutputFileName

        Return False


    End Function

End Class
