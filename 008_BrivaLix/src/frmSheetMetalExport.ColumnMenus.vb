' Builds and handles the context menus of the sheet-metal export grid and drives the batch export
' that follows. Column menus switch DataGridView1 columns on or off by matching header text, and
' the visibility of one key column decides whether the second export tab can be used. Part rows
' are tied to Inventor documents by comparing the grid's first column with file names from
' AllPartsList, and that match is used to read custom iProperties, open a part's flat pattern or
' open a drawing. A per-row check code kept in the Tag of column 9 is turned into a warning menu.
' Exports runs the job codes carried in _BatchInfo.
Imports System.IO

Imports Inventor

Imports EldevoLib
Imports EldevoLib.XMLlib

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the property set last read by UpdateColumn; it is overwritten for each matched row.
    ''' </summary>
    Private invCustomPropertySet As PropertySet
    ''' <summary>
    ''' Set whenever column visibility is changed through mnuItem_Clicked, so the grid layout is
    ''' marked as changed.
    ''' </summary>
    Private _gridChanges As Boolean

    Friend WithEvents TabControlExport As System.Windows.Forms.TabControl
    ''' <summary>
    ''' Inventor session used to open part and drawing documents and to reach translator add-ins.
    ''' </summary>
    Friend Property IV As Inventor.Application

    ''' <summary>
    ''' Shared by two column menus; the sender's text picks the menu. The item labelled "  -- Close
    ''' -- " selects mnuColumn2 and column 8, and any other item selects mnuColumn and column 10.
    ''' Each sub-item's check state is copied to every grid column whose header text equals the
    ''' sub-item text.
    ''' </summary>
    Public Sub mnuItem_Clicked(sender As Object, e As EventArgs)
        Dim miName As String = "tsmiColumnsVisibility", iColIndex As Integer = 10
        Dim mnuName As ContextMenuStrip = mnuColumn
        If sender.ToString = "  -- Close -- " Then
            mnuName = mnuColumn2
            miName = "tsmiColumnsVisibility2"
            iColIndex = 8
        End If
        For Each Item In mnuName.Items
            If TypeOf Item Is ToolStripMenuItem Then
                Dim TSMI As ToolStripMenuItem = CType(Item, ToolStripMenuItem)
                If TSMI.Name = miName Then
                    For Each subItem As ToolStripMenuItem In TSMI.DropDownItems
                        For Each column As DataGridViewColumn In DataGridView1.Columns
                            If subItem.Text = column.HeaderText Then column.Visible = subItem.Checked
                        Next
                    Next
                    ' AutoClose is turned back on before Close so the drop-down shuts instead of
                    ' staying open after the click.
                    TSMI.DropDown.AutoClose = True
                    TSMI.DropDown.Close()

                    DataGridView1.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                    ' Tab 1 is enabled exactly when the chosen column (10 or 8) is visible.
                    If DataGridView1.Columns(iColIndex).Visible = True Then
                        TabControlExport.TabPages(1).Enabled = True
                    Else
                        TabControlExport.TabPages(1).Enabled = False
                    End If
                    Exit For
                End If
            End If
        Next Item
        _gridChanges = True
    End Sub
    ''' <summary>
    ''' Asks for an iProperty name and then toggles the visibility of the grid column with that
    ''' name. For a sender labelled "Weight (Custom)", the default answer is "Weight", the text
    ''' before the first space. A sender labelled just "Custom" gets an empty default.
    ''' </summary>
    Public Sub newmnuItem_Clicked(sender As Object, e As EventArgs)
        Dim iName As String = "", iProperty As String = ""
        If sender.ToString <> "Custom" Then
            iProperty = sender.ToString
            iName = iProperty.Split(" "c)(0)
        End If
        Dim newItem = CType(sender, ToolStripMenuItem)
        Dim myResult As String = InputBox("Enter custom iProperty:", "Publish Tool", iName)
        ' Cancel or blank input clears the item's check mark, so the menu does not show a column
        ' as chosen when none was.
        If String.IsNullOrWhiteSpace(myResult) Then
            newItem.Checked = False
            Exit Sub
        End If

        ' Only the item named "Custom-0" stores the answer in settings and relabels itself, for
        ' example "Mass (Custom)".
        If newItem.Name = "Custom-0" Then
            mySettings.CustomColumnProperty = myResult
            newItem.Text = myResult & " (Custom)"
        End If

        ' A name that matches no column changes nothing apart from the settings update above.
        If DataGridView1.Columns.Contains(myResult) Then
            If DataGridView1.Columns(myResult).Visible Then
                DataGridView1.Columns(myResult).Visible = False
            Else
                DataGridView1.Columns(myResult).Visible = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Builds a path from cell 4 (folder) and cell 0 (file name) of the current row and opens that
    ''' file visibly as a drawing document.
    ''' </summary>
    Private Sub ToonKolom4Waarde(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim orDoc As String = System.IO.Path.Combine(CStr(DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(4).Value), CStr(DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(0).Value))
        Dim FileDoc As DrawingDocument = IV.Documents.Open(orDoc, True)
        Exit Sub
    End Sub
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)

        ' Only errors that occur while committing, parsing or leaving the grid produce a message,
        ' and it shows column 5 of the current row. Errors in other contexts are dropped silently.
        If ((e.Context = DataGridViewDataErrorContexts.Commit) Or (e.Context = DataGridViewDataErrorContexts.Parsing) Or (e.Context = DataGridViewDataErrorContexts.LeaveControl)) Then
            MessageBox.Show(CStr(DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(5).Value))
        End If
    End Sub
    ''' <summary>
    ''' Fills column _col of every row with the Boolean value of custom iProperty _prop from the
    ''' matching part. Rows are matched by comparing the first cell with each AllPartsList entry's
    ''' file name without extension, and the search stops at the first hit. Rows with no matching
    ''' part keep their current value.
    ''' </summary>
    Public Sub UpdateColumn(_prop As String, _col As Integer)
        Dim oDoc As Document
        Dim oValue As Boolean = False

        For k = 0 To DataGridView1.RowCount - 1
            For Each item In AllPartsList
                If System.IO.Path.GetFileNameWithoutExtension(CStr(item)) = DataGridView1(0, k).Value Then
                    oDoc = findDocByName(CStr(item), False)
                    oValue = False
                    ' The custom property set is looked up by its fixed GUID.
                    invCustomPropertySet = oDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")
                    Try
                        ' A missing property or text that does not parse leaves oValue False.
                        ' "True" gives True, while "yes" or "1" give False.
                        Boolean.TryParse(CStr(invCustomPropertySet.Item(_prop).Value), oValue)
                    Catch ex As Exception

                    End Try
                    DataGridView1.Rows(k).Cells(_col).Value = oValue
                    Exit For
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the warning menu for row iCellIndex from the string in column 9's Tag, where each
    ''' character position is one check and the digit picks the message. For example, a Tag of
    ''' "01200" adds "Punches Not On same side" (position 1, digit 1) and "Bend Radius ≠ Thickness"
    ''' (position 2, digit 2). A digit of 0 adds nothing, and position 3 is never mapped.
    ''' </summary>
    Public Sub ContextMenuStripFlatPatternCheck(iCellIndex As Integer)
        ' The menu is cleared first because it is refilled each time it opens; otherwise items
        ' would pile up.
        cmsFlatPatternCheck.Items.Clear()
        If DataGridView1.Item(9, iCellIndex).Tag IsNot Nothing Then
            Dim oCheck As String = CStr(DataGridView1.Item(9, iCellIndex).Tag)
            For i = 0 To oCheck.Count - 1
                Select Case i
                    Case 0
                        If CStr(oCheck(i)) = "1" Then
                            Dim mnuSender As New ToolStripMenuItem With {
                                      .Text = "Flat pattern Is Not flat",
                                      .Name = "mnuItem0",
                                       .Image = myIcons.GetIcon("Uncheck")
                                  }
                            cmsFlatPatternCheck.Items.Add(mnuSender)
                        End If
                    Case 1
                        If CStr(oCheck(i)) = "1" Then
                            Dim mnuSender As New ToolStripMenuItem With {
                                      .Text = "Punches Not On same side",
                                      .Name = "mnuItem1",
                                      .Image = myIcons.GetIcon("Warning")
                                  }
                            cmsFlatPatternCheck.Items.Add(mnuSender)
                        ElseIf CStr(oCheck(i)) = "2" Then
                            Dim mnuSender As New ToolStripMenuItem With {
                                      .Text = "Number Of Punches Not correct",
                                      .Name = "mnuItem1",
                                      .Image = myIcons.GetIcon("Warning")
                                  }
                            cmsFlatPatternCheck.Items.Add(mnuSender)
                        End If
                    Case 2
                        If CStr(oCheck(i)) = "1" Then
                            Dim mnuSender As New ToolStripMenuItem With {
                                      .Text = "Plates are interfering",
                                      .Name = "mnuItem2",
                                       .Image = myIcons.GetIcon("Uncheck")
                                  }
                            cmsFlatPatternCheck.Items.Add(mnuSender)
                        ElseIf CStr(oCheck(i)) = "2" Then
                            Dim mnuSender As New ToolStripMenuItem With {
                                      .Text = "Bend Radius " + ChrW(8800) + " Thickness",
                                      .Name = "mnuItem2",
                                       .Image = myIcons.GetIcon("Uncheck")
                                  }
                            cmsFlatPatternCheck.Items.Add(mnuSender)
                        ElseIf CStr(oCheck(i)) = "3" Then
                            Dim mnuSender As New ToolStripMenuItem With {
                                      .Text = "Sheet Metal style Error",
                                      .Name = "mnuItem2",
                                       .Image = myIcons.GetIcon("Uncheck")
                                  }
                            cmsFlatPatternCheck.Items.Add(mnuSender)
                        ElseIf CStr(oCheck(i)) = "4" Then
                            Dim mnuSender As New ToolStripMenuItem With {
                                      .Text = "Undefined Error",
                                      .Name = "mnuItem2",
                                       .Image = myIcons.GetIcon("Uncheck")
                                  }
                            cmsFlatPatternCheck.Items.Add(mnuSender)
                        End If
                    Case 4
                        If CStr(oCheck(i)) = "1" Then
                            Dim mnuSender As New ToolStripMenuItem With {
                                      .Text = "Zichtzijde niet ingesteld",
                                      .Name = "mnuItem4",
                                       .Image = myIcons.GetIcon("Zichtzijde")
                                  }
                            cmsFlatPatternCheck.Items.Add(mnuSender)
                        End If

                End Select
            Next
            ' Rows that have a Tag get a separator between the warnings and the two fixed actions.
            ' Rows without a Tag show only the two actions.
            cmsFlatPatternCheck.Items.Add(New ToolStripSeparator)
            Dim optSettings As New ToolStripMenuItem("Settings", Nothing, AddressOf FlatPatternSettingsClick)
            cmsFlatPatternCheck.Items.Add(optSettings)
            Dim optSettingsPositive As New ToolStripMenuItem("Set Orientation", Nothing, AddressOf FlatPatternOrientationClick)
            cmsFlatPatternCheck.Items.Add(optSettingsPositive)
        Else
            Dim optSettings As New ToolStripMenuItem("Settings", Nothing, AddressOf FlatPatternSettingsClick)
            cmsFlatPatternCheck.Items.Add(optSettings)
            Dim optSettingsPositive As New ToolStripMenuItem("Set Orientation", Nothing, AddressOf FlatPatternOrientationClick)
            cmsFlatPatternCheck.Items.Add(optSettingsPositive)
        End If
    End Sub
    ''' <summary>
    ''' Passes a copy of the flat-pattern check settings to the dialog. The dialog must run
    ''' loadChecks before it is shown, and the result is written back only when the user presses OK.
    ''' Dispose is called because a form shown with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub FlatPatternSettingsClick(sender As Object, e As EventArgs)
        Dim newSettingCheckFlat As New frmSheetMetalCheck With {
            .oCheck = mySettings.CheckFlatPattern
        }
        newSettingCheckFlat.loadChecks()
        Dim result = newSettingCheckFlat.ShowDialog()
        If result = DialogResult.OK Then
            mySettings.CheckFlatPattern = newSettingCheckFlat.oCheck
        End If
        newSettingCheckFlat.Dispose()
    End Sub
    ''' <summary>
    ''' Opens the part for the current row visibly and, if it is sheet metal with a flat pattern,
    ''' enters flat-pattern edit and fits the view so the user can set the orientation. The export
    ''' form closes after the first match even when no flat pattern exists. If nothing matches, the
    ''' form stays open.
    ''' </summary>
    Private Sub FlatPatternOrientationClick(sender As Object, e As EventArgs)
        Dim oSMdoc As PartDocument, oSheet As SheetMetalComponentDefinition = Nothing
        For Each part In AllPartsList
            If System.IO.Path.GetFileNameWithoutExtension(CStr(part)) = DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Value Then
                oSMdoc = IV.Documents.Open(CStr(part), True)
                oSheet = oSMdoc.ComponentDefinition
                If oSheet IsNot Nothing Then
                    If oSheet.HasFlatPattern Then
                        oSheet.FlatPattern.Edit()
                        IV.ActiveView.Fit(True)
                    End If
                End If
                Me.Close()
                Exit For
            End If
        Next
    End Sub
    Public Function Exports() As Boolean
        ' The translator add-in is looked up by a fixed id and passed to every export routine
        ' below.
        Dim oAddIn = CType(IV.ApplicationAddIns.ItemById("{90AF7F40-0C01-11D5-8E83-0010B541CD80}"), TranslatorAddIn)
        ' _BatchInfo is a ";"-separated list whose first element is skipped. For example,
        ' "X;401;403" runs GenerateSTEP and then the ".sat" SheetMetalWrite. Codes other than 401,
        ' 402 and 403 are ignored.
        Dim aJob() As String = _BatchInfo.Split(CType(";", Char))
        Dim OutputFolder As String = XMLlib.SettingsStringWithAttributes(oLayerXMLfile, "Default", "FileLocationJobs", "Folder")
        ' With no configured output folder, or a folder that does not exist, the form closes and
        ' no job runs.
        If OutputFolder Is Nothing OrElse Not Directory.Exists(OutputFolder) Then
            Me.Close()
            Return False
        End If
        For i = 1 To aJob.Count - 1

            Select Case aJob(i)
                Case CStr(401)
                    GenerateSTEP(oAddIn, Nothing, ".stp")
                Case CStr(402)
                    SheetMetalWrite(Nothing, ".stp", oAddIn, FolderPartsFlag, OutputFolder)
                Case CStr(403)
                    SheetMetalWrite(Nothing, ".sat", oAddIn, FolderPartsFlag, OutputFolder)
            End Select
        Next

        ' True only means the loop finished; the exports' own outcomes are not checked here.
        Return True
    End Function
End Class
