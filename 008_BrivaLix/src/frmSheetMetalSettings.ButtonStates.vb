' Wires the settings form so that editing a tracked control enables btnApplySettings, which serves
' as the form's dirty flag, and so that checkboxes, radio buttons and combos switch their
' dependent controls on and off. Switching the layer configuration zeroes the trim-bend values,
' reloads cfg through helper, refills the layer grid and then leaves Apply disabled until the next
' edit. It also writes the unfold grid to a semicolon-separated file and exports the public
' properties of mySettings as type;name;value lines, which import reads back through reflection. A
' group of builder functions creates XML elements with fixed attribute sets, and nodeExist looks
' elements up again by their ID attribute.
Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Xml
Imports EldevoDXF

Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recurses through the whole control tree, so controls inside group boxes, panels and tab
    ''' pages are hooked as well. Each TextBox, ComboBox, CheckBox and RadioButton is hooked unless
    ''' its Tag reads "NoDirty". Calling this twice on the same parent attaches the handler twice.
    ''' </summary>
    Private Sub RegisterDirtyHandlers(parent As Control)

        For Each childCtrl As Control In parent.Controls
            If (TypeOf childCtrl Is TextBox) Then
                'skip if no dirty tag
                Dim txtCtrl As TextBox = childCtrl
                ' For an untagged control, Tag?.ToString() gives Nothing, and VB compares Nothing
                ' as an empty string, so untagged controls count as not "NoDirty" and are hooked.
                If txtCtrl.Tag?.ToString() <> "NoDirty" Then
                    AddHandler txtCtrl.TextChanged, AddressOf ControlChanged '- textBoxes
                End If
            ElseIf (TypeOf childCtrl Is ComboBox) Then
                Dim cboCtrl As ComboBox = childCtrl
                If cboCtrl.Tag?.ToString() <> "NoDirty" Then
                    AddHandler cboCtrl.SelectedIndexChanged, AddressOf ControlChanged '- degCombo
                End If
            ElseIf TypeOf childCtrl Is CheckBox Then
                Dim chkCtrl As CheckBox = childCtrl
                If chkCtrl.Tag?.ToString() <> "NoDirty" Then
                    AddHandler chkCtrl.CheckedChanged, AddressOf ControlChanged '- checkPreTarget
                End If
            ElseIf TypeOf childCtrl Is RadioButton Then
                Dim rbnCtrl As RadioButton = childCtrl
                If rbnCtrl.Tag?.ToString() <> "NoDirty" Then
                    AddHandler rbnCtrl.CheckedChanged, AddressOf ControlChanged '- radio buttons
                End If
            ElseIf TypeOf childCtrl Is DataGridView Then
                Dim dgv As DataGridView = childCtrl
                ' Grids have no Tag check, so an edit to any cell of any grid under the parent
                ' enables Apply.
                AddHandler dgv.CellValueChanged, AddressOf ControlChanged '-entire table
            End If

            ' Recursion runs for every child that has children, whether or not that child was
            ' hooked itself.
            If childCtrl.HasChildren Then
                RegisterDirtyHandlers(childCtrl)
                '- finds controls within group-boxes etc
            End If


        Next
    End Sub
    ''' <summary>
    ''' VB's relaxed delegate conversion lets this single EventArgs signature serve TextChanged,
    ''' SelectedIndexChanged, CheckedChanged and the grid's CellValueChanged.
    ''' </summary>
    Public Sub ControlChanged(ByVal sender As Object, ByVal e As EventArgs)
        btnApplySettings.Enabled = True
    End Sub

    Private Sub PercentValueChanged(sender As Object, e As EventArgs)
        ' Each max label appears only when its value equals exactly 120; any other value hides it.
        lblClearHolesMax.Visible = If(txtPercentsHoles.Value = 120, True, False)
        lblClearThreadHolesMax.Visible = If(txtPercentsThreadHoles.Value = 120, True, False)
        btnApplySettings.Enabled = True
    End Sub


#Region "Set Properties to Buttons"

    ''' <summary>
    ''' The dialog opens pre-filled with cfg's current offset and lengths, and only when the box is
    ''' checked. Values are copied back only on OK, so Cancel keeps the old numbers.
    ''' </summary>
    Public Sub SetBendLayersXMLclick()
        Dim frmTrim As New frmTrimBendLines
        frmTrim.trimOffset = cfg.TrimBendLines.BendOffset
        frmTrim.lengthUp = cfg.TrimBendLines.BendUpLength
        frmTrim.lengthDown = cfg.TrimBendLines.BendDownLength

        If chkTrimBendLines.Checked = True Then
            chkTrimBendLines.Text = "Trim Bend Lines On"
            If frmTrim.ShowDialog = DialogResult.OK Then
                cfg.TrimBendLines.BendOffset = frmTrim.trimOffset
                cfg.TrimBendLines.BendUpLength = frmTrim.lengthUp
                cfg.TrimBendLines.BendDownLength = frmTrim.lengthDown

            End If
        Else
            chkTrimBendLines.Text = "Trim Bend Lines Off"
        End If
        ' The checked state is stored in both branches. Unchecking turns the feature off but
        ' leaves the previous offset and lengths in cfg.
        cfg.TrimBendLines.SetValue = chkTrimBendLines.Checked

        btnApplySettings.Enabled = True

    End Sub
    ''' <summary>
    ''' Order matters here. The trim values are zeroed and helper.ExportConfig is set before
    ''' LoadConfig, so the reload reads the newly chosen configuration.
    ''' </summary>
    Public Sub SetButtonsLayerConfig(sender As Object, e As EventArgs)
        oLconfig = cboLayerConfig.SelectedItem.ToString
        cfg.TrimBendLines.BendOffset = 0
        cfg.TrimBendLines.BendUpLength = 0
        cfg.TrimBendLines.BendDownLength = 0
        helper.ExportConfig = oLconfig
        ' The handler is detached while SelectedItem is restored on the reloaded combo, so that
        ' assignment does not run this method again recursively.
        RemoveHandler cboLayerConfig.SelectedIndexChanged, AddressOf SetButtonsLayerConfig
        cfg = helper.LoadConfig(False)
        cboLayerConfig.SelectedItem = oLconfig
        AddHandler cboLayerConfig.SelectedIndexChanged, AddressOf SetButtonsLayerConfig
        ' The grid is emptied before ReadLayerXML adds rows; without this, rows from the previous
        ' configuration would stay and the new ones would be appended below them.
        dgvLayers.Rows.Clear()
        btnDeleteConfig.Enabled = False
        grpLayers.Text = lng("Layers") & " [" & oLconfig & "]"
        Me.Text = "Publish Tool Settings " & " [" & oLconfig & "]"
        ReadLayerXML(oLayerXMLfile, oLconfig)
        Tab4Select(tPath)
        ReadFromEldevoLib(oLconfig)
        ' Only a configuration other than "Default" can be deleted.
        If cboLayerConfig.SelectedItem <> "Default" Then
            btnDeleteConfig.Enabled = True
        End If
        ' Apply is disabled last because the loading steps above can enable it, for example
        ' ReadLayerXML does so when the layer file is missing.
        btnApplySettings.Enabled = False
    End Sub
    Public Sub EnablePartsList()
        txtInsertSheetMetalPartsList.Enabled = chkInsertSheetMetalPartsList.Checked
    End Sub
    ''' <summary>
    ''' The three property-text groups follow chkInsertFileName together.
    ''' </summary>
    Public Sub SetButtons6()

        If chkInsertFileName.Checked = True Then
            grpPropertiesText.Enabled = True
            grpPropertiesTextStyle.Enabled = True
            grpPropertiesTextPosition.Enabled = True
        Else
            grpPropertiesText.Enabled = False
            grpPropertiesTextStyle.Enabled = False
            grpPropertiesTextPosition.Enabled = False
        End If
        btnApplySettings.Enabled = True

    End Sub
    Public Sub SetButtons6a()
        If chkInsertBendInfo.Checked = True Then
            grpBendProperties.Enabled = True
            grpBendProperties.Enabled = True
        Else
            grpBendProperties.Enabled = False
            grpBendProperties.Enabled = False
        End If
        btnApplySettings.Enabled = True
    End Sub
    ''' <summary>
    ''' Besides marking the form dirty, sets bCheckLinearCSV. DeleteMenuItemClick calls this after
    ''' removing an unfold-list row.
    ''' </summary>
    Public Sub SetButtons7()
        bCheckLinearCSV = True
        btnApplySettings.Enabled = True
    End Sub
    ''' <summary>
    ''' Makes column 1 of dgvWorkCenters act like a radio group. With rows 0 to 3 and the current
    ''' cell at row 2, column 1, rows 0, 1 and 3 are set to False. The current row's own value is
    ''' not touched here.
    ''' </summary>
    Public Sub SetButtons8()
        If dgvWorkCenters.CurrentCell.ColumnIndex = 1 Then
            'boolean cell click - uncheck all other rows

            For Each row As DataGridViewRow In dgvWorkCenters.Rows
                If row.Index <> dgvWorkCenters.CurrentCell.RowIndex Then
                    row.Cells(1).Value = False
                End If
            Next
        End If
        btnApplySettings.Enabled = True
    End Sub
    Public Sub SetButtons9()
        If chkBendDirection.Checked = True Then

            txtPrefixBendUp.Enabled = True
            txtPrefixBendDown.Enabled = True
        Else
            txtPrefixBendUp.Enabled = False
            txtPrefixBendDown.Enabled = False
        End If
        btnApplySettings.Enabled = True
    End Sub
    ''' <summary>
    ''' This is the inverse of the other toggles: when the text is centred, the manual X and Y
    ''' position boxes are disabled.
    ''' </summary>
    Public Sub SetButtons10()
        If chkDXFtextMid.Checked = True Then
            txtTextPosX.Enabled = False
            txtTextPosY.Enabled = False
        Else
            txtTextPosX.Enabled = True
            txtTextPosY.Enabled = True
        End If
        btnApplySettings.Enabled = True
    End Sub
    Public Sub SetButtons12()
        If chkHolesCreateMarker.Checked = True Then
            pnlClearHoles.Enabled = True
        Else
            pnlClearHoles.Enabled = False
        End If
        btnApplySettings.Enabled = True
    End Sub
    Public Sub SetButtons13()
        If chkHolesDecreaseSize.Checked = True Then
            pnlThreadHoles.Enabled = True
        Else
            pnlThreadHoles.Enabled = False
        End If
        btnApplySettings.Enabled = True
    End Sub

    ''' <summary>
    ''' Each of the two radio buttons controls its own box independently. SetButtons15 repeats only
    ''' the second half.
    ''' </summary>
    Public Sub SetButtons14()
        If rbnHolesMarkerRound.Checked = True Then
            txtHolesMarkerSize.Enabled = True
        Else
            txtHolesMarkerSize.Enabled = False
        End If
        If rbnHolesMarkerDecrease.Checked = True Then
            txtDecreaseHoleSize.Enabled = True
        Else
            txtDecreaseHoleSize.Enabled = False
        End If
        btnApplySettings.Enabled = True
    End Sub
    Public Sub SetButtons15()
        If rbnHolesMarkerDecrease.Checked = True Then
            txtDecreaseHoleSize.Enabled = True
        Else
            txtDecreaseHoleSize.Enabled = False
        End If
        btnApplySettings.Enabled = True
    End Sub

    ''' <summary>
    ''' Clears the prefix and suffix boxes. The list selection is kept only while the selected
    ''' item's text matches the property in the combo; for example, item "Description" with combo
    ''' "Title" loses its selection. Only the first selected index is checked, and unlike its
    ''' neighbours this method does not enable Apply. The next three methods apply the same pattern
    ''' to the DXF text, PDF and STEP lists.
    ''' </summary>
    Public Sub SetButtons17() '- sm file naming
        txtPrefixSmFileNaming.Text = ""
        txtSuffixSmFileNaming.Text = ""
        If lvwSheetMetalFileNaming.SelectedItems.Count > 0 Then
            Dim pos As Integer = lvwSheetMetalFileNaming.SelectedIndices(0)
            If lvwSheetMetalFileNaming.Items(pos).Text <> cboPropertySmFileNaming.Text Then lvwSheetMetalFileNaming.SelectedItems.Clear()
        End If
    End Sub
    Public Sub SetButtons17a() '- dxf text naming
        txtPrefixOnDXF.Text = ""
        txtSuffixOnDXF.Text = ""
        If lvwPropertiesText.SelectedItems.Count > 0 Then
            Dim pos As Integer = lvwPropertiesText.SelectedIndices(0)
            If lvwPropertiesText.Items(pos).Text <> cboPropertyOnDXF.Text Then lvwPropertiesText.SelectedItems.Clear()
        End If
    End Sub
    Public Sub SetButtons17b() '- pdf naming
        txtPrefixPdfFileNaming.Text = ""
        txtSuffixPdfFileNaming.Text = ""
        If lvwPdfFileNaming.SelectedItems.Count > 0 Then
            Dim pos As Integer = lvwPdfFileNaming.SelectedIndices(0)
            If lvwPdfFileNaming.Items(pos).Text <> cboPropertyPdfFileNaming.Text Then lvwPdfFileNaming.SelectedItems.Clear()
        End If
    End Sub
    Public Sub SetButtons17c() '- step naming
        txtPrefixStepFileNaming.Text = ""
        txtSuffixStepFileNaming.Text = ""
        If lvwStepFileNaming.SelectedItems.Count > 0 Then
            Dim pos As Integer = lvwStepFileNaming.SelectedIndices(0)
            If lvwStepFileNaming.Items(pos).Text <> cboPropertyStepFileNaming.Text Then lvwStepFileNaming.SelectedItems.Clear()
        End If
    End Sub

    Public Sub SetButtons18()
        ' Only the exact, case-sensitive text "NONE" disables the PDF path, the browse button and
        ' the label.
        If cboPrinter.Text = "NONE" Then
            txtApprenticePDF.Enabled = False
            btnBrowse.Enabled = False
            lblapprenticePrint.Enabled = False
        Else


            txtApprenticePDF.Enabled = True
            btnBrowse.Enabled = True
            lblapprenticePrint.Enabled = True
        End If
        btnApplySettings.Enabled = True


    End Sub
#End Region

#Region "Layers"
    ''' <summary>
    ''' Shows the hint only when DataGridView2 is read-only; otherwise it does nothing.
    ''' </summary>
    Public Sub SetMessage1()
        If DataGridView2.ReadOnly = True Then MessageBox.Show("Table is read only." & vbNewLine & "Change styles library setting to 'Read-Write'", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' A right-click on a row header builds a new menu and assigns it to the grid, and the grid
    ''' then shows it for that click. Right-clicks elsewhere do not clear the assignment, so the
    ''' last menu that was built stays attached.
    ''' </summary>
    Private Sub DataGridView2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView2.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim hti As DataGridView.HitTestInfo = Me.DataGridView2.HitTest(e.X, e.Y)

            'a menu strip
            If hti.Type = DataGridViewHitTestType.RowHeader Then
                ' Add the new ContextMenuStrip.
                Dim cms As New ContextMenuStrip

                cms.RenderMode = ToolStripRenderMode.System
                cms.ShowImageMargin = True

                DataGridView2.ContextMenuStrip = cms

                'Add an item to the menu strip.
                Dim tsi As New ToolStripMenuItem("Remove row",
                     Nothing,
                     New EventHandler(AddressOf DeleteMenuItemClick))

                cms.Items.Add(tsi)
                cms.Items(0).Image = myIcons.GetIcon("Delete")
                ' On a read-only grid the item stays visible but disabled.
                If DataGridView2.ReadOnly = True Then
                    cms.Items(0).Enabled = False
                End If
            End If
        End If
    End Sub
    Private Sub DeleteMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Only the first selected row is removed; the empty new-row placeholder cannot be.
        If DataGridView2.SelectedRows.Count > 0 AndAlso Not DataGridView2.SelectedRows(0).IsNewRow Then
            Dim row As System.Windows.Forms.DataGridViewRow
            row = DataGridView2.SelectedRows(0)
            DataGridView2.Rows.Remove(row)
        End If

        ' Marks the unfold list as changed and enables Apply after the removal.
        SetButtons7()

    End Sub
    ''' <summary>
    ''' Writes each row as "name;value" using utf8WithoutBom. A message box appears once for every
    ''' non-numeric row.
    ''' </summary>
    Public Sub CreateUnfoldList()
        Try
            ' The file is overwritten, not appended to. A row with a non-numeric value is left out,
            ' and the rows after it are still written.
            Dim w As New StreamWriter(CSVfileLinear, False, utf8WithoutBom)
            ' RowCount - 2 leaves out the last row, which is the grid's new-row placeholder; with
            ' RowCount 5, rows 0 to 3 are written.
            For i = 0 To DataGridView2.RowCount - 2
                If IsNumeric(DataGridView2.Rows(i).Cells(1).Value) = True Then
                    w.WriteLine(DataGridView2.Rows(i).Cells(0).Value & ";" & DataGridView2.Rows(i).Cells(1).Value)
                Else
                    MessageBox.Show("Value is not numeric." & vbNewLine & "Please enter a number.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Continue For
                End If

            Next
            w.Close()
        Catch ex As Exception
                ' Any exception, whatever its cause, is reported with this read-only or in-use
                ' message.
                MessageBox.Show("Unable update unfold list" & vbNewLine & "File is read only or in use.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btnOpenBendFolder_Click(sender As Object, e As EventArgs) Handles btnOpenBendFolder.Click

        ' The folder is appended to DesignDataPath with no separator, so DesignDataPath has to end
        ' in one.
        Dim folder As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Bend Tables"

        Dim folderOpen As Boolean = False

        Dim shColl As New SHDocVw.ShellWindows

        For Each window As SHDocVw.InternetExplorer In shColl
            ' EndsWith here is case-sensitive, so only windows whose FullName ends in lowercase
            ' "explorer.exe" are checked.
            If window.FullName.EndsWith("explorer.exe") Then
                Try
                    ' A window whose LocationURL is empty or not an absolute URI makes the Uri
                    ' constructor throw; the empty Catch skips that window.
                    Dim myUri As New Uri(window.LocationURL)
                    ' LocalPath decodes escapes such as %20, so the space in "Bend Tables" matches
                    ' the plain folder string; the comparison is otherwise exact.
                    If myUri.LocalPath = folder Then
                        NativeMethods.ShowWindow(window.HWND, NativeMethods.ShowWindowCommand.Restore)
                        folderOpen = True
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            End If
        Next

        ' An existing window is restored; otherwise a new Explorer is started. The form closes in
        ' both cases.
        If folderOpen = False Then Process.Start("explorer.exe", folder)
        Close()

    End Sub
#End Region
    Private Sub btnExportSettings_Click(sender As Object, e As EventArgs) Handles btnExportSettings.Click

        Dim sfdPartsList As New SaveFileDialog With {
            .DefaultExt = ".EldeVoSettings",
            .Filter = "BrivaLix Settings (*.EldeVoSettings)|*EldeVoSettings",
            .FileName = "Publish Tool.EldeVoSettings",
            .InitialDirectory = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Eldevo\"
        }
        If sfdPartsList.ShowDialog() <> DialogResult.OK Then Return

        Dim delimiter As String = ";"
        Using writer As New StreamWriter(sfdPartsList.FileName)
            ' Each readable public instance property becomes one "type;name;value" line, and
            ' Nothing is written as "(null)". A property whose getter throws, including an indexed
            ' property read with no index, is skipped silently.
            Dim properties As PropertyInfo() = mySettings.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            For Each prop As PropertyInfo In properties
                Try
                    Dim value As Object = prop.GetValue(mySettings, Nothing)
                    Dim valueOut As String = If(value Is Nothing, "(null)", value.ToString())
                    ' Numbers are written with the current culture's ToString, which is why import
                    ' normalises the decimal separator.
                    writer.WriteLine(prop.PropertyType.ToString() & delimiter & prop.Name & delimiter & valueOut)
                Catch
                    'do nothing...
                End Try
            Next
        End Using

        MessageBox.Show("Settings has been saved.", "Publish Tool Settings", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
    Private Sub btnImportSettings_Click(sender As Object, e As EventArgs) Handles btnImportSettings.Click

        Dim ofdPartsList As New OpenFileDialog With {
            .Filter = "BrivaLix Settings (*.EldeVoSettings)|*EldeVoSettings"
        }
        If ofdPartsList.ShowDialog() <> DialogResult.OK Then Return

        'Culture Setting (dot/comma)
        Dim CultureNumber As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        Using reader As New StreamReader(ofdPartsList.FileName)
            ' Peek returns -1 at end of file, which ends the loop.
            While reader.Peek() > 0
                Dim lineValues As String() = reader.ReadLine().Split(";"c)
                ' The full type name chosen at export decides the conversion. Color lines and any
                ' type not listed are read but ignored.
                Select Case lineValues(0)
                    Case "System.Boolean"
                        getSetting(lineValues(1), CBool(lineValues(2)))
                    Case "System.String"
                        getSetting(lineValues(1), lineValues(2))
                    Case "System.Int32"
                        getSetting(lineValues(1), CInt(lineValues(2)))
                    Case "System.Double"
                        'Culture dot/comma
                        Dim cultureValue As String = lineValues(2).Replace(".", CultureNumber).Replace(",", CultureNumber)
                        getSetting(lineValues(1), CDbl(cultureValue))
                    Case "System.Drawing.Color"
                End Select
            End While
        End Using

        'write
        mySettings.SaveMySettings("frmSheetMetalExport")
        mySettings.SaveMySettings("frmSheetMetalSettings")
        mySettings.SaveMySettings("frmPrinter")

        MessageBox.Show("Import of settings successfull", "Publish Tool Settings", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Close()


    End Sub
    ''' <summary>
    ''' Sets the public property whose name matches n1 exactly, case-sensitively, to val. An unknown
    ''' name changes nothing, and a failed set, such as a type mismatch or a property with no
    ''' setter, is swallowed so the rest of the import continues.
    ''' </summary>
    Public Sub getSetting(n1 As String, val As Object)

        Dim properties As PropertyInfo() = mySettings.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each prop As PropertyInfo In properties
            Try
                If prop.Name = n1 Then

                    prop.SetValue(mySettings, val)
                End If
            Catch
                'do nothing...
            End Try
        Next

    End Sub
    ''' <summary>
    ''' Declared without an As clause, so callers receive the element typed as Object.
    ''' </summary>
    Private Function MaakConfiguratie(xmlDoc As System.Xml.XmlDocument, ConfigName As String)
        Return xmlDoc.CreateElement(ConfigName)
    End Function

    ''' <summary>
    ''' Builds a Layer element whose attributes are always in the order InternalName, Name, Status,
    ''' Color; Kleurnummer supplies the Color value.
    ''' </summary>
    Private Function MaakLayer(xmlDoc As System.Xml.XmlDocument, InternalName As String, Name As String, Status As String, Kleurnummer As String)
        Dim layer As Xml.XmlElement = xmlDoc.CreateElement("Layer")
        Dim MetaAttributeInternalName As Xml.XmlAttribute = xmlDoc.CreateAttribute("InternalName")
        Dim MetaAttributeName As Xml.XmlAttribute = xmlDoc.CreateAttribute("Name")
        Dim MetaAttributeStatus As Xml.XmlAttribute = xmlDoc.CreateAttribute("Status")
        Dim MetaAttributeColor As Xml.XmlAttribute = xmlDoc.CreateAttribute("Color")

        MetaAttributeInternalName.Value = InternalName
        MetaAttributeName.Value = Name
        MetaAttributeStatus.Value = Status
        MetaAttributeColor.Value = Kleurnummer
        layer.Attributes.Append(MetaAttributeInternalName)
        layer.Attributes.Append(MetaAttributeName)
        layer.Attributes.Append(MetaAttributeStatus)
        layer.Attributes.Append(MetaAttributeColor)

        Return layer
    End Function
    Private Function MaakFormat(xmlDoc As System.Xml.XmlDocument, DXF As String, STEP1 As String) As System.Xml.XmlNode
        Dim Format As Xml.XmlElement = xmlDoc.CreateElement("Format")
        Dim MetaAttributeDXF As Xml.XmlAttribute = xmlDoc.CreateAttribute("DXF")
        Dim MetaAttributeSTEP As Xml.XmlAttribute = xmlDoc.CreateAttribute("STEP")

        MetaAttributeDXF.Value = DXF
        MetaAttributeSTEP.Value = STEP1

        Format.Attributes.Append(MetaAttributeDXF)
        Format.Attributes.Append(MetaAttributeSTEP)

        Return Format
    End Function

    ''' <summary>
    ''' Adds one attribute per dictionary entry, in the dictionary's enumeration order, to an
    ''' element named by the caller; the commented line shows the resulting shape.
    ''' </summary>
    Private Function MaakText_test(ByVal xmlDoc As System.Xml.XmlDocument, ByVal _element As String, ByVal _dic As Dictionary(Of String, String)) As XmlNode

        '<PartsListCell ID="ProducedQuantity" Value="<Model.Quantity>PC" Location="H7"/>

        Dim node As XmlNode = xmlDoc.CreateElement(_element)
        Dim attr As XmlAttribute

        For Each kvp As KeyValuePair(Of String, String) In _dic
            attr = xmlDoc.CreateAttribute(kvp.Key)
            attr.Value = kvp.Value
            node.Attributes.Append(attr)
        Next
        Return node
    End Function
    Private Function InsertFileNameonExport(xmlDoc As System.Xml.XmlDocument, DXFlink As String, STEPlink As String, STEP2link As String) As System.Xml.XmlNode
        Dim insertNode As Xml.XmlElement = xmlDoc.CreateElement("InsertFileNameonExport")
        Dim MetaAttributeDXFlink As Xml.XmlAttribute = xmlDoc.CreateAttribute("InsertDXFlink")
        Dim MetaAttributeSTEPlink As Xml.XmlAttribute = xmlDoc.CreateAttribute("InsertSTEPlink")
        Dim MetaAttributeSTEP2link As Xml.XmlAttribute = xmlDoc.CreateAttribute("InsertSTEP2link")

        MetaAttributeDXFlink.Value = DXFlink
        MetaAttributeSTEPlink.Value = STEPlink
        MetaAttributeSTEP2link.Value = STEP2link

        insertNode.Attributes.Append(MetaAttributeDXFlink)
        insertNode.Attributes.Append(MetaAttributeSTEPlink)
        insertNode.Attributes.Append(MetaAttributeSTEP2link)

        Return insertNode
    End Function

    ''' <summary>
    ''' The element name comes from Location, so Location has to be a valid XML name or
    ''' CreateElement throws.
    ''' </summary>
    Private Function MaakTextOnDXF(xmlDoc As System.Xml.XmlDocument, strID As String, strValue As String, strSuffix As String, Location As String)

        Dim TextOnDXF As Xml.XmlElement = xmlDoc.CreateElement(Location)
        Dim AttributeID As Xml.XmlAttribute = xmlDoc.CreateAttribute("ID")
        Dim AttributeValue As Xml.XmlAttribute = xmlDoc.CreateAttribute("Value")
        Dim AttributeSuffix As Xml.XmlAttribute = xmlDoc.CreateAttribute("Suffix")

        AttributeID.Value = strID
        AttributeValue.Value = strValue
        AttributeSuffix.Value = strSuffix

        TextOnDXF.Attributes.Append(AttributeID)
        TextOnDXF.Attributes.Append(AttributeValue)
        TextOnDXF.Attributes.Append(AttributeSuffix)

        Return TextOnDXF
    End Function
    Private Function DrawingTemplate(xmlDoc As System.Xml.XmlDocument, oType As String, oFile As String, oConfig As String) As System.Xml.XmlNode
        Dim templateNode As Xml.XmlElement = xmlDoc.CreateElement("DrawingTemplate")
        Dim MetaAttributeType As Xml.XmlAttribute = xmlDoc.CreateAttribute("Type")
        Dim MetaAttributeFile As Xml.XmlAttribute = xmlDoc.CreateAttribute("File")
        Dim MetaAttributeConfig As Xml.XmlAttribute = xmlDoc.CreateAttribute("Config")

        MetaAttributeType.Value = oType
        MetaAttributeFile.Value = oFile
        MetaAttributeConfig.Value = oConfig

        templateNode.Attributes.Append(MetaAttributeType)
        templateNode.Attributes.Append(MetaAttributeFile)
        templateNode.Attributes.Append(MetaAttributeConfig)

        Return templateNode
    End Function

    ''' <summary>
    ''' Maps layer grid rows 0 to 10 to fixed internal names, for example row 5 to "Punch lines";
    ''' any other row returns Nothing.
    ''' </summary>
    Public Function oLayerInternalName(xRow As Integer) As String
        'internal layer name tab layer
        Dim iName As String
        Select Case xRow
            Case 0
                iName = "Contour lines"
            Case 1
                iName = "Bend-up lines"
            Case 2
                iName = "Bend-down lines"
            Case 3
                iName = "Feature lines front"
            Case 4
                iName = "Feature lines back"
            Case 5
                iName = "Punch lines"
            Case 6
                iName = "Sketch lines"
            Case 7
                iName = "Tangent lines"
            Case 8
                iName = "Hole lines"
            Case 9
                iName = "Interior lines"
            Case 10
                iName = "Text lines"
            Case Else
                iName = Nothing
        End Select
        Return iName
    End Function 'internal layer name tab layer

#Region "Read XKM Config"

    ''' <summary>
    ''' The rows come from cfg.Layers; oFile is used only to check whether it exists, and a missing
    ''' file enables Apply.
    ''' </summary>
    Public Sub ReadLayerXML(oFile As String, oConfig As String)

        If Not File.Exists(oFile) Then
            btnApplySettings.Enabled = True
        End If

        dgvLayers.Columns(0).HeaderText = lng("On")
        dgvLayers.Columns(1).HeaderText = lng("Description")
        dgvLayers.Columns(2).HeaderText = lng("Layer")
        dgvLayers.Columns(3).HeaderText = lng("Color")

        For Each itm As LayerItem In cfg.Layers
            Dim row As DataGridViewRow = dgvLayers.Rows(dgvLayers.Rows.Add())
            With row
                ' A Status of 1 means checked; any other value leaves the layer unchecked and
                ' greys the whole row below.
                Dim bPropStatus As Boolean = (If(itm.Status = 1, True, False))

                .Cells(0).Value = bPropStatus
                .Cells(1).Value = itm.InternalName
                .Cells(2).Value = itm.Name

                ' The On cell of the first row is read-only, so that layer cannot be switched off
                ' in the grid.
                If row.Index = 0 Then .Cells(0).ReadOnly = True

                ' A Color of 0 leaves the colour cell blank. Otherwise the number is handed to
                ' iProps, and the first three parts of the semicolon-separated string it returns
                ' are used as red, green and blue.
                If Not itm.Color = 0 Then
                    iProps.iColorRGB = itm.Color.ToString
                    Dim iColorArray As String() = iProps.iColorIndexRGB.Split(";"c)
                    Dim Farbe As Color = Color.FromArgb(iColorArray(0), iColorArray(1), iColorArray(2))

                    .Cells(3).Style.BackColor = Farbe
                    .Cells(3).Value = itm.Color
                    ' Dark swatches, with brightness below 0.5, get yellow text so the colour
                    ' number stays readable.
                    If Farbe.GetBrightness < 0.5 Then .Cells(3).Style.ForeColor = Color.Yellow
                End If
                If bPropStatus = False Then
                    .DefaultCellStyle.ForeColor = Color.Gray
                End If

            End With

        Next
        dgvLayers.Columns(3).DefaultCellStyle.SelectionBackColor = Color.Transparent

    End Sub

#End Region

#Region "Helper Functions"
    ''' <summary>
    ''' Returns the first node whose ID attribute equals oNode, or Nothing when none matches. Every
    ''' node in the list is expected to carry an ID attribute.
    ''' </summary>
    Public Function nodeExist(ByVal objNode2 As XmlNodeList, ByVal oNode As String) As XmlNode
        For Each xNode As XmlNode In objNode2
            If xNode.Attributes.GetNamedItem("ID").Value = oNode Then
                Return xNode
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds the ID/Value Setting element that nodeExist later finds by its ID.
    ''' </summary>
    Private Function MaakItem(xmlDoc As System.Xml.XmlDocument, Name As String, Value As String) As XmlNode
        Dim setting As Xml.XmlElement = xmlDoc.CreateElement("Setting")
        Dim MetaAttributeSourcePath As Xml.XmlAttribute = xmlDoc.CreateAttribute("ID")
        Dim MetaAttributeTargetPath As Xml.XmlAttribute = xmlDoc.CreateAttribute("Value")

        MetaAttributeSourcePath.Value = Name
        MetaAttributeTargetPath.Value = Value

        setting.Attributes.Append(MetaAttributeSourcePath)
        setting.Attributes.Append(MetaAttributeTargetPath)

        Return setting
    End Function
#End Region
End Class
