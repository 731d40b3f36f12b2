' Writes one Excel worksheet row for each checked and visible row of DataGridView1, using dt2 as a
' table of field mappings. For each such grid row it looks up the matching Inventor document by
' file name in AllPartsList. It then walks every mapping row whose first column equals oType and
' fills the target cell from grid cells, document properties, mass or a thumbnail picture,
' depending on the field name and oTableLayout. Each row is written at the mapping's row plus a
' running offset, so successive grid rows stack below the template row and copy its height. The
' final counter and offset are returned.
Imports Inventor
Imports System.IO
Imports System.Windows.Forms
Imports EldevoHV23.Classes
Imports System.Runtime.InteropServices
Imports EldevoDXF


Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form


#Region "FILL EXCEL TABLE"

    ''' <summary>
    ''' Returns (ExcelCounter, ExcelCorrectionFactor) after the last written row. For example, with
    ''' a template row of 5 and three visible checked rows, data goes to rows 5, 6 and 7 and the
    ''' result is (8, 3). If no mapping row matches oType, ExcelCounter only counts the rows.
    ''' </summary>
    Public Function FillExcelFields(ByVal oType As String, dt2 As DataTable, ByVal ExcelWS1 As Object) As Tuple(Of Integer, Integer)

        ' Sheet row for the current grid row; it is recomputed from the mapping on every field, so
        ' the increment after each row only affects the returned value.
        Dim ExcelCounter As Integer
        ' Number of rows already written, starting at zero; it is the offset added to each
        ' mapping's template row.
        Dim ExcelCorrectionFactor As Integer
        ' Despite its name, this holds the temp file path for the thumbnail bitmap.
        Dim ExcelLetter As String = Nothing


        Dim Doc As Inventor.Document = Nothing


        ' Hidden rows and unchecked rows write nothing and do not advance the offset, so the
        ' written rows stay contiguous.
        For i = 0 To DataGridView1.RowCount - 1

            If (DataGridView1.Rows(i).Cells(1).Value = False) Then
                Continue For
            End If



            Dim cellvalue As String = Nothing
            ' A row whose part is not found has no document (not the previous row's).
            Doc = Nothing

            ' The first entry whose file name without extension equals the grid name wins; with no
            ' match Doc stays Nothing and property-based fields fall into their Catch branches.
            For Each part In AllPartsList


                ' In layout 2 the file name is kept in the Tag of cell 1, not in the visible cell
                ' 0.
                If (oTableLayout = 2) Then
                    cellvalue = DataGridView1.Rows(i).Cells(1).Tag
                Else
                    cellvalue = DataGridView1.Rows(i).Cells(0).Value
                End If


                If System.IO.Path.GetFileNameWithoutExtension(part) = cellvalue Then
                    Doc = findDocByName(part, False)
                    Exit For
                End If
            Next

            If DataGridView1.Rows(i).Visible Then
                Dim thumb As Inventor.IPictureDisp = Nothing
                Try
                    ' Any failure here, including a Nothing Doc, leaves thumb as Nothing, so the
                    ' Thumbnail field is left blank.
                    thumb = Doc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(17).Value
                Catch ex As Exception
                End Try

                ExcelLetter = My.Computer.FileSystem.SpecialDirectories.Temp & "\IV_TempThumb.bmp"


                ' An exception outside the inner Try blocks, such as Doc being Nothing in the
                ' Length or dwg fields, ends the field loop for this row. The counters below still
                ' advance, so the row keeps its slot.
                Try

                    Dim oStringNaam As String = Nothing
                    For ii = 0 To dt2.Rows.Count - 1

                        ' Column 0 of dt2 selects the mapping set, column 1 names the field and
                        ' column 2 gives the cell reference.
                        oStringNaam = dt2.Rows(ii).Item(0).ToString

                        If oStringNaam = oType Then
                            oStringNaam = dt2.Rows(ii).Item(1).ToString

                            ' Index 0 of the result is used as the column and index 1 as the
                            ' template row.
                            Dim oExcelRij As Integer() = LetterNaarGetal(dt2.Rows(ii).Item(2).ToString)
                            ExcelCounter = oExcelRij(1) + ExcelCorrectionFactor

                            ' Each data row takes the height of the template row so that pictures
                            ' sized from that height fit.
                            ExcelWS1.Rows(ExcelCounter).RowHeight = ExcelWS1.Rows(oExcelRij(1)).RowHeight

                            Select Case oStringNaam
                                Case "Autonumber"
                                    ' Always writes to column 1, whatever column the mapping
                                    ' gives; the value is a 1-based sequence, e.g. 3 for the third
                                    ' written row.
                                    ExcelWS1.Cells(ExcelCounter, 1) = ExcelCorrectionFactor + 1
                                    Continue For
                                Case "Item"
                                    ' Layouts other than 0 and 1 write nothing for Item.
                                    If oTableLayout = 0 Then
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(3).Value
                                        Continue For
                                    ElseIf oTableLayout = 1 Then
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(4).Value
                                        Continue For
                                    End If
                                Case "Thumbnail"
                                    If Not thumb Is Nothing Then
                                        Try

                                            ' The next step opens the picture from the temp path,
                                            ' so the save must have succeeded there; any failure
                                            ' is swallowed and the cell stays empty.
                                            OleSavePictureFile(thumb, ExcelLetter)

                                            Dim objImage As System.Drawing.Bitmap
                                            ' The image is copied out of the Using block so that
                                            ' the file is released before it is overwritten at the
                                            ' same path.
                                            Using fileImage As New System.Drawing.Bitmap(ExcelLetter)
                                                objImage = New System.Drawing.Bitmap(fileImage)
                                            End Using

                                            'details on picture
                                            Dim colBackground As System.Drawing.Color = objImage.GetPixel(0, 0)
                                            ' The colour of the top-left pixel is taken as the
                                            ' background, and every pixel of exactly that colour
                                            ' becomes white.
                                            For ix As System.Int32 = 0 To objImage.Width - 1
                                                For iy As System.Int32 = 0 To objImage.Height - 1
                                                    If objImage.GetPixel(ix, iy) = colBackground Then
                                                        objImage.SetPixel(ix, iy, System.Drawing.Color.White)
                                                    End If
                                                Next iy
                                            Next ix

                                            objImage.Save(ExcelLetter, System.Drawing.Imaging.ImageFormat.Bmp)
                                            objImage.Dispose()


                                            ' AddPicture embeds the image instead of linking it.
                                            ' It is offset 8 points right and 2 down from the
                                            ' cell, and its size comes from the template row
                                            ' height minus 2 for width and minus 6 for height.
                                            ExcelWS1.Shapes.AddPicture(ExcelLetter, False, True, ExcelWS1.Cells(ExcelCounter, oExcelRij(0)).Left() + 8, ExcelWS1.Cells(ExcelCounter, oExcelRij(0)).Top() + 2, ExcelWS1.Rows(oExcelRij(1)).RowHeight - 2, ExcelWS1.Rows(oExcelRij(1)).RowHeight - 6)

                                        Catch ex As Exception
                                        End Try
                                        ' When thumb is Nothing, control reaches End Select
                                        ' without writing, and the cell stays empty.
                                        Continue For
                                    End If
                                ' Thickness and both angle fields read fixed grid columns in every
                                ' layout.
                                Case "Thickness"
                                    ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(5).Value
                                    Continue For
                                Case "Angle L (frame generator)"
                                    ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(6).Value
                                    Continue For
                                Case "Angle R (frame generator)"
                                    ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(7).Value
                                    Continue For
                                Case "Length"       'length of a flat pattern.
                                    If oTableLayout = 0 Then
                                        ' In layout 0, cell 7 holds the flat size as "length x
                                        ' width"; for example, "120.5 x 80" gives "120.5 mm", or
                                        ' "120.5 in" when the document uses inch units.
                                        Dim cellwaarde As String = DataGridView1.Rows(i).Cells(7).Value
                                        Dim oMM As String = " mm"
                                        If (Doc.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits) Then
                                            oMM = " in"
                                        End If

                                        Try
                                            ' A string with no "x" still yields x(0), the whole
                                            ' string. Only a Nothing value makes this fail and
                                            ' write "-".
                                            Dim x As String() = cellwaarde.Split("x")
                                            ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = x(0).Trim & oMM
                                            Continue For
                                        Catch ex As Exception
                                            ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = "-"
                                            Continue For
                                        End Try
                                    ElseIf oTableLayout = 2 Then
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(5).Value
                                        Continue For
                                    Else
                                        Try
                                            ' iProp must be set before iProp2 is read, because
                                            ' iProp2 supplies the property set name for this
                                            ' field.
                                            iProps.iProp = oStringNaam
                                            Dim proppy As String = iProps.iProp2
                                            ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = Doc.PropertySets.Item(proppy).Item(oStringNaam).Value
                                            Continue For
                                        Catch ex As Exception
                                            ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = ""
                                        End Try
                                        Continue For
                                    End If
                                ' Layout 0 takes the part after the "x" without a unit; a value
                                ' with no "x" fails on x(1) and writes "-".
                                Case "Width"      'length of a flat pattern cause it's a flat pattern we consider the other propertie
                                    If oTableLayout = 0 Then
                                        Dim cellwaarde As String = DataGridView1.Rows(i).Cells(7).Value
                                        Try
                                            Dim x As String() = cellwaarde.Split("x")
                                            ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = x(1).Trim
                                            Continue For
                                        Catch ex As Exception
                                            ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = "-"
                                            Continue For
                                        End Try
                                    Else

                                        Try
                                            iProps.iProp = oStringNaam
                                            Dim proppy As String = iProps.iProp2
                                            ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = Doc.PropertySets.Item(proppy).Item(oStringNaam).Value
                                            Continue For
                                        Catch ex As Exception
                                            ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = ""
                                        End Try
                                        Continue For
                                    End If

                                Case "Qty"
                                    ' Layout 3 writes no quantity.
                                    If oTableLayout = 0 Then
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(4).Value
                                        Continue For
                                    ElseIf oTableLayout = 1 Then
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(5).Value
                                        Continue For
                                    ElseIf oTableLayout = 2 Then
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(4).Value
                                        Continue For
                                    End If
                                Case "Material"
                                    ' Layouts 0 and 1 share grid column 6, while layout 2 keeps
                                    ' material in column 8.
                                    If oTableLayout = 0 Then
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(6).Value
                                        Continue For
                                    ElseIf oTableLayout = 1 Then
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(6).Value
                                        Continue For
                                    ElseIf oTableLayout = 2 Then
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(8).Value
                                        Continue For
                                    End If
                                Case "Mass"
                                    Try
                                        Dim oMassProps As MassProperties = Doc.ComponentDefinition.MassProperties
                                        ' The mass is rounded to three decimals and tagged in
                                        ' kilograms; for example, 1.23456 becomes "1.235 kg". A
                                        ' failed lookup writes an empty cell.
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = Math.Round(oMassProps.Mass, 3) & " kg"
                                        Continue For
                                    Catch ex As Exception
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = ""
                                        Continue For
                                    End Try
                                Case "dwg-nummer"
                                    ' A non-empty value gets a "-" separator, so a value "A12" and
                                    ' file "C:\x\plate.ipt" produce "A12-plate".
                                    Dim oFullFileName As String = Doc.PropertySets.Item("Design Tracking Properties").ItemByPropId(7).Value
                                    If Not String.IsNullOrEmpty(oFullFileName) Then
                                        oFullFileName = oFullFileName & "-"
                                    End If
                                    ' In layout 3 the name comes from grid cell 0 rather than the
                                    ' document's full file name.
                                    If oTableLayout = 3 Then    'steelcutter 
                                        oFullFileName = oFullFileName & System.IO.Path.GetFileNameWithoutExtension(DataGridView1.Rows(i).Cells(0).Value)
                                    Else
                                        oFullFileName = oFullFileName & System.IO.Path.GetFileNameWithoutExtension(Doc.FullFileName)
                                    End If
                                    ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = oFullFileName
                                    Continue For
                                Case "Revision Number"
                                    ' Layout 3 takes the revision from the grid, and the other
                                    ' layouts read it through the iProps lookup.
                                    If oTableLayout = 3 Then    'steelcutter
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(2).Value
                                        Continue For
                                    End If
                                    Try
                                        iProps.iProp = oStringNaam
                                        Dim proppy As String = iProps.iProp2
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = Doc.PropertySets.Item(proppy).Item(oStringNaam).Value
                                        Continue For
                                    Catch ex As Exception
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = ""
                                    End Try
                                Case "dwg-omschrijving"
                                    If oTableLayout = 3 Then    'steelcutter 
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(3).Value
                                        Continue For
                                    End If
                                    ' Outside layout 3, this reads a fixed property id of the
                                    ' Design Tracking set; it has no Try, so a failure lands in
                                    ' the outer Catch.
                                    ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = Doc.PropertySets.Item("Design Tracking Properties").ItemByPropId(29).Value
                                    Continue For
                                Case "Part Number"
                                    ' Layout 2 takes the part number from grid cell 3 instead of
                                    ' from the document.
                                    If oTableLayout = 2 Then
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = DataGridView1.Rows(i).Cells(3).Value
                                        Continue For
                                    Else
                                        Try
                                            iProps.iProp = oStringNaam
                                            Dim proppy As String = iProps.iProp2
                                            ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = Doc.PropertySets.Item(proppy).Item(oStringNaam).Value
                                            Continue For
                                        Catch ex As Exception
                                            ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = ""
                                        End Try
                                    End If

                                ' Any other field name is treated as a property name and looked up
                                ' in the set that iProps reports; a failure leaves the cell empty.
                                Case Else
                                    Try
                                        iProps.iProp = oStringNaam
                                        Dim proppy As String = iProps.iProp2
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = Doc.PropertySets.Item(proppy).Item(oStringNaam).Value

                                    Catch ex As Exception
                                        ExcelWS1.Cells(ExcelCounter, oExcelRij(0)) = ""
                                    End Try
                            End Select
                        End If
                    Next

                Catch ex As Exception

                End Try
                ' The counters advance once per written grid row, after all its fields.
                ExcelCounter += 1
                ExcelCorrectionFactor += 1
            End If
        Next i


        ' The caller receives the next free counter and the number of rows written.
        Return New Tuple(Of Integer, Integer)(ExcelCounter, ExcelCorrectionFactor)

    End Function


#End Region

End Class
