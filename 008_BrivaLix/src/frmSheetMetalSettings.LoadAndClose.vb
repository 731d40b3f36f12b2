' Prepares the publish-tool settings form from stored settings and the active Inventor project,
' restores its window position on load, and on close saves that position and works through queued
' Vault files. startPTsettings must run before the form is used: it loads settings, icons and
' language, checks the license, builds the project's DXF-layer and workcenter XML paths, loads the
' export configuration through Helper, and fills every control. SetHandlers and
' RegisterDirtyHandlers run last, so the values set before them raise no events to handlers those
' calls add. The Load handler parses the stored position string, and FormClosing writes it back.
#Region "Imports"
Imports System.ComponentModel
Imports System.IO
Imports Inventor
Imports EldevoDXF
Imports Microsoft
Imports EldevoHV23
Imports SheetMetalFolder = BrivaLix.Config.SheetMetalFolder
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
#End Region

Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' Base folder for the Languages data, the Lib\ files checked for optional features, and the
    ''' Handelingen folders. It is copied into _assyDoc, so it must be set before startPTsettings.
    ''' </summary>
    Friend Property AssemblyFolder As String
    Public Property _assyDoc As String
    ''' <summary>
    ''' License value handed to CheckLicense while the form is being prepared.
    ''' </summary>
    Friend Property SheetMetalLic As String
#End Region

#Region "Methods"

#Region "Public Methods"

    ''' <summary>
    ''' Fills the whole form in a fixed order. Settings and icons come first because almost every
    ''' later step reads mySettings or myIcons. The project paths and Helper config must exist
    ''' before the layer, bend-table and workcenter controls are filled. Handlers are attached only
    ''' at the end.
    ''' </summary>
    Public Sub startPTsettings()
        mySettings.ReadMySettings()
        myIcons.CommonFilesPath = CommonFilesPath
        myIcons.dpi = CInt(CreateGraphics().DpiX)
        myIcons.LoadFolder()
        Try
            ' A failure to load languages is ignored, and the form carries on with whatever lng
            ' already held.
            lng = New LanguagesLib.Languages(AssemblyFolder, "Languages")
        Catch ex As Exception
        End Try
        Dim projectFileVersion As String = IV.SoftwareVersion.DisplayVersion
        ' Keeps the first four characters of the display version, so "2023.1" gives "2023".
        ' FormClosing compares this value with 2021. Substring throws if the version text is
        ' shorter than four characters.
        iVersion = projectFileVersion.Substring(0, 4)

        Icon = myIcons.GetIconAsIcon("LogoPT")
        picSpline.Image = myIcons.GetIcon("Spline")
        Try
            lng.FromLanguageName(iProps.GetTaalBestand())
            SetTextLanguages()
        Catch ex As Exception
        End Try

        _assyDoc = AssemblyFolder
        CheckLicense(SheetMetalLic)
        TabPageSelect = TabPageSelect
        ' 99 and 199 both open the first tab, but only 99 also shows the job file-location group.
        ' Resetting to 0 lets the tab lookup at the end choose TabPage1.
        If TabPageSelect = 99 Then
            TabPageSelect = 0
            grpFileLocationJobs.Visible = True
        ElseIf TabPageSelect = 199 Then
            TabPageSelect = 0
        End If

        btnPDF24.Image = myIcons.GetIcon("PDF24")

        Dim sPath1 As String
        sPath1 = "C:\Program Files\PDF24\pdf24-Settings.exe"
        ' The PDF24 button appears only when the settings program exists at this fixed path. The
        ' path is kept in the button's Tag.
        If File.Exists(sPath1) Then
            btnPDF24.Visible = True
            btnPDF24.Tag = sPath1.ToString
        End If

        ' The print-quantity group is offered only when PdfSharp.dll is present in the add-in's
        ' Lib folder.
        If File.Exists(Path.Combine(AssemblyFolder, "Lib\PdfSharp.dll")) Then
            grpPrintQtyPDF.Visible = True
            btnPrintQtySettings.Image = myIcons.GetIcon("Settings16")
        End If

        oDesignProjectMgr = IV.DesignProjectManager
        ' The Vault flag later makes the bend-table grid editable and allows check-in on close.
        If oDesignProjectMgr.ActiveDesignProject.ProjectType = MultiUserModeEnum.kVaultMode Then
            _isVaultProject = True
        End If

        ' Both XML files live in an Eldevo subfolder of the active project's design data path.
        oLayerXMLfile = Path.Combine(oDesignProjectMgr.ActiveDesignProject.DesignDataPath, "Eldevo\DXFlayers.xml")
        workcentersXMLFile = Path.Combine(oDesignProjectMgr.ActiveDesignProject.DesignDataPath, "Eldevo\Workcenters.xml")
        helper = New Helper With {
            .IV = IV,
            .LayersXML = oLayerXMLfile
            }
        ' ExportConfig is assigned before LoadConfig(False) runs. The helper's AvailableConfigs
        ' later fills the layer-config combo.
        helper.ExportConfig = oLconfig
        cfg = helper.LoadConfig(False)


        ' Only these DXF versions can be chosen, listed newest first.
        cboDXFFormat.Items.AddRange(New Object() {"2018", "2013", "2010", "2007", "2004", "2000", "R12"})

        With mySettings
            chkInsertFileName.Checked = .InsertFileName
            grpPropertiesText.Enabled = .InsertFileName
            grpPropertiesTextStyle.Enabled = .InsertFileName
            grpPropertiesTextPosition.Enabled = .InsertFileName

            chkInsertBendInfo.Checked = .InsertBendInfo
            grpBendProperties.Enabled = .InsertBendInfo

        End With


        chkDXFtextMid.Checked = mySettings.DXFMiddleText
        txtBendDXFsize.Value = mySettings.DXFtextHeightBend
        txtDXFsize.Value = mySettings.DXFtextHeight
        txtTextPosY.Text = mySettings.DXFtextPosY
        txtTextPosX.Text = mySettings.DXFtextPosX
        ' The X/Y text position can be edited only while middle text is unchecked.
        txtTextPosX.Enabled = If(chkDXFtextMid.Checked = True, False, True)
        txtTextPosY.Enabled = If(chkDXFtextMid.Checked = True, False, True)

        chkInsertBendInfo.Checked = mySettings.InsertBendInfo
        grpBendProperties.Enabled = mySettings.InsertBendInfo
        chkBendDirection.Checked = mySettings.BendDirection
        txtPrefixBendUp.Enabled = mySettings.BendDirection
        txtPrefixBendDown.Enabled = mySettings.BendDirection

        txtPrefixBendUp.Text = mySettings.PrefixBendUp
        txtPrefixBendDown.Text = mySettings.PrefixBendDown

        chkBendAngle.Checked = mySettings.BendAngle
        chkBendRadius.Checked = mySettings.BendRadius
        chkKfactor.Checked = mySettings.kFactor


        chkLinkDXF.Checked = mySettings.LinkDXF


        txtExtendsExpression.Text = mySettings.Plaatuitslag
        chkCreateExtends.Checked = mySettings.CreateExtends
        cboDWGFormat.SelectedItem = mySettings.DWGFormat

        ' The stored precision is used directly as a list index. A value outside the combo's items
        ' throws.
        cboExtendsDisplay.SelectedIndex = mySettings.ExtendsDisplayPrecision

        rbnFractional.Checked = mySettings.Fractions
        rbnPDFCurrentSheet.Checked = mySettings.PDFSheetRange
        ' A stored resolution of 300 shows as "300 DPI".
        cboPDFResolution.Text = mySettings.PDFResolution & (" DPI").ToString
        ' These settings are stored as numbers, and only 1 ticks the box.
        chkPDFColors.Checked = mySettings.PDFColorsBlack = 1
        chkPDFLineWeights.Checked = mySettings.PDFLineWeights = 1
        chkFolderStructurePDF1.Checked = mySettings.FolderStructurePDF1
        chkFolderStructurePDF2.Checked = mySettings.FolderStructurePDF2

        chkPrintQTYonPDF.Checked = mySettings.PrintQTYtoPDF


        ' These naming controls are tagged "NoDirty" before RegisterDirtyHandlers(Me) runs further
        ' down.
        txtPrefixSmFileNaming.Tag = "NoDirty"
        txtSuffixSmFileNaming.Tag = "NoDirty"
        txtPrefixOnDXF.Tag = "NoDirty"
        txtSuffixOnDXF.Tag = "NoDirty"

        txtPrefixPdfFileNaming.Tag = "NoDirty"
        txtSuffixPdfFileNaming.Tag = "NoDirty"

        cboPropertySmFileNaming.Tag = "NoDirty"
        cboPropertyOnDXF.Tag = "NoDirty"
        cboPropertyPdfFileNaming.Tag = "NoDirty"
        cboPropertyStepFileNaming.Tag = "NoDirty"

        PropertiesList(1)
        cboTopFolder.Items.Add("Nothing")
        cboTopFolderSTEP.Items.Add("Nothing")

        ' Routes each non-Nothing property into combos. Every one goes to the DXF and sheet-metal
        ' naming lists. "Bend Indicator" goes only there. "Dimensions" and "Item" are added to PDF
        ' naming as well. "Qty" goes to PDF and STEP naming. "Thickness" goes to PDF naming and
        ' the top folder. Any other name goes to PDF naming, both top-folder lists and STEP
        ' naming.
        For i = 0 To strProperties.Count - 1
            If Not strProperties(i) Is Nothing Then
                cboPropertyOnDXF.Items.Add(strProperties(i))
                cboPropertySmFileNaming.Items.Add(strProperties(i))
                If strProperties(i) <> "Bend Indicator" Then
                    cboPropertyPdfFileNaming.Items.Add(strProperties(i))
                    Select Case strProperties(i)
                        Case "Dimensions", "Item"
                        Case "Qty"
                            cboPropertyStepFileNaming.Items.Add(strProperties(i))
                        Case Else
                            cboTopFolder.Items.Add(strProperties(i))
                            If strProperties(i) <> "Thickness" Then
                                cboTopFolderSTEP.Items.Add(strProperties(i))
                                cboPropertyStepFileNaming.Items.Add(strProperties(i))
                            End If
                    End Select
                End If
            End If
        Next i

        Try
            ' True only if the add-in with this ID is loaded and activated. A failed lookup leaves
            ' WelkeHandler unchanged.
            WelkeHandler = IV.ApplicationAddIns.ItemById("{3AD251E3-02DD-4B8C-8882-86C97C80E00C}").Activated
        Catch ex As Exception
        End Try

        ' The Handelingen helper gets the add-in folder and Inventor version before either loading
        ' path below is chosen.
        Dim myhandle = New EldevoUtilities.Handelingen
        myhandle.userMPFolder = AssemblyFolder
        myhandle.AssyFolder = AssemblyFolder
        myhandle.invVersion = iVersion
        ' When the add-in is active, its assemblies are loaded directly. Otherwise they are
        ' resolved on demand through AssemblyResolve. Either way this happens before
        ' ReadFromEldevoLib is called.
        If WelkeHandler = True Then
            myhandle.LoadAssemblies()
        Else
            AddHandler System.AppDomain.CurrentDomain.AssemblyResolve, AddressOf myhandle.MyResolveEventHandler
        End If


        ReadFromEldevoLib(oLconfig)

        cboPropertyField.Text = mySettings.PlaatuitslagField
        cboQtyPropertyField.Text = mySettings.QtyPropertyField
        cboPropertyField2.Text = mySettings.DXFPropertyField


        chkInsertSheetMetalPartsList.Checked = mySettings.PartsListSheetMetalInsert
        If mySettings.PartsListSheetMetalInsert = True Then
            txtInsertSheetMetalPartsList.Enabled = True
        Else
            txtInsertSheetMetalPartsList.Enabled = False
        End If
        txtInsertSheetMetalPartsList.Text = mySettings.PartsListSheetMetal

        chkCreateBendLines.Checked = mySettings.CreateBendLines
        chkFindDrawings.Checked = mySettings.FindDrawings


        ' An override in the project's templates path wins over Inventor's application-wide
        ' setting.
        If oDesignProjectMgr.ActiveDesignProject.TemplatesPathOverridden Then
            tPath = oDesignProjectMgr.ActiveDesignProject.TemplatesPath
        Else
            tPath = IV.FileOptions.TemplatesPath
        End If

        Tab4Select(tPath)
        CSVfileLinear = oDesignProjectMgr.ActiveDesignProject.DesignDataPath + "Bend Tables\Linear.csv"
        If File.Exists(CSVfileLinear) Then
            Try
                ' Each CSV line becomes one grid row, split on semicolons, so "1;2" fills two
                ' cells.
                Dim Dataregels = File.ReadAllLines(CSVfileLinear).ToList()
                For i As Integer = 0 To Dataregels.Count - 1
                    Dim regelwaarden() As String
                    regelwaarden = Dataregels(i).Split(";"c)
                    DataGridView2.Rows.Add(regelwaarden)
                Next
                ' Or evaluates both sides. The grid becomes editable when the styles library is
                ' read-write or the project is a Vault project. Any read error leaves it read-only
                ' and shows the error caption.
                If oDesignProjectMgr.ActiveDesignProject.StylesLibraryAccess = StylesLibraryAccessEnum.kReadWriteStylesLibraryAccess Or _isVaultProject Then
                    DataGridView2.ReadOnly = False
                    grpUnfoldCheck.Enabled = True
                    grpKfactor.Text = lng("Linear k-factor")
                End If
            Catch ex As Exception
                grpKfactor.Text = lng("Unable To read from list")
            End Try

        Else
            ' Without a CSV file, only read-write styles access unlocks the grid, whatever the
            ' Vault status.
            If oDesignProjectMgr.ActiveDesignProject.StylesLibraryAccess = StylesLibraryAccessEnum.kReadWriteStylesLibraryAccess Then
                DataGridView2.ReadOnly = False
                grpUnfoldCheck.Enabled = True
                grpKfactor.Text = lng("Linear k-factor")
            End If
        End If
        LoadSettingsWorkCenters()

        btnAcadTemplateFile.Image = myIcons.GetIcon("SearchFolder16")
        txtAcadTemplateFile.Text = mySettings.AcadIniFile
        ' A missing ini file replaces the path with a red warning text.
        If Not File.Exists(mySettings.AcadIniFile) Then
            txtAcadTemplateFile.Text = "ACAD ini file is missing!"
            txtAcadTemplateFile.ForeColor = Drawing.Color.Red
        End If
        btnHelpAcadIni.Image = myIcons.GetIcon("Question16")

        chkHolesCreateMarker.Checked = mySettings.HolesCreateMarker
        chkHolesDecreaseSize.Checked = mySettings.HolesDecreaseSize

        ' The marker size applies only to round markers, so a cross marker disables it.
        If mySettings.HolesMarkerCross Then
            rbnHolesMarkerCross.Checked = True
            txtHolesMarkerSize.Enabled = False
        Else
            rbnHolesMarkerRound.Checked = True
        End If

        rbnThreadHolesMarkerCross.Checked = mySettings.ThreadHolesMarkerCross
        rbnHolesMarkerDecrease.Checked = mySettings.ThreadHolesMarkerDecrease
        rbnThreadHolesMarker34.Checked = mySettings.ThreadHolesMarker34
        If mySettings.ThreadHolesMarkerDecrease Then
            txtDecreaseHoleSize.Enabled = True
        Else
            txtDecreaseHoleSize.Enabled = False
        End If
        ' Any exception from assigning the stored value is ignored, and the control keeps its
        ' current value.
        Try
            txtDecreaseHoleSize.Value = mySettings.HolesDecrease
        Catch ex As Exception
        End Try
        txtPercentsHoles.Value = mySettings.HolesPercentage
        ' 120 is treated as the limit, and reaching it shows the matching max label.
        If txtPercentsHoles.Value = 120 Then lblClearHolesMax.Visible = True
        txtPercentsThreadHoles.Value = mySettings.HolesThreadPercentage
        If txtPercentsThreadHoles.Value = 120 Then lblClearThreadHolesMax.Visible = True
        Try
            txtHolesMarkerSize.Value = mySettings.HolesMarkerSize
        Catch ex As Exception
        End Try

        If chkHolesCreateMarker.Checked = True Then
            pnlClearHoles.Enabled = True
        End If

        If chkHolesDecreaseSize.Checked = True Then
            pnlThreadHoles.Enabled = True
        End If


        ' The config combo can be changed only when more than one configuration exists. bLayers
        ' records that case.
        If helper.AvailableConfigs.Count > 1 Then
            cboLayerConfig.Enabled = True
            bLayers = True
        End If
        cboLayerConfig.DataSource = helper.AvailableConfigs
        cboLayerConfig.SelectedItem = oLconfig

        grpLayers.Text = lng("Layers") & " [" & oLconfig & "]"
        Me.Text = "Publish Tool Settings  [" & oLconfig & "]"

        ReadLayerXML(oLayerXMLfile, oLconfig)
        ' If the layer XML does not exist yet, Apply is enabled at once.
        If Not File.Exists(oLayerXMLfile) Then
            btnApplySettings.Enabled = True
        End If

        ' The apprentice-print options appear only when PublishToolBatch.exe is in Lib. "NONE"
        ' heads the printer list, and when it is selected the output folder controls are disabled.
        If File.Exists(Path.Combine(AssemblyFolder, "Lib\PublishToolBatch.exe")) Then
            grpApprenticePrint.Visible = True

            btnBrowse.Image = myIcons.GetIcon("SearchFolder16")

            Dim list As New ArrayList
            list.Add("NONE")
            For Each prn As String In PrinterSettings.InstalledPrinters
                list.Add(prn)
            Next
            cboPrinter.DataSource = list
            cboPrinter.Text = mySettings.ApprenticePrinter

            txtApprenticePDF.Text = mySettings.ApprenticeFolder
            If cboPrinter.Text = "NONE" Then
                txtApprenticePDF.Enabled = False
                btnBrowse.Enabled = False
                lblapprenticePrint.Enabled = False
            End If
        End If

        btnPropLeft.Image = myIcons.GetIcon("Left")
        btnPropRemove.Image = myIcons.GetIcon("Delete")
        btnPropMoveUp.Image = myIcons.GetIcon("Up")
        btnPropMoveDown.Image = myIcons.GetIcon("Down")

        btnSmFileNamingLeft.Image = myIcons.GetIcon("Left")
        btnSmFileNamingRemove.Image = myIcons.GetIcon("Delete")
        btnSmFileNamingMoveUp.Image = myIcons.GetIcon("Up")
        btnSmFileNamingMoveDown.Image = myIcons.GetIcon("Down")

        btnPdfFileNamingLeft.Image = myIcons.GetIcon("Left")
        btnPdfFileNamingRemove.Image = myIcons.GetIcon("Delete")
        btnPdfFileNamingMoveUp.Image = myIcons.GetIcon("Up")
        btnPdfFileNamingMoveDown.Image = myIcons.GetIcon("Down")

        btnStepFileNamingLeft.Image = myIcons.GetIcon("Left")
        btnStepFileNamingRemove.Image = myIcons.GetIcon("Delete")
        btnStepFileNamingMoveUp.Image = myIcons.GetIcon("Up")
        btnStepFileNamingMoveDown.Image = myIcons.GetIcon("Down")


        btnDeleteConfig.Image = myIcons.GetIcon("Delete")

        ' Attached after all controls are filled.
        SetHandlers()
        RegisterDirtyHandlers(Me)

        ' The tab is looked up by name; 0 stands for the first tab, TabPage1.
        TabControl1.SelectedTab = TabControl1.TabPages("TabPage" & If(TabPageSelect = 0, 1, TabPageSelect))
        ' With no configuration selected, no new configuration can be based on it.
        If cboLayerConfig.SelectedIndex = -1 Then
            btnNewConfig.Enabled = False
        End If

    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' The position is stored as Point.ToString text such as "{X=120,Y=-40}". The regex strips
    ''' braces, letters and '=', leaving "120,-40", which is split into X and Y. Integer.Parse
    ''' throws if either part is empty or not numeric. A window that is not fully on a screen is
    ''' centered instead.
    ''' </summary>
    Private Sub frmSheetMetalSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim val As String = mySettings.FormPositionSettings
        Dim vals As String() = Regex.Replace(val, "[\{\}a-zA-Z=]", "").Split(","c)
        Location = New Drawing.Point(Integer.Parse(vals(0)), Integer.Parse(vals(1)))

        If Not IsOnScreen(Me) Then
            Me.CenterToScreen()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the whole form rectangle fits inside one screen's working area. A
    ''' window straddling two monitors counts as off-screen.
    ''' </summary>
    Public Function IsOnScreen(ByVal form As Form) As Boolean
        Dim screens As Screen() = Screen.AllScreens
        For Each screen As Screen In screens
            Dim formRectangle As New Rectangle(form.Left, form.Top, form.Width, form.Height)
            If screen.WorkingArea.Contains(formRectangle) Then
                Return True

            End If

        Next

        Return False
    End Function

    ''' <summary>
    ''' The position is saved on every close. And evaluates all three conditions. Check-in runs only
    ''' for Vault projects on versions after 2021 with queued files, and its errors are swallowed so
    ''' closing is never blocked.
    ''' </summary>
    Private Sub frmSheetMetalSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        mySettings.FormPositionSettings = Me.Location.ToString()
        mySettings.SaveMySettings("frmSheetMetalSettingsPosition")
        If WelkeFilesVault.Count <> 0 And _isVaultProject And iVersion > 2021 Then
            Try
                VaultCheckOnExit()

            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

#Region "Sub Routines"


    ''' <summary>
    ''' Each queued entry ends in one action digit that is stripped before use, so "C:\a.ipt1"
    ''' checks in "C:\a.ipt". Codes 1 and 2 check in, 3 searches Vault, and 0 or any other character
    ''' does nothing. An empty entry throws on Chars(-1).
    ''' </summary>
    Public Sub VaultCheckOnExit()
        For Each bestand As String In WelkeFilesVault
            Dim str As Char = bestand.Chars(bestand.Length - 1)
            bestand = bestand.Remove(bestand.Length - 1, 1)

            ' pict is reset for each entry, so only a code-3 search that returns "NoPermissions"
            ' shows the warning.
            Dim pict As String = Nothing
            Dim result As Boolean = True
            Select Case result
                Case str = "0"
                Case str = "1"
                    VaultCheckIn(bestand)
                Case str = "2"
                    VaultCheckIn(bestand)
                Case str = "3"
                    pict = FindFileInVault.SearchForDrawing.CheckIfFileExistInVault(bestand, 4, False, WelkeHandler, False)
            End Select
            If pict = "NoPermissions" Then
                MessageBox.Show("You do not have adequate permissions to add this file to Vault." & vbCrLf &
                        "Click OK to proceed.", My.Resources.AppName,
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Next bestand
    End Sub

#End Region

#End Region

End Class
