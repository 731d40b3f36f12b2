' Exports the parts selected in the form's grid into Excel workbooks built from a template, with
' one routine per template layout, plus helpers for virtual components and cell-reference parsing.
' Each export routine first checks that oTableLayout matches its template, then copies the
' template to the target path with SaveAs and reopens that copy. It then walks DataGridView1, and
' for each checked, visible row it writes spreadsheet rows from the matching Inventor documents'
' properties and the grid's cells. Excel is driven by late binding, so every cell write is
' resolved at run time.
Imports Inventor
Imports System.IO
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one row per virtual component of the active edit assembly, but only when dt2 maps
    ''' oType to "Yes". iExcelRow1 and oItem are passed by value, so their increments below stay
    ''' local and the caller's counters are unchanged.
    ''' </summary>
    Sub FillVirtualComponents(oType As String, dt2 As DataTable, ExcelWS1 As Object, iExcelRow1 As Integer, oItem As Integer)

        Dim SuchType As String = Nothing
        Try
            ' Linear search in which column 0 holds the type and column 1 the flag. On a match,
            ' SuchType is replaced by the flag and the loop stops. Without a match it keeps the
            ' column 0 value of the last row read, and an empty table leaves it Nothing.
            For i As Integer = 0 To dt2.Rows.Count - 1
                SuchType = dt2.Rows(i).Item(0).ToString
                If SuchType = oType Then
                    SuchType = dt2.Rows(i).Item(1).ToString
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try

        Dim coPSet As Inventor.PropertySet
        Dim coProp As Inventor.Property

        Dim VirtDoc As Inventor.AssemblyComponentDefinition
        If SuchType = "Yes" Then
            ' The cast assumes the active edit document is an assembly; any other document type
            ' throws here, outside any Try.
            VirtDoc = DirectCast(IV.ActiveEditDocument, Inventor.AssemblyDocument).ComponentDefinition
            For Each oOcc As ComponentOccurrence In VirtDoc.Occurrences
                ' Reading Definition can throw for some occurrences; those, like non-virtual ones,
                ' are skipped without writing a row.
                Try
                    If TypeOf oOcc.Definition Is VirtualComponentDefinition Then
                    Else
                        Continue For
                    End If
                Catch ex As Exception
                    Continue For
                End Try

                ' Item numbers continue from oItem, e.g. oItem 4 gives 5, 6, 7 for three virtual
                ' components.
                ExcelWS1.Cells(iExcelRow1, 1) = oItem + 1  'ok

                coPSet = DirectCast(oOcc.Definition, Inventor.VirtualComponentDefinition).PropertySets("Inventor User Defined Properties")
                Dim Aantal As String = "1"
                ' A missing "Aantal" user property throws inside Item; the catch keeps the default
                ' quantity "1".
                Try
                    coProp = coPSet.Item("Aantal")
                    Aantal = coProp.Value
                Catch ex As Exception
                End Try
                ExcelWS1.Cells(iExcelRow1, 11) = Aantal  'ok
                coProp = oOcc.Definition.PropertySets.Item("Design Tracking Properties").Item("Part Number")
                ExcelWS1.Cells(iExcelRow1, 3) = coProp.Value    'ok
                ' Property id 29 is read from the same set by id rather than by name.
                coProp = oOcc.Definition.PropertySets.Item("Design Tracking Properties").ItemByPropId(29)
                ExcelWS1.Cells(iExcelRow1, 4) = coProp.Value    'ok
                iExcelRow1 += 1
                oItem += 1
            Next
        End If
    End Sub

    Function LetterNaarGetal(oVal As String) As Integer()
        ' Element 0 receives the column number and element 1 the row, e.g. "C12" gives {3, 12}.
        Dim oReturn(1) As Integer
        ' An empty string throws here. Only the first character is mapped, so only single-letter
        ' columns A to Z are handled. A lowercase or any other character leaves the column at 0,
        ' and "AB3" fails when converting "B3".
        Dim Strip As String = oVal.Substring(0, 1)
        Select Case Strip
            Case "A"
                oReturn(0) = 1
            Case "B"
                oReturn(0) = 2
            Case "C"
                oReturn(0) = 3
            Case "D"
                oReturn(0) = 4
            Case "E"
                oReturn(0) = 5
            Case "F"
                oReturn(0) = 6
            Case "G"
                oReturn(0) = 7
            Case "H"
                oReturn(0) = 8
            Case "I"
                oReturn(0) = 9
            Case "J"
                oReturn(0) = 10
            Case "K"
                oReturn(0) = 11
            Case "L"
                oReturn(0) = 12
            Case "M"
                oReturn(0) = 13
            Case "N"
                oReturn(0) = 14
            Case "O"
                oReturn(0) = 15
            Case "P"
                oReturn(0) = 16
            Case "Q"
                oReturn(0) = 17
            Case "R"
                oReturn(0) = 18
            Case "S"
                oReturn(0) = 19
            Case "T"
                oReturn(0) = 20
            Case "U"
                oReturn(0) = 21
            Case "V"
                oReturn(0) = 22
            Case "W"
                oReturn(0) = 23
            Case "X"
                oReturn(0) = 24
            Case "Y"
                oReturn(0) = 25
            Case "Z"
                oReturn(0) = 26
        End Select
        ' The row is the rest after the letter, converted implicitly to Integer. A non-digit there
        ' throws.
        oReturn(1) = oVal.Substring(1)
        Return oReturn
    End Function

    Sub ExcelSheetMetalZenvelin(strTemplatePL As String, strPartList As String)
        ' This layout accepts only oTableLayout 0; any other value shows the message and writes
        ' nothing.
        If oTableLayout <> 0 Then
            MessageBox.Show("Diese Template unterstützt nur Blech Teile" & vbNewLine & "Bitte ändern Sie den Filter oder wählen Sie eine andere Template.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If CheckIfFolderExist(Path.GetDirectoryName(strPartList)) = False Then Exit Sub 'Als Ordner kann ich nicht abspeichern
        ' The template is opened, saved under the target name and closed, then the copy is
        ' reopened, so all edits land in the copy and the template file is left as it was.
        Dim ExcelApp As Object = CreateObject("Excel.Application")
        Dim ExcelWB1 As Object = ExcelApp.Workbooks.Open(strTemplatePL)
        ExcelWB1.SaveAs(strPartList)
        ExcelApp.Workbooks.Close
        Dim flsrc As Object = ExcelApp.Workbooks.Open(strPartList)

        Dim ExcelWS1 = flsrc.Worksheets("BOM")

        ' Excel becomes visible before filling, and the workbook is neither saved again nor closed
        ' here, so it stays open for the user.
        ExcelApp.Visible = True

        Dim iExcelRow1 As Integer = 7    'Zeile in Exel
        ' The header block in column C, rows 1 to 4, comes from the active edit document. Only the
        ' ERP_Nummer lookup is guarded, so a missing value there leaves C2 as in the template,
        ' while the other lookups throw if absent.
        ExcelWS1.Cells(1, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value 'Projekt Nummer aus Projekt ziehen
        Try
            ExcelWS1.Cells(2, 3) = IV.ActiveEditDocument.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("ERP_Nummer").Value    'ok
        Catch ex As Exception
        End Try

        ExcelWS1.Cells(3, 3) = IV.ActiveEditDocument.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Category").Value    'Holding  'ok
        ExcelWS1.Cells(4, 3) = IV.ActiveEditDocument.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Comments").Value    'Director   'ok
        Dim oItem As Integer = 0
        ' Rows with column 1 unchecked are skipped. A checked row writes one line per file in
        ' AllPartsList whose base name equals column 0, so two files with the same name produce
        ' two lines.
        For i As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value <> False Then
                For Each oFile As String In AllPartsList
                    If Path.GetFileNameWithoutExtension(oFile) = DataGridView1.Rows(i).Cells(0).Value Then
                        ' Hidden grid rows are skipped even when checked.
                        If DataGridView1.Rows(i).Visible = False Then Continue For
                        ' The document is fetched by the full path stored in AllPartsList, not by
                        ' the grid's name.
                        Dim ipt As Document = IV.Documents.ItemByName(oFile)
                        ' Data starts at row 7, so the position number is the row minus 6: row 7
                        ' gives 1.
                        ExcelWS1.Cells(iExcelRow1, 1) = iExcelRow1 - 6  'ok
                        ExcelWS1.Cells(iExcelRow1, 2) = ipt.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value    'ok
                        ExcelWS1.Cells(iExcelRow1, 3) = DataGridView1.Rows(i).Cells(2).Value   'ok
                        ExcelWS1.Cells(iExcelRow1, 4) = ipt.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Description").Value    'ok
                        ExcelWS1.Cells(iExcelRow1, 5) = DataGridView1.Rows(i).Cells(6).Value  'MatMasse   'ok
                        ExcelWS1.Cells(iExcelRow1, 6) = DataGridView1.Rows(i).Cells(5).Value  'Werkstoff   'ok
                        ExcelWS1.Cells(iExcelRow1, 7) = DataGridView1.Rows(i).Cells(7).Value  'Kosten pro Menge ist in der $Userform

                        ExcelWS1.Cells(iExcelRow1, 8) = ipt.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Category").Value    'ok
                        ExcelWS1.Cells(iExcelRow1, 9) = DataGridView1.Rows(i).Cells(4).Value  ' oMenge
                        iExcelRow1 += 1
                    End If
                Next

            End If

        Next
    End Sub
    Sub ExcelNorneto(strTemplatePL As String, strPartList As String)
        ' This layout requires oTableLayout 1; any other value shows the message and writes
        ' nothing.
        If oTableLayout <> 1 _
            Then
            MessageBox.Show("Deze template ondersteunt geen snijdelen" & vbNewLine & "Verander het filter of kies een andere template.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If CheckIfFolderExist(Path.GetDirectoryName(strPartList)) = False Then Exit Sub 'Als Ordner kann ich nicht abspeichern
        Dim ExcelApp As Object = CreateObject("Excel.Application")
        Dim ExcelWB1 As Object = ExcelApp.Workbooks.Open(strTemplatePL)
        ExcelWB1.SaveAs(strPartList)
        ExcelApp.Workbooks.Close
        Dim flsrc As Object = ExcelApp.Workbooks.Open(strPartList)

        Dim ExcelWS1 = flsrc.Worksheets("Part List")

        ExcelApp.Visible = True
        ' Part rows begin at row 9 of the "Part List" sheet.
        Dim iExcelRow1 As Integer = 9
        For i As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value <> False Then
                For Each oFile As String In AllPartsList
                    If Path.GetFileNameWithoutExtension(oFile) = DataGridView1.Rows(i).Cells(0).Value Then
                        If DataGridView1.Rows(i).Visible = False Then Continue For
                        Dim ipt As Document = IV.Documents.ItemByName(oFile)
                        ' Columns 1 and 2 both receive the same part number.
                        ExcelWS1.Cells(iExcelRow1, 1) = ipt.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value    'ok
                        ExcelWS1.Cells(iExcelRow1, 2) = ipt.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value    'ok
                        ExcelWS1.Cells(iExcelRow1, 3) = DataGridView1.Rows(i).Cells(5).Value   'ok
                        ExcelWS1.Cells(iExcelRow1, 4) = ipt.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Description").Value    'ok

                        iExcelRow1 += 1
                        ' After the part's own row, MerkParts receives the next free row, and its
                        ' return value becomes the write position, so the next part starts at
                        ' whatever row MerkParts returns.
                        iExcelRow1 = MerkParts(iExcelRow1, ipt, ExcelWS1)
                    End If
                Next

            End If

        Next
    End Sub


End Class
