' Event handlers and helpers behind a settings dialog for exporting sheet-metal parts. Four
' ListViews each hold ordered rows of property name, prefix and suffix, one each for DXF text,
' sheet-metal file naming, PDF naming and STEP naming. Each of them is edited through one set of
' shared helpers, which receive the list and its combo and text boxes as arguments. Folder and
' file pickers, the drawing-template combos and a layer-configuration delete complete the form.
' The delete first asks VaultCheckOut for a status string and edits the layer XML only for
' accepted statuses. Every successful edit sets btnApplySettings.Enabled to True; CharCheck can
' set it back to False.
Imports System.IO
Imports System.Xml.Linq

Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes sure the Eldevo folder exists under the design data path, brings an Explorer window
    ''' already showing it to the front or opens a new one, and then closes this settings form.
    ''' </summary>
    Private Sub btnDesignData_Click(sender As Object, e As EventArgs) Handles btnDesignData.Click
        ' The target folder is a fixed subfolder of the active project's design data path.
        ' Path.Combine inserts a separator only when the base path lacks one.
        Dim BaseFolder As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath
        Dim sFolder As String = Path.Combine(BaseFolder, "Eldevo")

        ' A failure to create the folder is reported but does not stop the handler, so Explorer is
        ' still searched and opened for the same path.
        Try
            If Not Directory.Exists(sFolder) Then
                Directory.CreateDirectory(sFolder)
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to create Eldevo folder" & vbCrLf & "Create a folder 'Eldevo' by hand in your 'Design Data' folder", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Dim fAlreadyOpen As Boolean = False
        ' ShellWindows lists the open shell windows. Filtering on a FullName ending in
        ' explorer.exe keeps only file-browser windows.
        Dim windowList As New SHDocVw.ShellWindows
        For Each window As SHDocVw.InternetExplorer In windowList
            If window.FullName.EndsWith("explorer.exe") Then
                Try
                    Dim u As Uri = New Uri(window.LocationURL)
                    If u.LocalPath = sFolder Then
                        ' set focus to window:
                        NativeMethods.ShowWindow(CType(window.HWND, IntPtr), NativeMethods.ShowWindowCommand.Restore)

                        ' Restore brings back a minimized window. The flag then stops a second
                        ' Explorer window from being opened below.
                        fAlreadyOpen = True
                        Exit For
                    End If
                Catch ex As Exception
                End Try

            End If

        Next

        ' the folder was not open: open a new windows explorer:
        If Not fAlreadyOpen Then
            Process.Start("explorer.exe", sFolder)
        End If

        ' The settings form closes whether an existing window was reused or a new one was started.
        Me.Close()

    End Sub

    ''' <summary>
    ''' All four lists share one set of handlers: picking a row copies it into the editors, the left
    ''' arrow adds or updates a row, and Remove and the move buttons reorder or delete the selected
    ''' row.
    ''' </summary>
    Private Sub lvwPropertiesText_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvwPropertiesText.SelectedIndexChanged
        ListViewClick(lvwPropertiesText, cboPropertyOnDXF, txtPrefixOnDXF, txtSuffixOnDXF)
    End Sub

    Private Sub btnPropLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropLeft.Click
        AddItemToListview(lvwPropertiesText, cboPropertyOnDXF.Text, txtPrefixOnDXF.Text, txtSuffixOnDXF.Text)
    End Sub

    Private Sub btnPropRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropRemove.Click
        RemoveItem(lvwPropertiesText, cboPropertyOnDXF, txtPrefixOnDXF, txtSuffixOnDXF)
    End Sub

    Private Sub btnPropMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropMoveUp.Click
        MoveItemUp(lvwPropertiesText)
    End Sub

    Private Sub btnPropMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropMoveDown.Click
        MoveItemDown(lvwPropertiesText)
    End Sub

    ''' <summary>
    ''' The tooltip is re-registered on every hover. The title and icon belong to the shared tt2
    ''' instance, so each hover handler sets them again before SetToolTip.
    ''' </summary>
    Private Sub txtPrefixOnDXF_MouseHover(sender As Object, e As System.EventArgs) Handles txtPrefixOnDXF.MouseHover
        tt2.ToolTipTitle = "Prefix"
        tt2.ToolTipIcon = ToolTipIcon.Info
        tt2.SetToolTip(txtPrefixOnDXF, "click on the top blue arrow to submit.")
    End Sub

    Private Sub txtSuffixOnDXF_MouseHover(sender As Object, e As System.EventArgs) Handles txtSuffixOnDXF.MouseHover
        tt2.ToolTipTitle = "Suffix"
        tt2.ToolTipIcon = ToolTipIcon.Info
        tt2.SetToolTip(txtSuffixOnDXF, "click on the top blue arrow to submit.")
    End Sub
    'Handles events of the sheet metal PART List for naming of the sm file
    Private Sub lvwSheetMetalFileNaming_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvwSheetMetalFileNaming.SelectedIndexChanged
        ListViewClick(lvwSheetMetalFileNaming, cboPropertySmFileNaming, txtPrefixSmFileNaming, txtSuffixSmFileNaming)
    End Sub

    Private Sub btnSmFileNamingLeft_Click(sender As Object, e As System.EventArgs) Handles btnSmFileNamingLeft.Click
        AddItemToListview(lvwSheetMetalFileNaming, cboPropertySmFileNaming.Text, txtPrefixSmFileNaming.Text, txtSuffixSmFileNaming.Text)
    End Sub

    Private Sub btnSmFileNamingRemove_Click(sender As Object, e As System.EventArgs) Handles btnSmFileNamingRemove.Click
        RemoveItem(lvwSheetMetalFileNaming, cboPropertySmFileNaming, txtPrefixSmFileNaming, txtSuffixSmFileNaming)
    End Sub

    Private Sub btnSmFileNamingMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSmFileNamingMoveUp.Click
        MoveItemUp(lvwSheetMetalFileNaming)
    End Sub

    Private Sub btnSmFileNamingMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSmFileNamingMoveDown.Click
        MoveItemDown(lvwSheetMetalFileNaming)
    End Sub

    Private Sub txtPrefixSmFileNaming_MouseHover(sender As Object, e As System.EventArgs) Handles txtPrefixSmFileNaming.MouseHover
        tt2.ToolTipTitle = "Prefix"
        tt2.ToolTipIcon = ToolTipIcon.Info
        tt2.SetToolTip(txtPrefixSmFileNaming, "click on the top blue arrow to submit.")
    End Sub

    Private Sub txtSuffixSmFileNaming_MouseHover(sender As Object, e As System.EventArgs) Handles txtSuffixSmFileNaming.MouseHover
        tt2.ToolTipTitle = "Suffix"
        tt2.ToolTipIcon = ToolTipIcon.Info
        tt2.SetToolTip(txtSuffixSmFileNaming, "click on the top blue arrow to submit.")
    End Sub

    'Handles events of the PDF NAMING listing
    Private Sub lvwPdfFileNaming_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvwPdfFileNaming.SelectedIndexChanged
        ListViewClick(lvwPdfFileNaming, cboPropertyPdfFileNaming, txtPrefixPdfFileNaming, txtSuffixPdfFileNaming)
    End Sub

    Private Sub btnPdfFileNamingLeft_Click(sender As Object, e As System.EventArgs) Handles btnPdfFileNamingLeft.Click
        AddItemToListview(lvwPdfFileNaming, cboPropertyPdfFileNaming.Text, txtPrefixPdfFileNaming.Text, txtSuffixPdfFileNaming.Text)
    End Sub

    Private Sub btnPdfFileNamingRemove_Click(sender As Object, e As System.EventArgs) Handles btnPdfFileNamingRemove.Click
        RemoveItem(lvwPdfFileNaming, cboPropertyPdfFileNaming, txtPrefixPdfFileNaming, txtSuffixPdfFileNaming)
    End Sub

    Private Sub btnPdfFileNamingMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPdfFileNamingMoveUp.Click
        MoveItemUp(lvwPdfFileNaming)
    End Sub

    Private Sub btnPdfFileNamingMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPdfFileNamingMoveDown.Click
        MoveItemDown(lvwPdfFileNaming)
    End Sub
    ''' <summary>
    ''' The dialog is rooted at the desktop and does not allow new folders to be created.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With fbdApprentice
            .Description = "Select PDF Output Folder"
            .ShowNewFolderButton = False
            .RootFolder = Environment.SpecialFolder.Desktop
            .ShowDialog()
            ' Comparing a string with Nothing in VB is also True for an empty string, so an empty
            ' selection leaves the PDF folder box unchanged.
            If .SelectedPath = Nothing Then
                Exit Sub
            End If
            txtApprenticePDF.Text = .SelectedPath
            btnApplySettings.Enabled = True
        End With
    End Sub
    Private Sub btnPrintQtySettings_Click(sender As Object, e As EventArgs) Handles btnPrintQtySettings.Click
        ' The notes file sits in the same fixed subfolder of the design data path that
        ' btnDesignData_Click creates.
        Dim xmlFilePath As String = Path.Combine(oDesignProjectMgr.ActiveDesignProject.DesignDataPath, "Eldevo\PdfNotes.xml")
        Dim printDialog As New frmQtyFontSettings() With {.xmlFilePath = xmlFilePath}
        ' Settings are loaded from xmlFilePath before the dialog is shown, so the path must be
        ' assigned first, as the object initializer does.
        printDialog.loadQtySettings()
        ' The dataset and path are copied into the form only on OK. A cancelled dialog leaves
        ' dsPdfFonts and the Apply button unchanged.
        If printDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            dsPdfFonts = printDialog.ds
            dsPdfFontsXmlFile = printDialog.xmlFilePath
            btnApplySettings.Enabled = True
        End If
        ' The dialog is disposed on both outcomes, after its ds reference has been taken.
        printDialog.Dispose()
    End Sub
    Private Sub txtPrefixPdfFileNaming_MouseHover(sender As Object, e As System.EventArgs) Handles txtPrefixPdfFileNaming.MouseHover
        tt2.ToolTipTitle = "Prefix"
        tt2.ToolTipIcon = ToolTipIcon.Info
        tt2.SetToolTip(txtPrefixPdfFileNaming, "click on the top blue arrow to submit.")
    End Sub
    Private Sub txtsuffixPdfFileNaming_MouseHover(sender As Object, e As System.EventArgs) Handles txtSuffixPdfFileNaming.MouseHover
        tt2.ToolTipTitle = "Suffix"
        tt2.ToolTipIcon = ToolTipIcon.Info
        tt2.SetToolTip(txtSuffixPdfFileNaming, "click on the top blue arrow to submit.")
    End Sub

    'Handles events of the Step PDF NAMING listing
    Private Sub lvwStepFileNaming_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvwStepFileNaming.SelectedIndexChanged
        ListViewClick(lvwStepFileNaming, cboPropertyStepFileNaming, txtPrefixStepFileNaming, txtSuffixStepFileNaming)
    End Sub

    Private Sub btnStepFileNamingLeft_Click(sender As Object, e As System.EventArgs) Handles btnStepFileNamingLeft.Click
        AddItemToListview(lvwStepFileNaming, cboPropertyStepFileNaming.Text, txtPrefixStepFileNaming.Text, txtSuffixStepFileNaming.Text)
    End Sub

    Private Sub btnStepFileNamingRemove_Click(sender As Object, e As System.EventArgs) Handles btnStepFileNamingRemove.Click
        RemoveItem(lvwStepFileNaming, cboPropertyStepFileNaming, txtPrefixStepFileNaming, txtSuffixStepFileNaming)
    End Sub

    Private Sub btnStepFileNamingMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStepFileNamingMoveUp.Click
        MoveItemUp(lvwStepFileNaming)
    End Sub

    Private Sub btnStepFileNamingMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStepFileNamingMoveDown.Click
        MoveItemDown(lvwStepFileNaming)
    End Sub

    ''' <summary>
    ''' Adds a row to lvw or updates the prefix and suffix of the selected row, as the left-arrow
    ''' buttons require. Empty or Nothing item text is ignored, and the placeholder "Custom...." is
    ''' rejected with an error message. Rows must have two subitems, prefix and suffix, as this
    ''' method creates them.
    ''' </summary>
    Public Sub AddItemToListview(ByVal lvw As System.Windows.Forms.ListView, ByVal _item As String, ByVal itemPrefix As String, ByVal itemSuffix As String)
        If _item = Nothing Then Exit Sub
        If _item = "Custom...." Then
            MessageBox.Show("iProperty field Is missing!" & vbCrLf & "Please enter a custom name.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' chPrefix is set when a row with the same property name exists but its prefix or suffix
        ' differs. Such an entry is treated as an edit and skips the duplicate prompt.
        Dim chPrefix As Boolean
        For Each item As System.Windows.Forms.ListViewItem In lvw.Items
            If item.Text = _item Then
                If item.SubItems.Item(1).Text <> itemPrefix Then
                    chPrefix = True
                End If
                If item.SubItems.Item(2).Text <> itemSuffix Then
                    chPrefix = True
                End If
                ' For example, an existing row A with prefix x and suffix y, added again as A, x,
                ' z, gives a differing suffix. The loop exits without a prompt, and the
                ' selected-row check below then either updates A in place or appends a second A.
                If chPrefix = True Then
                    Exit For
                End If
                ' An exact duplicate asks for confirmation. No cancels the add; Yes clears the
                ' selection so the in-place update below is skipped and a new row is appended.
                If MessageBox.Show("This iProperty is already used!" & vbCrLf & "would you still like to continue?", My.Resources.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                    Exit Sub
                End If
                'deselect the already selected item if yes is clicked
                lvw.SelectedItems.Clear()
                Exit For
            End If
        Next

        Dim doDefault As Boolean = True

        ' The selected row is updated in place only when its property name matches the new item.
        ' Any other selection still leads to an append.
        If Not lvw.SelectedItems.Count() = 0 Then

            Dim selectedItem As Integer = lvw.SelectedIndices.Item(0)
            Dim _prevItem As System.Windows.Forms.ListViewItem = lvw.Items.Item(selectedItem)
            If _prevItem.Text = _item Then
                lvw.Items(selectedItem).SubItems.Item(1).Text = itemPrefix
                lvw.Items(selectedItem).SubItems.Item(2).Text = itemSuffix
                btnApplySettings.Enabled = True
                Exit Sub
            End If

        End If

        Dim lvi As New System.Windows.Forms.ListViewItem
        lvi.Text = _item
        lvi.SubItems.Add(itemPrefix)
        lvi.SubItems.Add(itemSuffix)

        Dim idy As Integer
        ' Inserting at index Count places the new row at the end of the list.
        idy = lvw.Items.Count()
        lvw.Items.Insert(idy, lvi)
        btnApplySettings.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies the first selected row of lvw into the property combo and the prefix and suffix
    ''' boxes. When nothing is selected, as during the deselect half of a selection change, the
    ''' editors keep their current contents.
    ''' </summary>
    Public Sub ListViewClick(ByVal lvw As System.Windows.Forms.ListView, ByVal _item As ComboBox, itemPrefix As TextBox, ByVal itemSuffix As TextBox)
        If Not lvw.SelectedItems.Count() = 0 Then
            Dim selectedItem As Integer
            selectedItem = lvw.SelectedIndices.Item(0)

            Dim _prevItem As System.Windows.Forms.ListViewItem = lvw.Items.Item(selectedItem)
            _item.Text = _prevItem.Text
            itemPrefix.Text = _prevItem.SubItems.Item(1).Text
            itemSuffix.Text = _prevItem.SubItems.Item(2).Text
            btnApplySettings.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Removes the first selected row and clears the editors. SelectedIndex -1 leaves the property
    ''' combo with no selection.
    ''' </summary>
    Public Sub RemoveItem(ByVal lvw As System.Windows.Forms.ListView, ByVal _item As ComboBox, ByVal itemPrefix As TextBox, ByVal itemSuffix As TextBox)
        If lvw.SelectedItems.Count <> 0 Then
            lvw.Items.Remove(lvw.SelectedItems(0))
            _item.SelectedIndex = -1
            itemPrefix.Text = ""
            itemSuffix.Text = ""
            btnApplySettings.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Moves the first selected row one place up by removing it and inserting the same ListViewItem
    ''' object at the index above. For example, a row at index 2 is reinserted at index 1.
    ''' </summary>
    Public Sub MoveItemUp(ByVal lvw As System.Windows.Forms.ListView)

        If lvw.SelectedItems.Count <> 0 Then
            ' The top row cannot move up, so nothing changes and Apply is not enabled.
            If lvw.SelectedItems.Item(0).Index = 0 Then Return
            Dim iIndex As Integer
            Dim listViewItem As System.Windows.Forms.ListViewItem

            iIndex = lvw.SelectedItems.Item(0).Index
            listViewItem = lvw.SelectedItems.Item(0)

            ' The index is read before Remove, because after removal the item no longer has a
            ' valid Index in the list.
            lvw.Items.Remove(listViewItem)
            lvw.Items.Insert(iIndex - 1, listViewItem)
            btnApplySettings.Enabled = True
        End If
    End Sub

    Public Sub MoveItemDown(ByVal lvw As System.Windows.Forms.ListView)
        If lvw.SelectedItems.Count <> 0 Then
            ' Index + 1 equal to Count means the selected row is already last. For example, index
            ' 4 in a list of 5 is left where it is.
            If lvw.SelectedItems.Item(0).Index + 1 = lvw.Items.Count Then Return
            Dim iIndex As Integer
            Dim listViewItem As System.Windows.Forms.ListViewItem

            iIndex = lvw.SelectedItems.Item(0).Index
            listViewItem = lvw.SelectedItems.Item(0)

            lvw.Items.Remove(listViewItem)
            lvw.Items.Insert(iIndex + 1, listViewItem)
            btnApplySettings.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Validates the TextBox that raised the event against the characters Windows forbids in file
    ''' names. On a match the box gets back the string held in its Tag, and Apply is disabled until
    ''' a valid value is typed.
    ''' </summary>
    Private Sub CharCheck(sender As Object, e As EventArgs)
        Dim tBox As TextBox = CType(sender, TextBox)
        Dim invalidChars = Path.GetInvalidFileNameChars()
        If tBox.Text.IndexOfAny(invalidChars) >= 0 Then
            ' reset character to default
            Msg.Warning("These characters are not allowed:" & Environment.NewLine & "\ / : * ? "" < > |", "Delimiter")
            ' The Tag must hold the text to restore; a Tag of Nothing empties the box.
            tBox.Text = CType(tBox.Tag, String)
            btnApplySettings.Enabled = False
        Else
            btnApplySettings.Enabled = True
        End If
    End Sub

    Private Sub btnFileLocationJobsFolder_Click_1(sender As Object, e As EventArgs) Handles btnFileLocationJobsFolder.Click
        With fbd1
            .Description = "Select folder to store exported files"
            .ShowNewFolderButton = True
            .SelectedPath = txtFileLocationJobs.Text
            .ShowDialog()
            If .SelectedPath = Nothing Then
                Exit Sub
            End If
            txtFileLocationJobs.Text = .SelectedPath
            btnApplySettings.Enabled = True
        End With
    End Sub

    ''' <summary>
    ''' Returns a status string for oFileName before it is written. The statuses are "ReadOnly",
    ''' "CheckedOutByOtherUser", "NoPermissions", "ValidPath", "ExistWithoutVault", or a raw status
    ''' from VaultLibrary. Callers such as btnDeleteConfig_Click branch on these exact strings.
    ''' </summary>
    Public Function VaultCheckOut(ByVal oFileName As String) As String
        ' The vault path is taken only for vault projects with iVersion above 2021 and an add-in
        ' whose display name is "Inventor Vault". Anything else falls through to the plain file
        ' check at the end.
        If _isVaultProject = True And iVersion > 2021 Then
            'Check if we are using the vault add-in and check the connection status
            Dim AddInList As New List(Of String)()
            For Each aai As Inventor.ApplicationAddIn In IV.ApplicationAddIns
                AddInList.Add(aai.DisplayName)
            Next
            If AddInList.Contains("Inventor Vault") Then
                Dim ReturnValue As String = VaultLibrary(oFileName)
                ' A file outside the vault that exists on disk as read-only returns "ReadOnly" at
                ' once. Otherwise this branch continues to the GetFullPath check below.
                If ReturnValue = "IsNotInVault" Then
                    If File.Exists(oFileName) Then
                        Dim fi As New System.IO.FileInfo(oFileName)
                        If fi.IsReadOnly = True Then
                            Msg.Warning("Unable to save " & oFileName & vbCrLf & "File is read only.", "Read Only")
                            Return "ReadOnly"
                        End If
                    End If
                ElseIf ReturnValue = "CheckedOutByOtherUser" Then
                    Msg.Warning("Config file is checked out by another user." & vbCrLf & "Contact your Vault administrator.", "Checked Out By Other User")
                    Return ReturnValue
                ElseIf ReturnValue = "NoPermissions" Then
                    If Msg.Confirm("You do not have adequate Vault permissions to perform this operation." & vbCrLf & "Contact your Vault administrator.", "Vault Permissions") = True Then
                    End If
                    Return ReturnValue
                ElseIf ReturnValue = Nothing Then
                    Msg.Warning("Unable To save " & oFileName & vbCrLf & "Is not found in Vault and can not created", "File Is Not In Vault")
                End If
                ' Any status that reaches here unreturned goes through Path.GetFullPath. If that
                ' succeeds the result is "ValidPath"; if it throws, for instance on Nothing, the
                ' raw status is returned.
                Try
                    Dim ValidpathGenerated As String = System.IO.Path.GetFullPath(ReturnValue)
                    Return "ValidPath"
                Catch
                    Return ReturnValue
                End Try
            End If
        End If
        ' Without the vault, a read-only file gives "ReadOnly". An existing writable file and a
        ' missing file both give "ExistWithoutVault".
        If File.Exists(oFileName) Then
            Dim fi As New System.IO.FileInfo(oFileName)
            If fi.IsReadOnly = True Then Return "ReadOnly" Else Return "ExistWithoutVault"
        Else
            Return "ExistWithoutVault"
        End If
    End Function

    ''' <summary>
    ''' Asks the vault helper about oFileName with mode 6. If that returns Nothing, it checks
    ''' whether the design data folder is in the vault with mode 0, and a second Nothing gives
    ''' "IsNotInVault".
    ''' </summary>
    Public Function VaultLibrary(ByVal oFileName As String) As String
        Dim ReturnValue As String = FindFileInVault.SearchForDrawing.CheckIfFileExistInVault(oFileName, 6, False, WelkeHandler, False)
        If ReturnValue Is Nothing Then
            ReturnValue = FindFileInVault.SearchForDrawing.CheckIfFolderExistInVault(oDesignProjectMgr.ActiveDesignProject.DesignDataPath, 0, WelkeHandler)
            If ReturnValue Is Nothing Then
                Return "IsNotInVault"
            End If
        End If

        ' A result starting with "###" causes a follow-up call with mode 7.
        ' "CheckedOutByOtherUser" stops there, and any other answer leads to a call with mode 1,
        ' whose result is returned as is.
        If ReturnValue.StartsWith("###") Then
            ReturnValue = FindFileInVault.SearchForDrawing.CheckIfFileExistInVault(oFileName, 7, False, WelkeHandler, False)
            If ReturnValue = "CheckedOutByOtherUser" Then Return "CheckedOutByOtherUser"
            ReturnValue = FindFileInVault.SearchForDrawing.CheckIfFileExistInVault(oFileName, 1, False, WelkeHandler, False)
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Returns False only when the file is missing. Otherwise it calls the vault helper with mode
    ''' 2, ignores any exception, and returns True.
    ''' </summary>
    Public Function VaultCheckIn(oFileName As String) As Boolean
        If File.Exists(oFileName) = False Then Return False
        Try
            FindFileInVault.SearchForDrawing.CheckIfFileExistInVault(oFileName, 2, False, WelkeHandler, False)
        Catch ex As Exception
        End Try
        Return True ' not implemented into inventor vault api for the moment
    End Function

    ''' <summary>
    ''' Fills both template combos with every .dwg and .idw file found under tPath, including
    ''' subfolders, and then restores the saved configuration and template choices from
    ''' cfg.DrawingTemplates.
    ''' </summary>
    Public Sub Tab4Select(ByVal tPath As String)
        Try
            Dim dirInfo As New DirectoryInfo(tPath)
            Dim dwgFiles As FileInfo() = dirInfo.GetFiles("*.dwg", SearchOption.AllDirectories)
            Dim idwFiles As FileInfo() = dirInfo.GetFiles("*.idw", SearchOption.AllDirectories)
            cboDrawingTemplates1.Items.Clear()
            cboDrawingTemplates2.Items.Clear()
            For Each fi As FileInfo In dwgFiles
                ' Files whose immediate parent folder is named OldVersions are left out.
                If fi.Directory.Name <> "OldVersions" Then
                    ' Files in the root folder are listed by bare name. Deeper files are prefixed
                    ' with only their immediate parent folder, for example Sub/A.dwg, whatever
                    ' their depth.
                    If fi.Directory.Name = dirInfo.Name Then
                        cboDrawingTemplates1.Items.Add(fi.Name)
                        cboDrawingTemplates2.Items.Add(fi.Name)
                    Else
                        cboDrawingTemplates1.Items.Add(fi.Directory.Name & "/" & fi.Name)
                        cboDrawingTemplates2.Items.Add(fi.Directory.Name & "/" & fi.Name)
                    End If
                End If
            Next
            For Each fi As FileInfo In idwFiles
                If fi.Directory.Name <> "OldVersions" Then
                    If fi.Directory.Name = dirInfo.Name Then
                        cboDrawingTemplates1.Items.Add(fi.Name)
                        cboDrawingTemplates2.Items.Add(fi.Name)
                    Else
                        cboDrawingTemplates1.Items.Add(fi.Directory.Name & "/" & fi.Name)
                        cboDrawingTemplates2.Items.Add(fi.Directory.Name & "/" & fi.Name)
                    End If
                End If
            Next
            ' Setting Sorted after the items are added sorts the existing entries alphabetically,
            ' so .dwg and .idw files end up interleaved.
            cboDrawingTemplates1.Sorted = True
            cboDrawingTemplates2.Sorted = True
        Catch ex As Exception
        End Try

        ' The configuration combos are refilled after the template step, even when the file search
        ' failed and left the template combos partly filled.
        cboDrawingConfig1.Items.Clear()
        cboDrawingConfig2.Items.Clear()
        cboDrawingConfig1.Items.Add("Standard")
        cboDrawingConfig1.Items.Add("Flat Pattern")
        cboDrawingConfig2.Items.Add("Standard")
        cboDrawingConfig2.Items.Add("Flat Pattern")

        ' Entries of type "SheetMetal" drive the first pair of combos, and any other type drives
        ' the second. A later entry of the same kind overwrites an earlier one.
        For Each templateItem As DrawingTemplateItem In cfg.DrawingTemplates
            If templateItem.Type = "SheetMetal" Then
                cboDrawingConfig1.SelectedItem = templateItem.Config
                cboDrawingTemplates1.SelectedItem = templateItem.File
                ' An empty saved file name falls back to the first listed template, provided the
                ' list is not empty.
                If templateItem.File = "" And cboDrawingTemplates1.Items.Count > 0 Then
                    cboDrawingTemplates1.SelectedIndex = 0
                End If
            Else
                cboDrawingConfig2.SelectedItem = templateItem.Config
                cboDrawingTemplates2.SelectedItem = templateItem.File
                If templateItem.File = "" And cboDrawingTemplates2.Items.Count > 0 Then
                    cboDrawingTemplates2.SelectedIndex = 0
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Starts a copy of the selected layer configuration by prefilling the name box. For example,
    ''' "Default" becomes "Copy-of-Default". The combo and the New button are locked while the copy
    ''' is pending, and bLayers is set.
    ''' </summary>
    Private Sub btnNewConfig_Click(sender As Object, e As EventArgs) Handles btnNewConfig.Click
        Dim sConfig As String = CStr(cboLayerConfig.SelectedItem)
        txtLayerConfigName.Enabled = True
        txtLayerConfigName.Text = "Copy-of-" & sConfig
        btnNewConfig.Enabled = False
        cboLayerConfig.Enabled = False
        bLayers = True
        btnApplySettings.Enabled = True
    End Sub

    ''' <summary>
    ''' Deletes the selected layer configuration after a Yes confirmation and a vault status check
    ''' on the layer XML file.
    ''' </summary>
    Private Sub btnDeleteConfig_Click(sender As Object, e As EventArgs) Handles btnDeleteConfig.Click
        Dim sConfig As String = CStr(cboLayerConfig.SelectedItem)
        If MessageBox.Show(lng("Remove configuration [") & sConfig & "]" & vbCrLf & "Are you sure?", helper.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
            Exit Sub
        End If
        ' Only the four statuses in the first Select let the delete go on. Any other result exits
        ' before the combo or AvailableConfigs is touched.
        Dim sVaultResult As String = VaultCheckOut(oLayerXMLfile)
        Select Case sVaultResult
            Case "ExistWithoutVault", "IsNotInVault", "IsCheckedOut", "ValidPath"
            Case Else
                Exit Sub
        End Select
        ' The combo moves to index 0 before the name is removed from AvailableConfigs. If only one
        ' item remains, the combo is disabled.
        cboLayerConfig.SelectedIndex = 0
        helper.AvailableConfigs.Remove(sConfig)
        If cboLayerConfig.Items.Count = 1 Then
            cboLayerConfig.Enabled = False
        End If
        ' The XML is edited only for the statuses listed below. For "NoConnection" or any other
        ' status, the method has already returned and both the layer file and AvailableConfigs
        ' are left as they are.
        Select Case sVaultResult
            Case "ExistWithoutVault"
                DeleteConfig(sConfig)
            Case "IsNotInVault"
                DeleteConfig(sConfig)
                ' For vault-related statuses, the layer file path is queued in WelkeFilesVault
                ' with a one-digit suffix that differs per status.
                WelkeFilesVault.Add(oLayerXMLfile & "3")
            Case "IsCheckedOut"
                DeleteConfig(sConfig)
                WelkeFilesVault.Add(oLayerXMLfile & "1")
            Case "NoConnection"
            Case "ValidPath"
                DeleteConfig(sConfig)
                WelkeFilesVault.Add(oLayerXMLfile & "2")
        End Select
        btnDeleteConfig.Enabled = False
    End Sub

    ''' <summary>
    ''' Removes the direct child of the layer XML root whose element name equals _LC and saves the
    ''' file. If no such element exists, the file is neither changed nor rewritten.
    ''' </summary>
    Public Sub DeleteConfig(ByVal _LC As String)
        Dim xDoc As XDocument = XDocument.Load(oLayerXMLfile)
        ' The name is converted to an XName, so a configuration name that is not a valid XML
        ' element name throws here.
        Dim xConfig As XElement = xDoc.Root.Element(_LC)
        If xConfig IsNot Nothing Then
            xConfig.Remove()
            xDoc.Save(oLayerXMLfile)
        End If
    End Sub

    ''' <summary>
    ''' Only the first ";"-separated field is used. CBool accepts "True", "False" or a number, and
    ''' any other text throws InvalidCastException. Controls are only enabled here, never disabled.
    ''' </summary>
    Public Sub CheckLicense(ByVal _lic As String)
        If CBool(_lic.Split(";"c)(0)) Then
            chkCreateExtends.Enabled = True
            chkInsertBendInfo.Enabled = True
            chkLinkDXF.Enabled = True
            grpFolderStructure.Enabled = True
            grpFolderStructurePDF.Enabled = True
            grpFolderStructureSTEP.Enabled = True
            grpSplineSim.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The button's Tag holds the target passed to Process.Start. When the Tag is Nothing the click
    ''' does nothing.
    ''' </summary>
    Private Sub btnPDF24_Click(sender As Object, e As EventArgs) Handles btnPDF24.Click
        If btnPDF24.Tag IsNot Nothing Then
            Process.Start(btnPDF24.Tag)
        End If
    End Sub

    Private Sub btnAcadTemplateFile_Click(sender As Object, e As EventArgs) Handles btnAcadTemplateFile.Click
        With New OpenFileDialog
            .Title = "Select Configuration File [BrivaLix]"
            ' The dialog opens in the folder of the current file if that file exists. Otherwise it
            ' opens in the fixed subfolder of the design data path.
            If File.Exists(txtAcadTemplateFile.Text) Then
                .InitialDirectory = Path.GetDirectoryName(txtAcadTemplateFile.Text)
            Else
                .InitialDirectory = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Eldevo\"
            End If
            .Filter = "Configuration Files (*.ini)|*.ini"
            .RestoreDirectory = True
            .ShowHelp = False
            .ShowReadOnly = False
            ' Any result other than Cancel accepts the file. The text colour is set back to the
            ' normal window text colour.
            If .ShowDialog() <> DialogResult.Cancel Then
                txtAcadTemplateFile.ForeColor = SystemColors.WindowText
                txtAcadTemplateFile.Text = .FileName
                btnApplySettings.Enabled = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the help page through the shell, so the default browser handles the address.
    ''' </summary>
    Private Sub btnHelpAcadIni_Click(sender As Object, e As EventArgs) Handles btnHelpAcadIni.Click
        Process.Start(New ProcessStartInfo("https://publisher.example/export-inventor-drawings-to-autocad-dwg-format/") With {.UseShellExecute = True})
    End Sub

    Private Sub btnConfigPartsList_Click_1(sender As Object, e As EventArgs) Handles btnConfigPartsList.Click
        Dim csvForm As New frmCSVlist() With {.oFolder = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Eldevo\", .Up = myIcons.GetIcon("Up"), .Down = myIcons.GetIcon("Down"), .Delete = myIcons.GetIcon("Delete")}
        ' The data is read and the handlers are attached after the folder and icons are set by the
        ' initializer, and before the dialog is shown.
        csvForm.readData()
        csvForm.SetHandlers()
        If csvForm.ShowDialog() = DialogResult.OK Then
            Dim csvString As String = csvForm.CSVstring
        End If
    End Sub

End Class
''' <summary>
''' Thin MessageBox wrappers that all show an OK or Yes/No box with a fixed icon.
''' </summary>
Module Msg
    Public Sub Warning(bericht As String, title As String)
        MessageBox.Show(bericht, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub
    Public Sub Info(bericht As String, title As String)
        MessageBox.Show(bericht, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    ''' <summary>
    ''' Returns True only when the user clicks Yes. Closing the box counts as No.
    ''' </summary>
    Public Function Confirm(bericht As String, title As String) As Boolean
        Return (MessageBox.Show(bericht, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
    End Function
End Module
