' Moves sheet-metal export settings between the shared configuration object cfg and this form.
' ReadFromEldevoLib fills the list views, separators and option controls from cfg. The Apply
' button runs CreateWorkCenterList, AddUserSettings and AddSettings in that order, so per-user
' options go to mySettings before the shared files are written. AddSettings passes each file that
' needs saving through VaultCheckOut and records in WelkeFilesVault which files need a state
' change afterwards. LoadSettingsWorkCenters builds the work center grid from eleven fixed rows
' plus any rows in the work centers XML file. PropertiesList fills the shared strProperties list,
' which ends with the "Custom...." entry that AddUserSettings rejects.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports Microsoft.VisualBasic.FileIO


Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

    'Reads from existing EldeVoConfig
    Public Sub ReadFromEldevoLib(oLconfig As String)

        ' The four lists are emptied first so that repeated loads do not stack duplicate rows.
        ' Every naming row below is built with the same column order: Value, ID, Suffix.
        lvwSheetMetalFileNaming.Items.Clear()
        lvwPropertiesText.Items.Clear()
        lvwPdfFileNaming.Items.Clear()
        lvwStepFileNaming.Items.Clear()

        For Each oTextOnDxfItem In cfg.TextOnDXF
            ' Entries whose ID is "#settings#" hold list options rather than naming parts. They
            ' are skipped here, while the naming loops below read their separator from them.
            If oTextOnDxfItem.ID = "#settings#" Then Continue For

            lvwPropertiesText.Items.Add(New ListViewItem(New String() {oTextOnDxfItem.Value, oTextOnDxfItem.ID, oTextOnDxfItem.Suffix}))
        Next

        ' The configuration picker is reset to an unlabelled, hidden state and is shown only when
        ' cfg has a config code, so a configuration without a code keeps no values from an earlier
        ' load.
        grpLayerConfig.Text = "Configurations"
        cboInvPropertyValue.Items.Clear()
        lblInvProperty.Text = "-"
        cboInvPropertyValue.Visible = False
        lblInvProperty.Visible = False
        If Not String.IsNullOrEmpty(cfg.AvailableConfigInfo.Code) Then
            grpLayerConfig.Text &= $" [{cfg.AvailableConfigInfo.Code}]"

            ' An empty PropertyName falls back to the label "iProperty".
            lblInvProperty.Text = If(cfg.AvailableConfigInfo.PropertyName = "", "iProperty", cfg.AvailableConfigInfo.PropertyName)
            ' The values are separated by semicolons, so "A;B;C" gives three choices. Split always
            ' returns at least one element, so selecting index 0 below works even when Value is an
            ' empty string.
            Dim values() As String = cfg.AvailableConfigInfo.Value.Split(";"c)
            For Each oItem In values
                cboInvPropertyValue.Items.Add(oItem)
            Next
            cboInvPropertyValue.SelectedIndex = 0
            lblInvProperty.Visible = True
            cboInvPropertyValue.Visible = True
        End If

        For Each oSheetMetalFilenamingItem In cfg.SheetMetalFileNaming
            ' The stored word "WhiteSpace" stands for a single-space separator and is turned into
            ' " " for the text box. Any other value is used as it is.
            If oSheetMetalFilenamingItem.ID = "#settings#" Then
                'Read the settings
                txtSeparator.Text = If(oSheetMetalFilenamingItem.Value = "WhiteSpace", " ", oSheetMetalFilenamingItem.Value)
                txtSeparator.Tag = txtSeparator.Text 'Backup value => actual value can be modified by User during dialog.
            Else
                lvwSheetMetalFileNaming.Items.Add(New ListViewItem(New String() {oSheetMetalFilenamingItem.Value, oSheetMetalFilenamingItem.ID, oSheetMetalFilenamingItem.Suffix}))
            End If
        Next

        For Each oPdfFileNamingItem In cfg.PdfFileNaming
            If oPdfFileNamingItem.ID = "#settings#" Then
                'Read the settings
                txtSeparatorPdf.Text = If(oPdfFileNamingItem.Value = "WhiteSpace", " ", oPdfFileNamingItem.Value)
                txtSeparatorPdf.Tag = txtSeparatorPdf.Text 'Backup value => actual value can be modified by User during dialog.
                ' The Suffix of the PDF settings entry picks whose properties name the PDF,
                ' "Model" or "Drawing". Any other value sets both radio buttons to unchecked.
                rbnModelProps.Checked = (oPdfFileNamingItem.Suffix = "Model")
                rbnDrawingProps.Checked = (oPdfFileNamingItem.Suffix = "Drawing")
            Else
                lvwPdfFileNaming.Items.Add(New ListViewItem(New String() {oPdfFileNamingItem.Value, oPdfFileNamingItem.ID, oPdfFileNamingItem.Suffix}))
            End If
        Next

        For Each oStepFileNamingItem In cfg.StepFileNaming
            If oStepFileNamingItem.ID = "#settings#" Then
                'Read the settings
                txtSeparatorStp.Text = If(oStepFileNamingItem.Value = "WhiteSpace", " ", oStepFileNamingItem.Value)
                txtSeparatorStp.Tag = txtSeparatorStp.Text
            Else
                lvwStepFileNaming.Items.Add(New ListViewItem(New String() {oStepFileNamingItem.Value, oStepFileNamingItem.ID, oStepFileNamingItem.Suffix}))
            End If
        Next

        'Set Properties
        chkFormTitle.Checked = cfg.JobSettings.ShowOnTop
        cboJobNumber.Text = cfg.JobSettings.JobNumber

        cboDXFFont.SelectedItem = cfg.Font
        cboLinearTol.SelectedItem = cfg.SplineSimplification

        txtMaxDimension.Text = cfg.MaxLengthFlatPattern.ToString
        chkCorrectUnfold.Checked = cfg.UnfoldCheck

        chkCSV.Checked = cfg.ExportCSV
        chkOrd.Checked = cfg.ExportOrd
        chkTrimCenterlines.Checked = cfg.TrimCenterLines

        chkTrimBendLines.Checked = cfg.TrimBendLines.SetValue
        ' The caption follows the check state, so the box reads On or Off.
        chkTrimBendLines.Text = If(chkTrimBendLines.Checked, "Trim Bend Lines On", "Trim Bend Lines Off")

        chkCreateFolders.Checked = cfg.CreateFolderStructure.SetValue
        cboTopFolder.SelectedItem = cfg.CreateFolderStructure.TopFolder
        cboSubFolder.SelectedItem = cfg.CreateFolderStructure.SubFolder
        chkCreateFoldersSuffix.Checked = cfg.CreateFolderStructure.Suffix

        chkCreateFoldersSTEP.Checked = cfg.CreateFolderStructureSTEP.SetValue
        cboTopFolderSTEP.SelectedItem = cfg.CreateFolderStructureSTEP.TopFolder
        cboSubFolderSTEP.SelectedItem = cfg.CreateFolderStructureSTEP.SubFolder

        cboDXFFormat.SelectedItem = cfg.FormatSettings.DXF
        cboSTEPFormat.SelectedItem = cfg.FormatSettings.STEP1
        cboSTEPFormat2.SelectedItem = cfg.FormatSettings.STEP2

        cboLinearTol.SelectedItem = cfg.SplineSimplification

        chkInsertDXFlink.Checked = cfg.InsertFileNameonExport.InsertDXFlink
        chkInsertSTEPlink.Checked = cfg.InsertFileNameonExport.InsertSTEPlink()
        chkInsertSTEP2link.Checked = cfg.InsertFileNameonExport.InsertSTEP2link()

        ' Loaded always, as every Apply writes the box back to FileLocationJobs.
        txtFileLocationJobs.Text = cfg.FileLocationJobs
    End Sub
    ''' <summary>
    ''' CreateWorkCenterList and AddUserSettings run before AddSettings, which can stop early on a
    ''' validation message. The Cancel button becomes "Done" with DialogResult.Yes in every case
    ''' once AddSettings returns, so closing the dialog afterwards reports Yes to the caller.
    ''' </summary>
    Private Sub btnApplySettings_Click(sender As Object, e As EventArgs) Handles btnApplySettings.Click
        CreateWorkCenterList()
        AddUserSettings()
        AddSettings()
        btnCancelSettings.DialogResult = DialogResult.Yes
        btnCancelSettings.Text = "Done"
    End Sub

    ''' <summary>
    ''' bExitFlag is cleared before closing. Any exception raised while the form closes is shown in
    ''' a message box and does not escape the click handler.
    ''' </summary>
    Private Sub btnCancelSettings_Click(sender As Object, e As EventArgs) Handles btnCancelSettings.Click
        Try
            bExitFlag = False
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "EldeVoSettings", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the shared configuration and its related files. It returns without saving when
    ''' MaakEldevoFolder fails, when the sheet metal naming list is empty, or when a newly typed
    ''' layer configuration name is invalid or already taken. The Apply button is disabled only at
    ''' the very end, so after an early exit it stays enabled.
    ''' </summary>
    Sub AddSettings()
        ' Nothing is saved when MaakEldevoFolder returns False.
        If Not MaakEldevoFolder Then Exit Sub

        If lvwSheetMetalFileNaming.Items.Count < 1 Then
            MessageBox.Show(lng("No options selected") & "!" & vbNewLine & lng("Please Select at least 1 Option"), helper.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'New configuration is cofigured with no parts

        Dim strLayerConfigName As String = "Default"
        ' Layer configuration names apply only when bLayers is set. Otherwise the name stays
        ' "Default".
        If bLayers Then
            'Set a default name as it was never used before
            If txtLayerConfigName.Enabled Then
                strLayerConfigName = txtLayerConfigName.Text
                ' A new name must not be empty and must not begin with a digit: "2Laser" is
                ' rejected, while "Laser2" is accepted.
                If String.IsNullOrEmpty(strLayerConfigName) OrElse Char.IsDigit(strLayerConfigName(0)) Then
                    MessageBox.Show("Name cannot be empty and cannot start with a number!" & vbCrLf &
                                    "Please enter a name that begins with a letter.", "Invalid Name", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            Else
                strLayerConfigName = CStr(cboLayerConfig.SelectedItem)
            End If
            ' Spaces are removed from the chosen name, so "Laser Cut" is stored as "LaserCut".
            strLayerConfigName = strLayerConfigName.Replace(Chr(32), "")
        End If

        If cboLayerConfig.Items.Count = 0 Then
            'This means the list was never used before
            ' Detached as below, so that selecting the first name does not reload the
            ' configuration over the edits made so far.
            RemoveHandler cboLayerConfig.SelectedIndexChanged, AddressOf SetButtonsLayerConfig
            helper.AvailableConfigs.Add(strLayerConfigName)
            cboLayerConfig.SelectedIndex = 0
            AddHandler cboLayerConfig.SelectedIndexChanged, AddressOf SetButtonsLayerConfig
        End If

        'This will clear the Collection-------------------------------------------------------------------------------------------------------------------------------------------------
        WelkeFilesVault.Clear()  'Clear and make ready for adding new Items
        ' Set only when a new name was typed. It forces SaveConfig to run below even when cfg is
        ' not dirty, and it is passed on to SaveConfig.
        Dim bNewInitialization As Boolean
        If txtLayerConfigName.Enabled Then
            ' The comparison uses the name after spaces were removed, so "Laser Cut" clashes with
            ' an existing "LaserCut".
            If helper.AvailableConfigs.Contains(strLayerConfigName) Then
                Msg.Warning("This configuration name already exists." & vbCrLf & "Please choose a different name.", grpLayerConfig.Text)
                Exit Sub
            End If
            bNewInitialization = True

            ' After a new name is accepted, the text box is locked and the picker is enabled
            ' again. A second Apply therefore saves under the selected configuration instead of
            ' creating another one.
            cboLayerConfig.Enabled = True
            txtLayerConfigName.Enabled = False
            txtLayerConfigName.Clear()

            'Add the new config to the list
            helper.AvailableConfigs.Add(strLayerConfigName)

            RemoveHandler cboLayerConfig.SelectedIndexChanged, AddressOf SetButtonsLayerConfig
            cboLayerConfig.SelectedItem = strLayerConfigName
            AddHandler cboLayerConfig.SelectedIndexChanged, AddressOf SetButtonsLayerConfig
        End If

        modifyLayersXML(strLayerConfigName)

        ' Or is used, not OrElse, so IsConfigDirty is called on every pass. VaultCheckOut returns
        ' a status word. The two non-vault results only save; the two vault states save and then
        ' queue the path with suffix "3" or "2". A status not listed here skips saving.
        If helper.IsConfigDirty(cfg) Or bNewInitialization Then
            Select Case VaultCheckOut(oLayerXMLfile)
                Case "ExistWithoutVault"
                    helper.SaveConfig(cfg, bNewInitialization, strLayerConfigName)

                Case "IsNotInVault"
                    helper.SaveConfig(cfg, bNewInitialization, strLayerConfigName)

                Case "Existing locally"
                    'Do Nothing File stays checked out

                Case "Design Data"
                    ' Unlike the other files below, the layer file is queued only when SaveConfig
                    ' reports success.
                    If helper.SaveConfig(cfg, bNewInitialization, strLayerConfigName) Then
                        'Add oLayerXMLfile to VaultFilesCollection to promote state after checkin.
                        WelkeFilesVault.Add(oLayerXMLfile & "3")
                    End If

                Case "ValidPath"
                    If helper.SaveConfig(cfg, bNewInitialization, strLayerConfigName) Then
                        'Add oLayerXMLfile to VaultFilesCollection to promote state after checkin.
                        WelkeFilesVault.Add(oLayerXMLfile & "2")
                    End If
            End Select
        End If

        ' The flag is reset after this block whatever VaultCheckOut returned, including the
        ' "Existing locally" case, where CreateUnfoldList is not called.
        If bCheckLinearCSV Then
            'Check out CSV linear file
            Select Case VaultCheckOut(CSVfileLinear)
                Case "ExistWithoutVault"
                    CreateUnfoldList()

                Case "IsNotInVault"
                    CreateUnfoldList()

                Case "Existing locally"
                    'Do Nothing? File stays checked out

                Case "Design Data"
                    'Let's create list with the new data and add new file in collection to promote from design to work in progress
                    CreateUnfoldList()
                    WelkeFilesVault.Add(CSVfileLinear & "3")

                Case "ValidPath"
                    'Let's modify the file and add new file in collection to check in.
                    CreateUnfoldList()
                    WelkeFilesVault.Add(CSVfileLinear & "2")
            End Select
        End If
        bCheckLinearCSV = False

        ' bCheckWorkCenterCSV is cleared only inside this branch, that is, only when
        ' IsWorkCentersDirty returned True.
        If IsWorkCentersDirty() Then
            'Let's save WorkCenters to xml file
            Select Case VaultCheckOut(workcentersXMLFile)
                Case "ExistWithoutVault"
                    XmlWorkCenters.Save(workcentersXMLFile)

                Case "IsNotInVault"
                    XmlWorkCenters.Save(workcentersXMLFile)

                Case "Existing locally"
                    'Do Nothing? File stays checked out

                Case "Design Data"
                    XmlWorkCenters.Save(workcentersXMLFile)
                    WelkeFilesVault.Add(workcentersXMLFile & "3")

                Case "ValidPath"
                    XmlWorkCenters.Save(workcentersXMLFile)
                    WelkeFilesVault.Add(workcentersXMLFile & "2")

            End Select
            bCheckWorkCenterCSV = False
        End If


        ' The PDF font table is written whenever it is loaded, with no dirty check. IgnoreSchema
        ' writes the rows without an inline XSD schema.
        If Not dsPdfFonts Is Nothing Then
            Select Case VaultCheckOut(dsPdfFontsXmlFile)
                Case "ExistWithoutVault"
                    dsPdfFonts.WriteXml(dsPdfFontsXmlFile, XmlWriteMode.IgnoreSchema)

                Case "IsNotInVault"
                    dsPdfFonts.WriteXml(dsPdfFontsXmlFile, XmlWriteMode.IgnoreSchema)

                Case "Existing locally"
                    'Do Nothing? File stays checked out

                Case "Design Data"
                    dsPdfFonts.WriteXml(dsPdfFontsXmlFile, XmlWriteMode.IgnoreSchema)
                    WelkeFilesVault.Add(dsPdfFontsXmlFile & "3")

                Case "ValidPath"
                    dsPdfFonts.WriteXml(dsPdfFontsXmlFile, XmlWriteMode.IgnoreSchema)
                    WelkeFilesVault.Add(dsPdfFontsXmlFile & "2")
            End Select

        End If
        ' Reached only when no earlier check exited: a new configuration may now be started, and
        ' Apply is disabled.
        btnNewConfig.Enabled = True
        btnApplySettings.Enabled = False
    End Sub

    ''' <summary>
    ''' Copies the per-user controls into mySettings and saves them under this form's name. An
    ''' invalid entry raises a warning but does not stop the method: that setting keeps its previous
    ''' value, and the other settings and the save still go ahead.
    ''' </summary>
    Sub AddUserSettings()
        mySettings.FindDrawings = chkFindDrawings.Checked
        mySettings.AcadIniFile = txtAcadTemplateFile.Text
        mySettings.Plaatuitslag = txtExtendsExpression.Text
        mySettings.CreateExtends = chkCreateExtends.Checked
        mySettings.DWGFormat = CStr(cboDWGFormat.SelectedItem)
        mySettings.LinkDXF = chkLinkDXF.Checked
        mySettings.InsertBendInfo = chkInsertBendInfo.Checked
        mySettings.InsertFileName = chkInsertFileName.Checked
        ' IsNumeric guards CDbl. For "12" the X position becomes 12; for "abc" a warning is shown
        ' and DXFtextPosX keeps its old value.
        If IsNumeric(txtTextPosX.Text) Then
            Dim posX As Double = CDbl(txtTextPosX.Text)
            mySettings.DXFtextPosX = posX
        Else
            Msg.Warning("Value For Pos x Is Not numeric." & vbCrLf & "Please enter a number.", grpPropertiesTextPosition.Text)
        End If
        If IsNumeric(txtTextPosY.Text) Then
            Dim posY As Double = CDbl(txtTextPosY.Text)
            mySettings.DXFtextPosY = posY
        Else
            Msg.Warning("Value For Pos y Is Not numeric." & vbCrLf & "Please enter a number.", grpPropertiesTextPosition.Text)
        End If
        mySettings.DXFMiddleText = chkDXFtextMid.Checked
        ' The numeric up-down Value is a Decimal and is converted to Double for storage.
        mySettings.DXFtextHeightBend = CDbl(txtBendDXFsize.Value)
        mySettings.DXFtextHeight = CDbl(txtDXFsize.Value)
        mySettings.BendDirection = chkBendDirection.Checked
        mySettings.PrefixBendUp = txtPrefixBendUp.Text
        mySettings.PrefixBendDown = txtPrefixBendDown.Text
        mySettings.BendAngle = chkBendAngle.Checked
        mySettings.BendRadius = chkBendRadius.Checked
        mySettings.kFactor = chkKfactor.Checked
        ' "Custom...." is the placeholder that PropertiesList adds last. If it is still selected,
        ' no field name was entered, so the previous field is kept.
        If cboPropertyField.Text = "Custom...." Then
            Msg.Warning("iProperty field For expression Is missing!" & vbCrLf & "Please enter a custom name.", TabPage7.Text)
        Else
            mySettings.PlaatuitslagField = cboPropertyField.Text
        End If
        If cboPropertyField2.Text = "Custom...." Then
            Msg.Warning("iProperty field For DXF Is missing!" & vbCrLf & "Please enter a custom name.", grp2Tab6.Text)
        Else
            mySettings.DXFPropertyField = cboPropertyField2.Text
        End If
        If cboQtyPropertyField.Text = "Custom...." Then
            Msg.Warning("iProperty field For Quantity Is missing!" & vbCrLf & "Please enter a custom name.", grpipropertyQtyField.Text)
        Else
            mySettings.QtyPropertyField = cboQtyPropertyField.Text
        End If
        ' Stores the list position, not the text. With nothing selected, this is -1.
        mySettings.ExtendsDisplayPrecision = cboExtendsDisplay.SelectedIndex()
        mySettings.Fractions = rbnFractional.Checked
        mySettings.PDFSheetRange = rbnPDFCurrentSheet.Checked
        ' Check states are stored as integers: Convert.ToInt32 gives 1 for checked and 0 for
        ' unchecked.
        mySettings.PDFColorsBlack = Convert.ToInt32(chkPDFColors.Checked)
        mySettings.PDFLineWeights = Convert.ToInt32(chkPDFLineWeights.Checked)
        ' Drops the last four characters of the shown text to get the number, so "300 dpi" becomes
        ' "300" and then 300. Text shorter than four characters makes Substring throw.
        mySettings.PDFResolution = Convert.ToInt32(cboPDFResolution.Text.Substring(0, cboPDFResolution.Text.Length - 4))
        mySettings.PartsListSheetMetalInsert = chkInsertSheetMetalPartsList.Checked
        mySettings.PartsListSheetMetal = txtInsertSheetMetalPartsList.Text
        mySettings.CreateBendLines = chkCreateBendLines.Checked
        mySettings.PrintQTYtoPDF = chkPrintQTYonPDF.Checked
        mySettings.FolderStructurePDF1 = chkFolderStructurePDF1.Checked
        mySettings.FolderStructurePDF2 = chkFolderStructurePDF2.Checked
        mySettings.ApprenticePrinter = cboPrinter.Text
        mySettings.ApprenticeFolder = txtApprenticePDF.Text
        mySettings.HolesCreateMarker = chkHolesCreateMarker.Checked
        mySettings.HolesDecreaseSize = chkHolesDecreaseSize.Checked
        mySettings.HolesDecrease = CDbl(txtDecreaseHoleSize.Value)
        mySettings.HolesPercentage = CInt(txtPercentsHoles.Value)
        mySettings.HolesThreadPercentage = CInt(txtPercentsThreadHoles.Value)
        mySettings.HolesMarkerSize = CDbl(txtHolesMarkerSize.Value)
        mySettings.HolesMarkerCross = rbnHolesMarkerCross.Checked
        mySettings.ThreadHolesMarkerCross = rbnThreadHolesMarkerCross.Checked
        mySettings.ThreadHolesMarkerDecrease = rbnHolesMarkerDecrease.Checked
        mySettings.ThreadHolesMarker34 = rbnThreadHolesMarker34.Checked
        mySettings.SaveMySettings(Me.Name) 'Save the current UI layout of this form
    End Sub


    ''' <summary>
    ''' Builds the work center grid from eleven fixed rows, then one row per Workcenter node in the
    ''' XML file, then the check marks from mySettings. Column 0 is checked for rows whose Tag is
    ''' not in InvisibleFilters. Column 1 marks the row whose Tag equals FilterIndex. Column 2 holds
    ''' the name and Tag, column 3 the Edit Filter button, column 4 the category.
    ''' </summary>
    Public Sub LoadSettingsWorkCenters()
        ' Only this first row passes True, so only its column 0 check box is locked.
        AddWorkCenter(lng("Sheet Metal Parts"), "Sheet Metal", "1", True)
        AddWorkCenter(lng("Folded Sheet Metal Parts"), "Sheet Metal", "2")
        AddWorkCenter(lng("Flat Sheet Metal Parts"), "Sheet Metal", "3")
        AddWorkCenter(lng("Threaded Sheet Metal Parts"), "Sheet Metal", "203")
        AddWorkCenter(lng("Library Parts"), "All", "4")
        AddWorkCenter(lng("All Parts"), "All", "200")
        AddWorkCenter(lng("All Parts (no Sheet Metal)"), "All", "201")
        AddWorkCenter(lng("Drawings"), "Drawings", "202")
        AddWorkCenter(lng("Frame Generator Parts"), "Structures", "204")
        AddWorkCenter(lng("Content Center Parts"), "All", "205")
        AddWorkCenter(lng("Active Drawings"), "Drawings", "206")

        Dim cell As New DataGridViewButtonCell
        cell.FlatStyle = FlatStyle.Standard

        If IO.File.Exists(workcentersXMLFile) Then
            Dim XmlDoc As New XmlDocument
            XmlDoc.Load(workcentersXMLFile)

            Dim nodes As XmlNodeList = XmlDoc.SelectNodes("Workcenters/Workcenter")
            ' i is the index of the row that Rows.Add creates. When the grid keeps its empty new
            ' row at the end, Rows.Count is 12 after the fixed rows, so i starts at 11. The first
            ' file row then gets Tag (11 - 6) = "5", the next "6", and so on.
            Dim i As Integer = dgvWorkCenters.Rows.Count - 1

            For Each ChildNode As XmlNode In nodes
                dgvWorkCenters.Rows.Add()
                ' The node's first attribute, whatever its name, becomes the display name. The
                ' optional Type attribute fills the category column.
                dgvWorkCenters.Rows(i).Cells(2).Value = ChildNode.Attributes(0).Value
                dgvWorkCenters.Rows(i).Cells(2).Tag = (i - 6).ToString
                cell = New DataGridViewButtonCell
                cell.FlatStyle = FlatStyle.Standard
                cell.Value = "Edit Filter"
                dgvWorkCenters.Rows(i).Cells(3) = cell

                If ChildNode.Attributes("Type") IsNot Nothing Then
                    dgvWorkCenters.Rows(i).Cells(4).Value = ChildNode.Attributes("Type").Value
                End If
                i += 1
            Next
        End If

        ' Only the first row whose Tag matches FilterIndex is marked; the loop stops there.
        For Each row As DataGridViewRow In dgvWorkCenters.Rows
            If row.Cells(2).Tag = mySettings.FilterIndex.ToString Then
                dgvWorkCenters.Rows(row.Index).Cells(1).Value = True
                Exit For
            End If
        Next

        ' InvisibleFilters is a comma-separated list of Tags. "2,203" leaves the Folded and
        ' Threaded rows unchecked and checks all the others. Rows without a Tag, such as the empty
        ' new row, are skipped.
        Dim words() As String = Split(mySettings.InvisibleFilters, ",")
        For Each row As DataGridViewRow In dgvWorkCenters.Rows
            If row.Cells(2).Tag = Nothing Then Continue For

            If Not words.Contains(CStr(row.Cells(2).Tag)) Then
                dgvWorkCenters.Rows(row.Index).Cells(0).Value = True
            End If
        Next

        ' Count - 2 stops before the grid's last row, the empty new row, so only real rows are
        ' locked.
        Dim nr As Integer = dgvWorkCenters.Rows.Count - 2
        For j As Integer = 0 To nr
            dgvWorkCenters.Rows(j).Cells(2).ReadOnly = True 'Item Field
            dgvWorkCenters.Rows(j).Cells(4).ReadOnly = True 'Category Field
            ' The 11 built-in rows (0 to 10) lock the Edit Filter cell; rows from the file stay editable.
            If j <= 10 Then dgvWorkCenters.Rows(j).Cells(3).ReadOnly = True 'Edit Filter Button
        Next
    End Sub

    ''' <summary>
    ''' Appends one fixed row: the name goes in column 2 with the filter number as its Tag, and the
    ''' category goes in column 4. The row is drawn in gray, and readOnlyCell0 locks its column 0
    ''' check box.
    ''' </summary>
    Private Sub AddWorkCenter(ByVal text As String, ByVal category As String,
                              ByVal tag As String, Optional readOnlyCell0 As Boolean = False)
        Dim index As Integer = dgvWorkCenters.Rows.Add()

        With dgvWorkCenters.Rows(index)
            .Cells(2).Value = lng(text)
            .Cells(4).Value = category
            .Cells(2).Tag = tag
            .Cells(0).ReadOnly = readOnlyCell0
            .DefaultCellStyle.ForeColor = Color.Gray
        End With
    End Sub


    'Make a list of all iproperties to be added to combobox
    Sub PropertiesList(ByVal oType As Integer)
        ' Rebuilds the shared strProperties list from scratch. For oType 0 the standard names are
        ' sorted. For oType 1 the names from Qty to Bend Indicator are added first and then
        ' everything is sorted. In both cases "Custom...." is added after the sort, so it stays
        ' last. Any other oType leaves the standard names unsorted and without "Custom....".
        strProperties.Clear()

        'User Properties
        strProperties.Add("Title")
        strProperties.Add("Subject")
        strProperties.Add("Author")
        strProperties.Add("Keywords")
        strProperties.Add("Comments")
        strProperties.Add("Revision Number")
        strProperties.Add("Category")
        strProperties.Add("Manager")
        strProperties.Add("Company")

        'Project Properties
        strProperties.Add("Part Number")
        strProperties.Add("Project")
        strProperties.Add("Cost Center")

        'Status Properties
        strProperties.Add("Checked By")
        strProperties.Add("Engr Approved By")
        strProperties.Add("User Status")
        strProperties.Add("Description")
        strProperties.Add("Vendor")
        strProperties.Add("Mfg Approved By")
        strProperties.Add("Designer")
        strProperties.Add("Engineer")
        strProperties.Add("Authority")

        'IMAutomation Properties
        strProperties.Add("Stock Number")

        If oType = 0 Then
            strProperties.Sort()
            strProperties.Add("Custom....")

        ElseIf oType = 1 Then
            'Custom Properties
            strProperties.Add("Qty")
            strProperties.Add("Thickness")
            strProperties.Add("Job Number")
            strProperties.Add("Item")
            strProperties.Add("Material")
            strProperties.Add("File Name")
            strProperties.Add("Dimensions")
            strProperties.Add("Bend Indicator")

            strProperties.Sort()
            strProperties.Add("Custom....")
        End If

    End Sub

End Class
