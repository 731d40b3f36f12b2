' Handles the settings form's DXF layers, file naming and work-center grid: it localizes captions,
' prepares the Eldevo folder, copies control values into cfg, and duplicates named configurations
' in an XML file. Work-center edits flow from the grid's click handler into the filter dialog,
' whose XmlDocument replaces XmlWorkCenters. IsWorkCentersDirty later compares that document
' against the file, and CreateWorkCenterList turns the grid's check columns into filter settings.
' The click handler and bCheckWorkCenterCSV are linked: once a filter dialog returns OK or Abort,
' the flag is set and every later click on the work-center grid is refused with a message. Grid
' handlers commit checkbox edits at once, so cell values are current when read.
Option Strict Off
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Drawing.Text
Imports System.IO

Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each caption is looked up through lng using its English text as the key. No other state is
    ''' touched, so this can be called again to relabel the form.
    ''' </summary>
    Public Sub SetTextLanguages()
        btnCancelSettings.Text = lng("Cancel")
        btnApplySettings.Text = lng("Apply")
        TabPage1.Text = lng("DXF Layers")
        grpLayers.Text = lng("Layers")
        grpDXFformat.Text = lng("DXF format")
        grpDWGformat.Text = lng("DWG format")
        grpSplineSim.Text = lng("Spline Simplification")
        TabPage2.Text = lng("PDF")
        TabPage3.Text = lng("Extents")
        TabPage4.Text = lng("Drawings")
        grpDrawingSheetMetal.Text = lng("Sheet Metal")
        chkInsertSheetMetalPartsList.Text = lng("Insert Parts List")
        grpipropertyQtyField.Text = lng("iProperty Qty field")
        chkCreateBendLines.Text = lng("Create Bend Notes")
        grpFindDrawings.Text = lng("Find Drawings")
        chkFindDrawings.Text = lng("Search within all folders")
        lblFindDrawings.Text = lng("Use this Function If your drawings are Not In the same folder As your ipt/iam files")
        TabPage5.Text = lng("Unfold Methods")
        TabPage6.Text = lng("DXF File Naming")
        grp1Tab6.Text = lng("File Naming")
        lblDelimiter.Text = lng("Delimiter")
        grp2Tab6.Text = lng("Insert File Name On Export")
        chkLinkDXF.Text = lng("Insert DXF As iProperty")
        grpFolderStructure.Text = lng("Folder Structure")
        chkCreateFolders.Text = lng("Create Folder Structure")
        lblTopFolder.Text = lng("Top Folder")
        lblSubFolder.Text = lng("Sub Folder")
        TabPage7.Text = lng("DXF Post Processor")
        TabPage8.Text = lng("Work Centers")
        dgvWorkCentersColumn3.HeaderText = lng("Document Type")

    End Sub


    ''' <summary>
    ''' Creates the Eldevo folder under the project's design data path. The path is built by plain
    ''' concatenation, so DesignDataPath must end with a path separator. Write access is probed only
    ''' when the folder is missing; an existing folder returns True with no check.
    ''' </summary>
    Function MaakEldevoFolder() As Boolean
        Dim ProjectFolder As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath
        Dim strPath As String = ProjectFolder + "Eldevo\"
        Dim eldevoDir As DirectoryInfo = New DirectoryInfo(strPath)
        If eldevoDir.Exists = False Then
            Try
                ' The probe creates and deletes a test file in the project folder before the
                ' folder itself is made. A failure in the probe, the delete or the creation all
                ' land in the same Catch and give False.
                File.Create(ProjectFolder + "AccessTest.txt").Dispose()
                File.Delete(ProjectFolder + "AccessTest.txt")
                eldevoDir.Create()
            Catch ex As Exception
                MessageBox.Show(ProjectFolder & vbCrLf & lng("You have Not the right permissions To save files To this location") & vbCrLf & lng("Contact your IT-department"), "543", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End Try
        End If
        Return True

    End Function

    ''' <summary>
    ''' Returns False when XmlWorkCenters cannot be read or when its OuterXml matches the saved
    ''' file's text exactly. It returns True when the file is missing or the text differs, so
    ''' whitespace or attribute order alone counts as a change. Loading the file is outside the Try,
    ''' so a malformed file throws to the caller.
    ''' </summary>
    Function IsWorkCentersDirty() As Boolean
        Dim WC As String = Nothing
        ' If XmlWorkCenters is Nothing, reading OuterXml throws and the error is swallowed. WC
        ' then stays Nothing, which is reported as not dirty.
        Try
            WC = XmlWorkCenters.OuterXml
        Catch ex As Exception
        End Try
        If WC Is Nothing Then
            Return False
        Else
            If File.Exists(workcentersXMLFile) Then
                Dim XmlWorkCenters2 As New Xml.XmlDocument
                XmlWorkCenters2.Load(workcentersXMLFile)

                If WC = XmlWorkCenters2.OuterXml Then
                    Return False
                End If

            End If
        End If
        Return True

    End Function


    ''' <summary>
    ''' The first pass stores the Tag of the first row whose column 1 is checked; with no such row,
    ''' FilterIndex keeps its old value. The second pass joins the Tags of rows whose column 0 is
    ''' unchecked. For example, Tags 3 and 7 unchecked give "3,7", and no unchecked rows give an
    ''' empty string.
    ''' </summary>
    Public Sub CreateWorkCenterList()
        Dim Alist As New List(Of String)

        For Each row As DataGridViewRow In dgvWorkCenters.Rows
            If row.Cells(1).Value = True Then
                mySettings.FilterIndex = row.Cells(2).Tag
                Exit For
            End If
        Next
        For Each row As DataGridViewRow In dgvWorkCenters.Rows
            If row.Cells(0).Value = False Then
                Alist.Add(row.Cells(2).Tag)
            End If
        Next
        mySettings.InvisibleFilters = String.Join(",", Alist.ToArray())

    End Sub

    ''' <summary>
    ''' Clears each cfg collection before refilling it, so rows or list items removed in the UI
    ''' disappear from the config. Every naming list starts with a "#settings#" entry holding its
    ''' separator. helper receives the layer file and oCF only at the end, after cfg is fully
    ''' populated.
    ''' </summary>
    Public Sub modifyLayersXML(ByVal oCF As String)
        Dim item As LayerItem = Nothing
        Dim Fitem As FileNamingItem = Nothing
        Dim Titem As TextOnDxfItem = Nothing

        cfg.Layers.Clear()
        For Each row As DataGridViewRow In Me.dgvLayers.Rows
            ' The grid's placeholder row for new entries is not real data and is skipped.
            If row.IsNewRow Then Continue For
            item = New LayerItem
            item.Status = If(CBool(row.Cells(0).Value), 1, 0)
            item.InternalName = If(row.Cells(1).Value, "").ToString
            item.Name = If(row.Cells(2).Value, "").ToString
            ' An empty color cell is stored as 0 rather than failing the conversion.
            item.Color = If(row.Cells(3).Value Is Nothing, 0, CInt(row.Cells(3).Value))
            cfg.Layers.Add(item)
        Next

        cfg.SheetMetalFileNaming.Clear()
        Fitem = New FileNamingItem
        Fitem.ID = "#settings#"
        Fitem.Value = Me.txtSeparator.Text
        cfg.SheetMetalFileNaming.Add(Fitem)
        For Each item1 As ListViewItem In lvwSheetMetalFileNaming.Items
            Fitem = New FileNamingItem
            Fitem.Value = item1.Text
            ' Items with fewer sub-items get empty ID and Suffix values instead of throwing.
            Fitem.ID = If(item1.SubItems.Count > 1, item1.SubItems(1).Text, String.Empty)
            Fitem.Suffix = If(item1.SubItems.Count > 2, item1.SubItems(2).Text, String.Empty)
            cfg.SheetMetalFileNaming.Add(Fitem)
        Next

        cfg.PdfFileNaming.Clear()
        Fitem = New FileNamingItem
        Fitem.ID = "#settings#"
        Fitem.Value = Me.txtSeparatorPdf.Text
        ' For PDF naming, the settings entry's Suffix records which property source is chosen:
        ' "Drawing" when rbnDrawingProps is checked, otherwise "Model".
        Fitem.Suffix = If(rbnDrawingProps.Checked, "Drawing", "Model")
        cfg.PdfFileNaming.Add(Fitem)
        For Each item1 As ListViewItem In lvwPdfFileNaming.Items
            Fitem = New FileNamingItem
            Fitem.Value = item1.Text
            Fitem.ID = If(item1.SubItems.Count > 1, item1.SubItems(1).Text, String.Empty)
            Fitem.Suffix = If(item1.SubItems.Count > 2, item1.SubItems(2).Text, String.Empty)
            cfg.PdfFileNaming.Add(Fitem)
        Next

        ' An empty list leaves the previous TextOnDXF entries in place. Unlike the other lists,
        ' sub-items 1 and 2 are indexed without a count check, so each item needs at least three
        ' columns.
        If Me.lvwPropertiesText.Items.Count > 0 Then
            cfg.TextOnDXF.Clear()
            For Each item1 As ListViewItem In lvwPropertiesText.Items
                Titem = New TextOnDxfItem
                Titem.Value = item1.Text
                Titem.ID = item1.SubItems(1).Text
                Titem.Suffix = item1.SubItems(2).Text
                cfg.TextOnDXF.Add(Titem)
            Next
        End If

        cfg.StepFileNaming.Clear()
        Fitem = New FileNamingItem
        Fitem.ID = "#settings#"
        Fitem.Value = Me.txtSeparatorStp.Text
        cfg.StepFileNaming.Add(Fitem)
        For Each item1 As ListViewItem In lvwStepFileNaming.Items
            Fitem = New FileNamingItem
            Fitem.Value = item1.Text
            Fitem.ID = If(item1.SubItems.Count > 1, item1.SubItems(1).Text, String.Empty)
            Fitem.Suffix = If(item1.SubItems.Count > 2, item1.SubItems(2).Text, String.Empty)
            cfg.StepFileNaming.Add(Fitem)
        Next

        Dim oDrawingTemplate As DrawingTemplateItem = Nothing

        ' Templates are always written as two entries in fixed order, SheetMetal then Standard.
        cfg.DrawingTemplates.Clear()
        oDrawingTemplate = New DrawingTemplateItem
        oDrawingTemplate.Type = "SheetMetal"
        oDrawingTemplate.Config = Me.cboDrawingConfig1.SelectedItem
        oDrawingTemplate.File = Me.cboDrawingTemplates1.SelectedItem
        cfg.DrawingTemplates.Add(oDrawingTemplate)
        oDrawingTemplate = New DrawingTemplateItem
        oDrawingTemplate.Type = "Standard"
        oDrawingTemplate.Config = Me.cboDrawingConfig2.SelectedItem
        oDrawingTemplate.File = Me.cboDrawingTemplates2.SelectedItem
        cfg.DrawingTemplates.Add(oDrawingTemplate)

        cfg.FormatSettings.DXF = Me.cboDXFFormat.SelectedItem

        cfg.JobSettings.ShowOnTop = Me.chkFormTitle.Checked
        cfg.JobSettings.JobNumber = Me.cboJobNumber.Text

        cfg.Font = Me.cboDXFFont.SelectedItem
        cfg.SplineSimplification = Me.cboLinearTol.SelectedItem
        cfg.UnfoldCheck = chkCorrectUnfold.Checked
        Dim tmpInt As Integer
        ' On non-numeric input, MaxLengthFlatPattern keeps its previous value; the warning is
        ' shown and the remaining settings are still saved.
        If Integer.TryParse(txtMaxDimension.Text, tmpInt) Then
            cfg.MaxLengthFlatPattern = tmpInt
        Else
            Msg.Warning("Please enter a valid whole number.", grpFlatPatternLimits.Text)
        End If
        chkCorrectUnfold.Checked = cfg.UnfoldCheck
        cfg.ExportCSV = chkCSV.Checked
        cfg.ExportOrd = chkOrd.Checked
        cfg.TrimCenterLines = chkTrimCenterlines.Checked
        cfg.TrimBendLines.SetValue = chkTrimBendLines.Checked

        cfg.CreateFolderStructure.SetValue = chkCreateFolders.Checked
        ' With no selection, the literal string "Nothing" is stored, not a null reference.
        cfg.CreateFolderStructure.TopFolder = If(Me.cboTopFolder.SelectedItem?.ToString, "Nothing")
        cfg.CreateFolderStructure.SubFolder = If(Me.cboSubFolder.SelectedItem?.ToString, "Nothing")
        cfg.CreateFolderStructure.Suffix = chkCreateFoldersSuffix.Checked
        cfg.CreateFolderStructureSTEP.SetValue = chkCreateFoldersSTEP.Checked
        cfg.CreateFolderStructureSTEP.TopFolder = If(Me.cboTopFolderSTEP.SelectedItem?.ToString, "Nothing")
        cfg.CreateFolderStructureSTEP.SubFolder = If(Me.cboSubFolderSTEP.SelectedItem?.ToString, "Nothing")

        cfg.FormatSettings.DXF = Me.cboDXFFormat.SelectedItem
        cfg.FormatSettings.STEP1 = Me.cboSTEPFormat.SelectedItem
        cfg.FormatSettings.STEP2 = Me.cboSTEPFormat2.SelectedItem

        cfg.InsertFileNameonExport.InsertDXFlink = chkInsertDXFlink.Checked
        cfg.InsertFileNameonExport.InsertSTEPlink = chkInsertSTEPlink.Checked
        cfg.InsertFileNameonExport.InsertSTEP2link = chkInsertSTEP2link.Checked

        cfg.FileLocationJobs = txtFileLocationJobs.Text

        helper.LayersXML = oLayerXMLfile
        helper.ExportConfig = oCF

    End Sub

    ''' <summary>
    ''' Configurations are direct child elements of the root, named by configuration name. Both
    ''' checks throw before anything is written, so the file stays untouched on a missing source or
    ''' an existing target. The copy constructor gives a deep copy, so the new element shares no
    ''' nodes with the source.
    ''' </summary>
    Public Sub CopyConfiguration(xmlFile As String, sourceName As String, targetName As String)
        Dim doc = Xml.Linq.XDocument.Load(xmlFile)

        Dim configNode As Xml.Linq.XElement = doc.Root.Element(sourceName)

        If configNode Is Nothing Then
            Throw New Exception(String.Format("Configuration '{0}' was not found.", sourceName))
        End If

        If doc.Root.Element(targetName) IsNot Nothing Then
            Throw New Exception(String.Format("Configuration '{0}' already exists.", targetName))
        End If

        Dim newNode As New Xml.Linq.XElement(configNode)
        ' Renaming converts the string to an XName, so a targetName that is not a valid XML
        ' element name throws here, before the save.
        newNode.Name = targetName

        doc.Root.Add(newNode)
        doc.Save(xmlFile)
    End Sub


    ''' <summary>
    ''' Moves the selected item one step up (direction -1) or down (+1) by moving its row in tabel.
    ''' It relies on the list items and the table rows sharing the same index order. Nothing happens
    ''' when the item is already first and moving up, or already last and moving down.
    ''' </summary>
    Sub MoveItem2(ByVal list As CheckedListBox, ByVal direction As Integer, ByVal tabel As DataTable)

        If (direction = -1 And list.SelectedIndex > 0) Or (direction = 1 And list.SelectedIndex < list.Items.Count - 1) Then
            Dim Checked As String = Nothing
            ' Check states are saved as a string of '0' and '1' because rebuilding the table rows
            ' resets the list's checks. For example, three items with the first and last checked
            ' give "101".
            For i = 0 To list.Items.Count - 1 Step 1
                If list.GetItemCheckState(i) = CheckState.Checked Then
                    Checked = Checked & "1"
                Else
                    Checked = Checked & "0"
                End If
            Next

            Dim t1 As Boolean = False
            Dim t2 As Boolean = False

            Dim idx As Integer = list.SelectedIndex
            If list.GetItemCheckState(list.SelectedIndex) = CheckState.Checked Then
                t1 = True
            End If
            If list.GetItemCheckState(list.SelectedIndex + direction) = CheckState.Checked Then
                t2 = True
            End If
            ' The removed row cannot be inserted again, so its values are copied into a fresh row
            ' first. AcceptChanges then marks the inserted row as unchanged.
            Dim row1 As DataRow = tabel.Rows(idx)
            Dim row2 As DataRow = tabel.NewRow()
            row2.ItemArray = row1.ItemArray
            tabel.Rows.RemoveAt(idx)
            tabel.Rows.InsertAt(row2, idx + direction)
            tabel.AcceptChanges()
            list.Update()
            ' The two swapped positions exchange their saved states. With "101", selected index 2
            ' and direction -1, index 1 becomes checked, index 2 unchecked, and index 0 is
            ' restored from the string in the loop below.
            list.SetItemChecked(idx + direction, t1)
            list.SetItemChecked(idx, t2)

            For j = 0 To Checked.Length - 1
                If Not (j = idx + direction Or j = idx) Then
                    If CBool(Checked.Substring(j, 1)) Then
                        list.SetItemChecked(j, True)
                    Else
                        list.SetItemChecked(j, False)
                    End If
                End If
            Next
            list.SelectedIndex = idx + direction
        End If

    End Sub


    ''' <summary>
    ''' Clicks on the header row (RowIndex -1) are ignored. The first data row's text colour is
    ''' never changed by column 0 clicks.
    ''' </summary>
    Private Sub dgvLayers_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLayers.CellClick
        If e.RowIndex <> -1 Then
            Select Case e.ColumnIndex
                Case 0
                    If e.RowIndex > 0 Then
                        If Me.dgvLayers.Rows(e.RowIndex).Cells(0).Value = True Then
                            Me.dgvLayers.Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.Gray
                        Else
                            Me.dgvLayers.Rows(e.RowIndex).DefaultCellStyle.ForeColor = SystemColors.ControlText
                        End If
                    End If
                Case 3
                    ' The colour dialog opens only for rows whose column 0 is checked. The current
                    ' colour value is passed through CI.transColor, or 7 when the cell is empty.
                    ' On OK the cell's back colour is set from CI._red, _green and _blue, and its
                    ' value from CI._index.
                    If Me.dgvLayers.Rows(e.RowIndex).Cells(0).Value = True Then
                        CI.transColor = 7
                        If Me.dgvLayers.Rows(e.RowIndex).Cells(3).Value IsNot Nothing AndAlso Me.dgvLayers.Rows(e.RowIndex).Cells(3).Value.ToString() <> "" Then CI.transColor = Me.dgvLayers.Rows(e.RowIndex).Cells(3).Value
                        CI.loadColors()
                        If CI.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Me.dgvLayers.Rows(e.RowIndex).Cells(3).Value = ""
                            Me.dgvLayers.Rows(e.RowIndex).Cells(3).Style.BackColor = Color.FromArgb(CI._red, CI._green, CI._blue)
                            Me.dgvLayers.Rows(e.RowIndex).Cells(3).Value = CI._index
                            Me.dgvLayers.Refresh()
                            btnApplySettings.Enabled = True
                            CI.btnOK.Enabled = False
                            btnApplySettings.Enabled = True
                        End If
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Committing as soon as the cell turns dirty makes checkbox clicks update Value and raise
    ''' CellValueChanged immediately, instead of waiting until the cell loses focus.
    ''' </summary>
    Public Sub dgvLayers_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvLayers.CurrentCellDirtyStateChanged

        If dgvLayers.IsCurrentCellDirty Then
            dgvLayers.CommitEdit(DataGridViewDataErrorContexts.Commit)

        End If
    End Sub


    Public Sub dgvWorkCenters_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvWorkCenters.CurrentCellDirtyStateChanged
        If dgvWorkCenters.IsCurrentCellDirty Then
            dgvWorkCenters.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub dgvWorkCenters_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvWorkCenters.CellClick
        ' While the flag is set, every cell click only shows the message, so no filter can be
        ' added or edited until the flag is cleared.
        If bCheckWorkCenterCSV Then
            Windows.Forms.MessageBox.Show("Click first 'Apply' before" & vbCr & vbLf & "add or modify a new filter.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim column As Integer = e.ColumnIndex
        Select Case column
            Case 2
                Dim cell As New DataGridViewButtonCell()
                cell.FlatStyle = FlatStyle.Standard
                cell.Value = "Edit Filter"
                ' The 11 built-in rows (0 to 10) never get an Edit Filter button. Header clicks
                ' (RowIndex -1) also fall into this branch and do nothing.
                If e.RowIndex <= 10 Then

                Else
                    dgvWorkCenters.Rows(e.RowIndex).Cells(3) = cell
                End If
            ' Rows 0 to 10 and the header row exit here, so only user-added rows open the filter
            ' dialog.
            Case 3
                If e.RowIndex <= 10 Then Exit Select
                Dim fi As String = dgvWorkCenters.Rows(e.RowIndex).Cells(2).Value
                Dim form As New frmFilters()
                form.oFilter = fi
                form.XmlFile = workcentersXMLFile
                form.Add = myIcons.GetIcon("Add")
                form.Delete = myIcons.GetIcon("Delete")
                form.LoadFilters()

                Dim rslt As System.Windows.Forms.DialogResult
                rslt = form.ShowDialog()
                ' Whatever the dialog result, the row is marked visible, takes the filter name and
                ' document type from the dialog, and its name cell becomes read-only.
                ' XmlWorkCenters is also replaced by the dialog's document, which
                ' IsWorkCentersDirty later compares with the file.
                dgvWorkCenters.Rows(e.RowIndex).Cells(0).Value = True
                dgvWorkCenters.Rows(e.RowIndex).Cells(2).Value = form.oFilter
                dgvWorkCenters.Rows(e.RowIndex).Cells(2).ReadOnly = True
                dgvWorkCenters.Rows(e.RowIndex).Cells(4).Value = form.docType
                XmlWorkCenters = form.XmlDoc
                ' All dialog values are read before Dispose; only the saved rslt is used
                ' afterwards.
                form.Dispose()
                If rslt = System.Windows.Forms.DialogResult.OK Then
                    bCheckWorkCenterCSV = True
                End If
                btnApplySettings.Enabled = True
                ' Abort removes the row whose column 2 equals the filter name held before the
                ' dialog opened. The loop exits right after removing it, because the row
                ' collection changes.
                If rslt = System.Windows.Forms.DialogResult.Abort Then
                    For Each row As DataGridViewRow In dgvWorkCenters.Rows
                        If row.Cells(2).Value.ToString.Equals(fi) Then
                            dgvWorkCenters.Rows.Remove(row)
                            bCheckWorkCenterCSV = True
                            Exit For
                        End If
                    Next
                End If

            Case Else
                Exit Select
        End Select

    End Sub

    ''' <summary>
    ''' Attaches handlers at run time, so calling this more than once attaches duplicates and each
    ''' handler then runs once per call. The lambda handlers ignore sender and event args. Several
    ''' controls share one handler: CharCheck serves both separators, PercentValueChanged serves
    ''' both percent fields, and SetButtons15 serves three radio buttons.
    ''' </summary>
    Public Sub SetHandlers()
        AddHandler cboLayerConfig.SelectedIndexChanged, AddressOf SetButtonsLayerConfig
        AddHandler chkTrimBendLines.MouseClick, Sub() SetBendLayersXMLclick()
        AddHandler txtSeparator.TextChanged, AddressOf CharCheck
        AddHandler txtSeparatorPdf.TextChanged, AddressOf CharCheck
        AddHandler chkInsertFileName.CheckedChanged, Sub() SetButtons6()
        AddHandler chkInsertBendInfo.CheckedChanged, Sub() SetButtons6a()
        AddHandler chkHolesCreateMarker.CheckedChanged, Sub() SetButtons12()
        AddHandler chkHolesDecreaseSize.CheckedChanged, Sub() SetButtons13()
        AddHandler txtPercentsHoles.ValueChanged, AddressOf PercentValueChanged
        AddHandler txtPercentsThreadHoles.ValueChanged, AddressOf PercentValueChanged

        AddHandler rbnHolesMarkerRound.CheckedChanged, Sub() SetButtons14()
        AddHandler rbnHolesMarkerDecrease.CheckedChanged, Sub() SetButtons15()
        AddHandler rbnThreadHolesMarkerCross.CheckedChanged, Sub() SetButtons15()
        AddHandler rbnThreadHolesMarker34.CheckedChanged, Sub() SetButtons15()
        AddHandler cboPropertySmFileNaming.DropDownClosed, Sub() SetButtons17()
        AddHandler cboPropertyOnDXF.DropDownClosed, Sub() SetButtons17a()
        AddHandler cboPropertyPdfFileNaming.DropDownClosed, Sub() SetButtons17b()
        AddHandler cboPropertyStepFileNaming.DropDownClosed, Sub() SetButtons17c()
        AddHandler cboPrinter.SelectedIndexChanged, Sub() SetButtons18()
        AddHandler dgvWorkCenters.CellValueChanged, Sub() SetButtons8()
        AddHandler chkInsertSheetMetalPartsList.CheckedChanged, Sub() EnablePartsList()
        AddHandler DataGridView2.CellValueChanged, Sub() SetButtons7()
        AddHandler DataGridView2.CellClick, Sub() SetMessage1()
        AddHandler chkBendDirection.CheckedChanged, Sub() SetButtons9()
        AddHandler chkDXFtextMid.CheckedChanged, Sub() SetButtons10()

    End Sub

End Class
