' Builds an Excel parts list from a template, filling it from the form's grid of sheet-metal parts
' matched to Inventor documents in AllPartsList. ExcelSheetMetalValbelix copies the template to
' the target path, reopens the copy and writes one row per checked, visible grid row whose file
' name matches a part path. WelkeLijst picks which rows are written, based on an "RVS" material
' prefix and the thickness number. countWS applies the same test as WelkeLijst 1, so the export
' can stop early when nothing would be written.
Imports System.IO
Imports Inventor
Imports System.IO.Compression
Imports System.String
Imports System.Math
Imports EldevoVaultSearch.VaultExplorer.Windows

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' WelkeLijst 0 keeps RVS rows of thickness 4 or less, and any other value keeps the
    ''' complement. The workbook is left open in a visible Excel for the user.
    ''' </summary>
    Public Sub ExcelSheetMetalValbelix(ByVal strTemplatePL As String, ByVal strPartList As String, ByVal WelkeLijst As Integer)
        'check amount of workingsteps, --> template
        If oTableLayout <> 0 Then
            MessageBox.Show("Deze template ondersteunt alleen snijdelen" & vbCrLf &
                             "Verander het filter of kies een andere template.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' If the target folder is missing, the method does nothing and shows no message.
        If CheckIfFolderExist(Path.GetDirectoryName(strPartList)) = True Then
            If WelkeLijst = 1 Then
                ' Only list 1 is pre-checked, because countWS uses exactly list 1's skip rule.
                If countWS() = False Then
                    MessageBox.Show("Deze samenstelling bevat geen watersnij-delen!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            Dim objBooks As Object
            Dim objBook As Object
            Dim objSheets As Object = Nothing

            Dim oExcel As Object
            oExcel = CreateObject("Excel.Application")
            objBooks = oExcel.Workbooks
            objBook = objBooks.Open(strTemplatePL)
            ' SaveAs writes the template under the target name, so the edits that follow land in
            ' the copy and not in the template.
            objBook.SaveAs(strPartList)
            oExcel.Workbooks.Close()

            objBooks = oExcel.Workbooks
            objBook = objBooks.Open(strPartList)
            Try
                objSheets = objBook.Worksheets("BOM")
            Catch ex As Exception
                ' A copy without a "BOM" sheet ends the export, closing the workbooks and quitting
                ' Excel.
                objSheets = Nothing
                oExcel.Workbooks.Close()
                objBook = Nothing
                oExcel.Quit()
                Exit Sub
            End Try

            'true:  -> show opening of Sheetmetal file in 
            oExcel.Visible = True

            '***Order nummer
            objSheets.Cells(2, 2) = IV.ActiveEditDocument.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(2).Value

            ' Data rows start at Excel row 5, and i always points to the next free row.
            Dim i As Integer = 5
            Dim strLengte As String
            Dim oSheetMetalPart As Document = Nothing
            Dim oSheetMetalDef As SheetMetalComponentDefinition = Nothing
            Dim strDikte As String = Nothing
            Dim strMateriaalSoort As String = Nothing
            For D = 0 To DataGridView1.RowCount - 1
                ' A checkbox value of Nothing also passes this test, because it compares as False
                ' only when it is False.
                If DataGridView1.Rows(D).Cells(1).Value <> False Then
                    For Each strAllPartslist In AllPartsList
                        ' A grid row can match several paths in AllPartsList, and each match
                        ' writes its own row.
                        If Path.GetFileNameWithoutExtension(strAllPartslist) = DataGridView1.Rows(D).Cells(0).Value Then
                            If DataGridView1.Rows(D).Visible = True Then
                                strLengte = DataGridView1.Rows(D).Cells(5).Value
                                ' The thickness is taken as the text before the first space, so "2
                                ' mm" gives index 1 and the value 2.
                                Dim index As Integer = strLengte.IndexOf(" ")
                                If WelkeLijst = 0 Then 'Aanslaglijst:
                                    'if huis the = RVS and the value is lower then 4 dan False
                                    If DataGridView1.Rows(D).Cells(6).Value.ToString.StartsWith("RVS") = False Then
                                        ' In list 0, non-RVS rows never get written. Continue For
                                        ' here moves on to the next path, not the next grid row.
                                        Continue For
                                    Else
                                        ' When the text has no space there is no number to test,
                                        ' so the RVS row is kept in either list.
                                        If index = -1 Then
                                            'Geen spatie -> no Dikte yet  ->  amost always true
                                        Else
                                            ' The text before the space is converted to Double, so
                                            ' a non-numeric prefix would throw here.
                                            Dim stroutput As Double = strLengte.Substring(0, index)
                                            If stroutput > 4 Then Continue For
                                        End If
                                    End If
                                Else
                                    'WelkeLijst = 1
                                    'if huis the = RVS and the value is lower then 4 dan False
                                    If DataGridView1.Rows(D).Cells(6).Value.ToString.StartsWith("RVS") = True Then
                                        ' In list 1, RVS rows of thickness 4 or less are skipped,
                                        ' and every non-RVS row is kept.
                                        If index = -1 Then
                                            'Geen spatie -> no Dikte yet  ->  amost always true
                                        Else
                                            Dim stroutput As Double = strLengte.Substring(0, index)
                                            If stroutput <= 4 Then Continue For
                                        End If
                                    End If
                                End If

                                ' The part must already be open in Inventor, because it is looked
                                ' up by its full path among open documents.
                                oSheetMetalPart = IV.Documents.ItemByName(strAllPartslist)
                                oSheetMetalDef = CType(oSheetMetalPart, PartDocument).ComponentDefinition
                                ' When the material changes from the previous written row, one row
                                ' is left empty. Comparing to Nothing treats the first row as
                                ' having no previous material, so no gap comes before it.
                                If strMateriaalSoort <> Nothing Then
                                    If DataGridView1.Rows(D).Cells(6).Value <> strMateriaalSoort Then i += 1
                                End If
                                strMateriaalSoort = DataGridView1.Rows(D).Cells(6).Value
                                ''x number
                                objSheets.Cells(i, 1) = oSheetMetalPart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                                ''y number???
                                objSheets.Cells(i, 2) = DataGridView1.Rows(D).Cells(6).Value
                                'Aantal
                                objSheets.Cells(i, 9) = DataGridView1.Rows(D).Cells(4).Value
                                'Buiging  
                                If oSheetMetalDef.Bends.Count > 0 Then objSheets.Cells(i, 10) = "X"
                                ''dikte 
                                If index = -1 Then
                                    'Geen spatie -> no Dikte yet  ->  amost always true
                                Else
                                    ' The same parsed number that filtered the row now picks the
                                    ' thickness column. For example, 3 puts an "X" in column 5.
                                    Dim stroutput As Double = strLengte.Substring(0, index)

                                    If stroutput = 1.5 Then
                                        objSheets.Cells(i, 3) = "X"
                                    ElseIf stroutput = 2 Then
                                        objSheets.Cells(i, 4) = "X"
                                    ElseIf stroutput = 3 Then
                                        objSheets.Cells(i, 5) = "X"
                                    ElseIf stroutput = 4 Then
                                        objSheets.Cells(i, 6) = "X"
                                    ElseIf stroutput = 6 Then
                                        objSheets.Cells(i, 7) = "X"
                                    Else
                                        ' Thicknesses outside 1.5, 2, 3, 4 and 6 go into column 8
                                        ' as the grid's full text.
                                        objSheets.Cells(i, 8) = DataGridView1.Rows(D).Cells(5).Value
                                    End If
                                End If
                                ' No thickness mark is written when the text has no space, but the
                                ' row is still used.
                                i += 1
                            End If
                        End If
                    Next
                End If
            Next
        End If


    End Sub
    ''' <summary>
    ''' Returns True at the first checked, visible, matched row that is not RVS with thickness 4 or
    ''' less. For example, "RVS" with "6 mm" counts, but "RVS" with "2 mm" does not.
    ''' </summary>
    Function countWS() As Boolean
        For D = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(D).Cells(1).Value <> False Then
                For Each strAllPartslist In AllPartsList
                    If Path.GetFileNameWithoutExtension(strAllPartslist) = DataGridView1.Rows(D).Cells(0).Value Then
                        If DataGridView1.Rows(D).Visible = True Then
                            Dim strLengte As String = DataGridView1.Rows(D).Cells(5).Value
                            Dim index As Integer = strLengte.IndexOf(" ")

                            If DataGridView1.Rows(D).Cells(6).Value.ToString.StartsWith("RVS") = True Then
                                If index = -1 Then
                                    'Geen spatie -> no Dikte yet  ->  amost always true
                                Else
                                    Dim stroutput As Double = strLengte.Substring(0, index)
                                    ' Continue For only skips to the next path, so later matches
                                    ' of the same grid row are still checked.
                                    If stroutput <= 4 Then Continue For
                                End If
                            End If

                            Return True
                        End If
                    End If
                Next
            End If
        Next
        ' Reached only when every candidate row was excluded or no row matched a part path.
        Return False
    End Function

End Class
