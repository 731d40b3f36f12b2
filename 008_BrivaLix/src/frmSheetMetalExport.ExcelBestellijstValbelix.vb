' Builds an order-list workbook in Excel from a template and fills it with the parts ticked in
' DataGridView1. The template is saved under the target path and reopened, and the method then
' fetches its "Mechanisch" and "Artikelen import" sheets. If any of this fails, Excel is quit and
' the error is rethrown. Two passes over the grid follow: the first writes every non-"Electro"
' part and the second every "Electro" part. Both passes share the same row counters and
' last-material value, so electrical rows continue below the mechanical ones on both sheets.
Option Explicit On
Imports Inventor
Imports System.IO
Imports System.Runtime.InteropServices.Marshal

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

#Region "Excel"
    ''' <summary>
    ''' strTemplatePL is the template workbook to copy and strPartList is the full path of the new
    ''' workbook. When the check on strPartList's folder fails, the method does nothing at all.
    ''' </summary>
    Public Sub ExcelBestellijstValbelix(ByVal strTemplatePL As String, ByVal strPartList As String)
        '------------------------------------------------------------------------------------
        '---Usage:Create an Excel Workbook (Bestellijst) with specified LST template------
        '------------------------------------------------------------------------------------
        Dim xlAppTemplate As Object
        Dim xlAppNewBook As Object
        Dim oSheetMechanisch As Object
        Dim oSheetArtikelenImport As Object


        If CheckIfFolderExist(System.IO.Path.GetDirectoryName((strPartList))) = True Then
            ' Excel is driven late-bound through Object variables, so every member call below is
            ' resolved at run time.
            xlAppTemplate = CreateObject("Excel.Application")

            Try
                ' Saving the opened template under strPartList leaves the template file itself
                ' unchanged.
                xlAppNewBook = xlAppTemplate.Workbooks.Open(strTemplatePL)
                xlAppNewBook.SaveAs(strPartList)

                ' Closes all workbooks in this Excel instance, so the saved copy is reopened on
                ' the next step to get a fresh reference.
                xlAppTemplate.Workbooks.Close()

                xlAppNewBook = Nothing

                xlAppNewBook = xlAppTemplate.Workbooks.Open(strPartList)
            Catch ex As Exception
                ' Excel is quit and released before rethrowing, so a failed open or save does not
                ' leave a hidden Excel process behind.
                xlAppTemplate.Quit()
                If IsComObject(xlAppTemplate) Then ReleaseComObject(xlAppTemplate)
                Throw
            End Try

            oSheetMechanisch = Nothing
            oSheetArtikelenImport = Nothing
            Try
                ' A template without a "Mechanisch" sheet makes this lookup throw; the handler
                ' closes the workbooks, quits Excel and rethrows to the caller.
                oSheetMechanisch = xlAppNewBook.Worksheets("Mechanisch")

            Catch ex As Exception
                '------------------------------------------------------------------------------------
                '---Usage:Controle: no Worksheets For Most Recent Action---
                '------------------------------------------------------------------------------------
                oSheetMechanisch = Nothing
                xlAppTemplate.Workbooks.Close()
                xlAppNewBook = Nothing
                xlAppTemplate.Quit()
                If IsComObject(xlAppTemplate) Then ReleaseComObject(xlAppTemplate)
                Throw
            End Try

            Try
                ' Same handling as the "Mechanisch" lookup: a missing "Artikelen import" sheet
                ' ends the run with the exception rethrown.
                oSheetArtikelenImport = xlAppNewBook.Worksheets("Artikelen import")

            Catch ex As Exception
                '------------------------------------------------------------------------------------
                '---Usage:Controle: no Worksheets For Most Recent Action---
                '------------------------------------------------------------------------------------
                oSheetArtikelenImport = Nothing
                xlAppTemplate.Workbooks.Close()
                xlAppNewBook = Nothing
                xlAppTemplate.Quit()
                If IsComObject(xlAppTemplate) Then ReleaseComObject(xlAppTemplate)
                Throw
            End Try

            If Not xlAppTemplate Is Nothing Then
                ' Excel is shown to the user before the rows are written, so the sheets fill up
                ' visibly. The workbook is not saved again here.
                xlAppTemplate.Visible = True

                ' Header cells B1 and B3 of "Mechanisch" come from IV.ActiveEditDocument, not from
                ' the listed parts.
                oSheetMechanisch.Cells(1, 2) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(7).Value 'Artikelnummer
                oSheetMechanisch.Cells(3, 2) = IV.ActiveEditDocument.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(4).Value 'Omschrijving
                ' Part rows on "Mechanisch" start at row 6, and rows on "Artikelen import" start
                ' at row 3. Neither counter is reset between the two passes.
                Dim iNextActivePartNumber As Integer = 6
                Dim intNumberOfheaders As Integer = 3
                Dim CurrentActivePart As Inventor.Document = Nothing
                Dim strpartCategorie As String = Nothing
                Dim strpartMaterial As String = Nothing
                Dim strRangeCell As String = Nothing
                Dim strvaArtikelnummer As String = Nothing

                For i = 0 To DataGridView1.RowCount - 1
                    ' Only rows whose second cell is not False are exported; hidden rows are
                    ' filtered on a later line.
                    If Not DataGridView1.Rows(i).Cells(1).Value = False Then
                        ' Each AllPartsList entry is matched on its file name without extension
                        ' against the grid's first cell. A name matching several entries writes
                        ' one row per entry.
                        For Each strDocumentName In AllPartsList
                            If System.IO.Path.GetFileNameWithoutExtension(strDocumentName) = DataGridView1.Rows(i).Cells(0).Value Then
                                If DataGridView1.Rows(i).Visible = True Then
                                    ' The document is fetched by the full name from AllPartsList,
                                    ' not by the grid text.
                                    CurrentActivePart = IV.Documents.ItemByName(strDocumentName)
                                    strvaArtikelnummer = DataGridView1.Rows(i).Cells(0).Value
                                    Try
                                        ' Any failure reading "Hoofdcategorie", such as a missing
                                        ' property, sets the category to Nothing. That part then
                                        ' counts as non-Electro, so it is written in the first
                                        ' pass and skipped in the second.
                                        strpartCategorie = CurrentActivePart.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Hoofdcategorie").Value
                                    Catch ex As Exception
                                        strpartCategorie = Nothing
                                        Exit Try
                                    End Try
                                    ' The empty branch defers "Electro" parts to the second pass.
                                    If strpartCategorie = "Electro" Then
                                    Else
                                        ' One "Artikelen import" row per part fills columns C, D,
                                        ' E and J. The same "Title" value goes into both D and E.
                                        oSheetArtikelenImport.Cells(intNumberOfheaders, 3) = CurrentActivePart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(55).Value ' Bestelcode interne code
                                        oSheetArtikelenImport.Cells(intNumberOfheaders, 4) = CurrentActivePart.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Title").Value ' Bestelomschrijving
                                        oSheetArtikelenImport.Cells(intNumberOfheaders, 5) = CurrentActivePart.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Title").Value 'Valbelix materiaal beschrijving
                                        oSheetArtikelenImport.Cells(intNumberOfheaders, 10) = CurrentActivePart.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(9).Value ' Bestelgewicht
                                        intNumberOfheaders += 1
                                        ' From the second written part onward, a change in
                                        ' property 30 from the previous part inserts an extra
                                        ' blank row as a group separator. For example, part 1 is
                                        ' written in row 6 and row 7 is inserted. A part 2 with
                                        ' the same value goes into row 7. A part 2 with a
                                        ' different value gets a blank row 7 and goes into row 8.
                                        If iNextActivePartNumber > 6 Then
                                            If strpartMaterial <> CurrentActivePart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(30).Value Then
                                                strRangeCell = "A" & iNextActivePartNumber.ToString
                                                oSheetMechanisch.Range(strRangeCell).EntireRow.Insert()
                                                iNextActivePartNumber = iNextActivePartNumber + 1
                                            End If

                                        End If
                                        oSheetMechanisch.Cells(iNextActivePartNumber, 1) = CurrentActivePart.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(3).Value
                                        ' Column B gets the article number only for "Gp-" or "GP-"
                                        ' prefixes; other parts leave it empty.
                                        If strvaArtikelnummer.StartsWith("Gp-") Or strvaArtikelnummer.StartsWith("GP-") Then
                                            oSheetMechanisch.Cells(iNextActivePartNumber, 2) = DataGridView1.Rows(i).Cells(0).Value
                                        End If
                                        oSheetMechanisch.Cells(iNextActivePartNumber, 3) = CurrentActivePart.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Title").Value
                                        ' Column D takes the grid row's sixth cell.
                                        oSheetMechanisch.Cells(iNextActivePartNumber, 4) = DataGridView1.Rows(i).Cells(5).Value
                                        oSheetMechanisch.Cells(iNextActivePartNumber, 5) = CurrentActivePart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(30).Value 'Valbelix artikel code
                                        iNextActivePartNumber = iNextActivePartNumber + 1
                                        strRangeCell = "A" & iNextActivePartNumber.ToString
                                        ' Inserting a row below the one just written keeps an
                                        ' empty row ready for the next part. Template content
                                        ' below is pushed down instead of overwritten.
                                        oSheetMechanisch.Range(strRangeCell).EntireRow.Insert()
                                        'prevent ishelp the same
                                        strpartMaterial = CurrentActivePart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(30).Value
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
                'elektrosheet
                For i = 0 To DataGridView1.RowCount - 1
                    ' The second pass repeats the first with the category test inverted. It starts
                    ' from the row positions and last material that the first pass left, so the
                    ' first "Electro" part gets a separator if its property 30 differs from the
                    ' last mechanical part.
                    If Not DataGridView1.Rows(i).Cells(1).Value = False Then
                        For Each strDocumentName In AllPartsList
                            If System.IO.Path.GetFileNameWithoutExtension(strDocumentName) = DataGridView1.Rows(i).Cells(0).Value Then
                                If DataGridView1.Rows(i).Visible = True Then
                                    CurrentActivePart = IV.Documents.ItemByName(strDocumentName)
                                    strvaArtikelnummer = DataGridView1.Rows(i).Cells(0).Value
                                    Try
                                        strpartCategorie = CurrentActivePart.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Hoofdcategorie").Value
                                    Catch ex As Exception
                                        strpartCategorie = Nothing
                                        Exit Try
                                    End Try
                                    ' Only parts whose category reads exactly "Electro" are
                                    ' written here; parts with Nothing or any other category were
                                    ' handled in the first pass.
                                    If strpartCategorie = "Electro" Then
                                        oSheetArtikelenImport.Cells(intNumberOfheaders, 3) = CurrentActivePart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(55).Value ' Bestelcode interne code
                                        oSheetArtikelenImport.Cells(intNumberOfheaders, 4) = CurrentActivePart.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Title").Value ' Bestelomschrijving
                                        oSheetArtikelenImport.Cells(intNumberOfheaders, 5) = CurrentActivePart.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Title").Value 'Valbelix materiaal beschrijving
                                        oSheetArtikelenImport.Cells(intNumberOfheaders, 10) = CurrentActivePart.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(9).Value ' Bestelgewicht
                                        intNumberOfheaders += 1
                                        ' Same separator rule as in the first pass, comparing
                                        ' against the last part written by either pass.
                                        If iNextActivePartNumber > 6 Then
                                            If strpartMaterial <> CurrentActivePart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(30).Value Then
                                                strRangeCell = "A" & iNextActivePartNumber.ToString
                                                oSheetMechanisch.Range(strRangeCell).EntireRow.Insert()
                                                iNextActivePartNumber = iNextActivePartNumber + 1
                                            End If

                                        End If
                                        oSheetMechanisch.Cells(iNextActivePartNumber, 1) = CurrentActivePart.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(3).Value
                                        If strvaArtikelnummer.StartsWith("Gp-") Or strvaArtikelnummer.StartsWith("GP-") Then
                                            oSheetMechanisch.Cells(iNextActivePartNumber, 2) = DataGridView1.Rows(i).Cells(0).Value
                                        End If
                                        oSheetMechanisch.Cells(iNextActivePartNumber, 3) = CurrentActivePart.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Title").Value
                                        oSheetMechanisch.Cells(iNextActivePartNumber, 4) = DataGridView1.Rows(i).Cells(5).Value
                                        oSheetMechanisch.Cells(iNextActivePartNumber, 5) = CurrentActivePart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(30).Value 'Valbelix artikel code
                                        iNextActivePartNumber = iNextActivePartNumber + 1
                                        strRangeCell = "A" & iNextActivePartNumber.ToString
                                        ' As in the first pass, a fresh empty row is kept open
                                        ' after each written part.
                                        oSheetMechanisch.Range(strRangeCell).EntireRow.Insert()
                                        'prevent ishelp the same
                                        strpartMaterial = CurrentActivePart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(30).Value
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If

        End If
    End Sub

#End Region

End Class
