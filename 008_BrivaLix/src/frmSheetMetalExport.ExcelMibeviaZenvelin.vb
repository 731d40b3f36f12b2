' Exports the sheet-metal part list to Excel in two template layouts, plus one routine that lists
' the parts inside an assembly. ExcelMibevia and ExcelZenvelin follow the same path: copy the
' template to strPartList with SaveAs, reopen that copy, and fill its "BOM" sheet. Each checked,
' visible DataGridView1 row whose name matches a file in AllPartsList becomes one data row. Those
' rows start at sheet row 7 and are numbered i - 6, so the first is item 1. MerkParts writes one
' row for each part an assembly references and returns the next free row, so its caller can keep
' appending.
Imports System.IO
Imports Inventor
Imports System.IO.Compression
Imports EldevoHV23
Imports EldevoVaultSearch
Imports EldevoDXF

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' If the target folder check fails, nothing is written and Excel is never started.
    ''' </summary>
    Public Sub ExcelMibevia(strTemplatePL As String, strPartList As String)
        If CheckIfFolderExist(System.IO.Path.GetDirectoryName(strPartList)) = False Then
            Exit Sub
        End If

        Dim oExcel As Object
        oExcel = CreateObject("Excel.Application")
        Dim oWorkbooks As Object
        Dim oWorkBook As Object
        Dim oWorkSheet1 As Object
        oWorkbooks = oExcel.Workbooks
        ' The template opens and is saved under the new name, so later writes go to strPartList
        ' and the template file on disk is left unchanged.
        oWorkBook = oWorkbooks.Open(strTemplatePL)
        oWorkBook.SaveAs(strPartList)
        ' All workbooks are closed and the copy is reopened, so oWorkBook refers to the saved
        ' file.
        oExcel.Workbooks.Close()
        oWorkBook = Nothing
        oWorkbooks = oExcel.Workbooks
        oWorkBook = oWorkbooks.Open(strPartList)
        oWorkSheet1 = Nothing
        Try
            oWorkSheet1 = oWorkBook.Worksheets("BOM")
        Catch ex As Exception
            oWorkSheet1 = Nothing
            oExcel.Workbooks.Close()
            oWorkBook = Nothing
            oExcel.Quit()
            Exit Sub
        End Try
        If Not oExcel Is Nothing Then
            ' Excel is shown rather than quit, so the user gets the filled workbook open in front
            ' of them.
            oExcel.Visible = True
            Dim oDoc As Document
            oDoc = Nothing
            Dim i As Integer
            i = 7
            Dim sCell As String
            sCell = Nothing
            For j As Integer = 0 To DataGridView1.RowCount - 1
                ' Cell 1 holds the row's check state, and unchecked rows are skipped.
                If DataGridView1.Rows(j).Cells(1).Value = False Then
                    Continue For
                End If
                For k As Integer = 0 To AllPartsList.Count - 1
                    ' The file name without folder or extension must equal the grid's name cell;
                    ' for example, "C:\p\Bracket.ipt" matches "Bracket". Each matching list entry
                    ' produces its own row.
                    If System.IO.Path.GetFileNameWithoutExtension(AllPartsList.Item(k)) = DataGridView1.Rows(j).Cells(0).Value Then
                        If DataGridView1.Rows(j).Visible = False Then
                            Continue For
                        End If
                        oDoc = IV.Documents.ItemByName(AllPartsList.Item(k))
                        ' The cast assumes the matched document is a part; any other document type
                        ' throws here.
                        Dim CompDef As PartComponentDefinition = CType(oDoc, PartDocument).ComponentDefinition
                        oWorkSheet1.Cells(i, 1) = i - 6
                        oWorkSheet1.Cells(i, 2) = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                        ' The mass is multiplied by 2.204 before it is written, so a mass of 10 is
                        ' written as 22.04.
                        oWorkSheet1.Cells(i, 3) = CompDef.MassProperties.Mass * 2.204
                        oWorkSheet1.Cells(i, 4) = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Description").Value
                        oWorkSheet1.Cells(i, 5) = DataGridView1.Rows(j).Cells(4).Value
                        oWorkSheet1.Cells(i, 6) = DataGridView1.Rows(j).Cells(6).Value
                        oWorkSheet1.Cells(i, 7) = DataGridView1.Rows(j).Cells(7).Value
                        oWorkSheet1.Cells(i, 8) = DataGridView1.Rows(j).Cells(5).Tag

                        i = i + 1
                        ' After each row, a blank row is inserted at the next position, so
                        ' template content below row 7 is pushed down instead of overwritten.
                        sCell = "A" & i.ToString
                        oWorkSheet1.Range(sCell).EntireRow.Insert()
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' A document that is not an assembly returns i unchanged and writes nothing.
    ''' </summary>
    Public Function MerkParts(i As Integer, oDocExcel As Document, ExcelWS1 As Object) As Integer
        If oDocExcel.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
            Return i
        End If
        Dim oReferencedDocs As DocumentsEnumerator
        oReferencedDocs = oDocExcel.AllReferencedDocuments
        Dim oOCcuEnumerator As ComponentOccurrencesEnumerator = Nothing
        Dim oMassProperties2 As MassProperties = Nothing

        ' AllReferencedDocuments covers parts at every nesting level, and anything that is not a
        ' part is skipped without using a row.
        For Each oRefDoc As Document In oReferencedDocs
            If oRefDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                ExcelWS1.Cells(i, 5) = oRefDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                ' The quantity written is the number of occurrences of this part anywhere in the
                ' assembly.
                oOCcuEnumerator = oDocExcel.ComponentDefinition.Occurrences.AllReferencedOccurrences(oRefDoc)
                ExcelWS1.Cells(i, 6) = oOCcuEnumerator.Count


                ExcelWS1.Cells(i, 7) = oRefDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Description").Value


                ' Each custom property read is wrapped on its own, so a missing property leaves
                ' that cell untouched and the row continues. Part Number, Description and Material
                ' have no guard, so a failure there leaves the function.
                Try
                    ExcelWS1.Cells(i, 8) = oRefDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("G_L").Value
                Catch ex As Exception
                End Try
                Try
                    ExcelWS1.Cells(i, 9) = oRefDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("XB").Value
                Catch ex As Exception
                End Try
                Try
                    ExcelWS1.Cells(i, 10) = oRefDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Thickness").Value
                Catch ex As Exception
                End Try

                Try
                    ExcelWS1.Cells(i, 11) = oRefDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Standard").Value
                Catch ex As Exception
                End Try


                ExcelWS1.Cells(i, 12) = oRefDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Material").Value
                oMassProperties2 = oRefDoc.ComponentDefinition.MassProperties
                ' The mass is rounded to one decimal and given a " kg" suffix, so 3.46 becomes
                ' "3.5 kg". CStr uses the current culture's decimal separator.
                ExcelWS1.Cells(i, 13) = CStr(Math.Round(oMassProperties2.Mass, 1)) & " kg"

                Try
                    ExcelWS1.Cells(i, 14) = oRefDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Certificate").Value
                Catch ex As Exception
                End Try

                i = i + 1
            Else
                Continue For
            End If

        Next
        Return i
    End Function
    Public Sub ExcelZenvelin(strTemplatePL As String, strPartList As String)
        ' When oTableLayout is 0, the user gets a warning and no file is created.
        If oTableLayout = 0 Then
            MessageBox.Show("Diese Template unterstützt kein Blech Teile" & vbNewLine & "Bitte ändern Sie den Filter oder wählen Sie eine andere Template.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If Not CheckIfFolderExist(System.IO.Path.GetDirectoryName(strPartList)) Then
            Return
        End If

        Dim excel = CreateObject("Excel.Application")
        excel.Workbooks.Open(strTemplatePL).SaveAs(strPartList)
        excel.Workbooks.Close()

        Dim book = excel.Workbooks.Open(strPartList)
        Dim sheet = book.Worksheets("BOM")

        excel.Visible = True

        ' Header cells C1 to C4 come from the document being edited. Only ERP_Nummer is guarded
        ' against a missing property.
        sheet.Cells(1, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
        Try
            sheet.Cells(2, 3) = IV.ActiveEditDocument.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("ERP_Nummer").Value
        Catch ex As Exception
        End Try
        sheet.Cells(3, 3) = IV.ActiveEditDocument.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Category").Value
        sheet.Cells(4, 3) = IV.ActiveEditDocument.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Comments").Value

        Dim i As Integer
        i = 7
        ' Rows here are written straight over the template area with no row insertion, unlike
        ' ExcelMibevia.
        For j As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(j).Cells(1).Value = False Then
                Continue For
            End If
            For k As Integer = 0 To AllPartsList.Count - 1
                If System.IO.Path.GetFileNameWithoutExtension(AllPartsList.Item(k)) = DataGridView1.Rows(j).Cells(0).Value Then
                    If DataGridView1.Rows(j).Visible = False Then
                        Continue For
                    End If
                    Dim oDoc As Document = IV.Documents.ItemByName(AllPartsList.Item(k))
                    sheet.Cells(i, 1) = i - 6
                    sheet.Cells(i, 2) = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                    sheet.Cells(i, 3) = DataGridView1.Rows(j).Cells(3).Value
                    sheet.Cells(i, 4) = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Description").Value
                    sheet.Cells(i, 5) = DataGridView1.Rows(j).Cells(6).Value
                    ' A part with no "Abmessungen" property gets "N/A" in that column instead of
                    ' stopping the export.
                    Try
                        sheet.Cells(i, 6) = oDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Abmessungen").Value
                    Catch ex As Exception
                        sheet.Cells(i, 6) = "N/A"
                    End Try
                    sheet.Cells(i, 7) = oDoc.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Category").Value
                    sheet.Cells(i, 8) = DataGridView1.Rows(j).Cells(5).Value
                    i = i + 1
                End If
            Next
        Next

    End Sub

End Class
