Imports System.IO
Imports Inventor

' The drawings the Tools menu ("Create Sheet Metal Drawings") and the grid menu ("Create Drawing")
' make from the templates of the layer configuration: the standard drawing of a part, the overall
' dimensions of the unfolded view and the sheet-metal parts list.
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>The drawing templates folder: the active project's when it overrides the
    ''' application option, else the application option.</summary>
    Private Function TemplatesFolder() As String
        If oDesignProjectMgr.ActiveDesignProject.TemplatesPathOverridden Then
            Return oDesignProjectMgr.ActiveDesignProject.TemplatesPath
        End If
        Return Me.IV.FileOptions.TemplatesPath
    End Function

    ''' <summary>A new drawing from the template file; Nothing, after saying so, when the template
    ''' cannot be opened.</summary>
    Private Function NewDrawingFromTemplate(template As String) As DrawingDocument
        Try
            Return Me.IV.Documents.Add(DocumentTypeEnum.kDrawingDocumentObject, template, True)
        Catch ex As Exception
            MsgBox("Drawing template could not be opened." + vbNewLine + "The cause is probably a version incompatibility.")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A drawing of the part from the template oTMP (in the templates folder, as for the
    ''' sheet-metal drawing): a front view and an iso view at scale 1, saved beside the part
    ''' under the part's name with the template's extension. The row's drawing cell gets the icon
    ''' and the path. False when the template is missing or cannot be opened.
    ''' </summary>
    Public Function CreateSingleStandardDrawing(ByVal strBestandsnaam As String, ByVal i As Integer, ByVal bSingleDrawing As Boolean, ByVal oTMP As String) As Boolean
        Dim oFullTemplatePath As String = TemplatesFolder()
        If Not IO.File.Exists(IO.Path.Combine(oFullTemplatePath, oTMP)) Then
            MessageBox.Show(CStr(lng("Template does not exist")), strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Dim fileExtension = IO.Path.GetExtension(oTMP)
        Dim newOutputFileName As String = IO.Path.GetFileNameWithoutExtension(strBestandsnaam) + fileExtension
        Dim oDrawDoc As DrawingDocument = NewDrawingFromTemplate(IO.Path.Combine(oFullTemplatePath, oTMP))
        If oDrawDoc Is Nothing Then Return False
        If bSingleDrawing = True Then
            lblProgressExport.Text = lng("Processing") & ": " & System.IO.Path.GetPathRoot(strBestandsnaam) & "....\" & newOutputFileName
        End If

        Dim oSheet As Sheet = oDrawDoc.ActiveSheet
        Dim oPartDoc As Document = Me.IV.Documents.Open(strBestandsnaam, False)

        ' Front view in the lower-left quarter, iso view in the upper-right quarter of the sheet.
        Dim oPos As Point2d = Me.IV.TransientGeometry.CreatePoint2d(CInt(oSheet.Width / 4), CInt(oSheet.Height / 4))
        Dim frontView As DrawingView = oSheet.DrawingViews.AddBaseView(oPartDoc, oPos, 1, ViewOrientationTypeEnum.kFrontViewOrientation, DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle)
        frontView.DisplayTangentEdges = True
        frontView.Name = "Front View"
        Dim oPos2 As Point2d = Me.IV.TransientGeometry.CreatePoint2d(CInt(oSheet.Width * 3 / 4), CInt(oSheet.Height * 3 / 4))
        Dim isoView As DrawingView = oSheet.DrawingViews.AddBaseView(oPartDoc, oPos2, 1, ViewOrientationTypeEnum.kIsoTopRightViewOrientation, DrawingViewStyleEnum.kShadedDrawingViewStyle)
        isoView.DisplayTangentEdges = True
        isoView.Name = "ISO View"

        Dim newDrawing As String = IO.Path.GetDirectoryName(strBestandsnaam) + "\" + newOutputFileName
        oDrawDoc.SaveAs(newDrawing, False)
        If bSingleDrawing = False Then
            oDrawDoc.Close(True)
        End If
        oPartDoc.Close(True)

        Dim column As Integer = If(oTableLayout = 0, 10, 8)
        DataGridView1.Rows(i).Cells(column).Value = myIcons.GetIcon(If(fileExtension = ".dwg", "InventorDwg", "InventorIDW"))
        DataGridView1.Rows(i).Cells(column).Tag = newDrawing
        Return True
    End Function

    ''' <summary>
    ''' The overall length and width of the unfolded part as a note under the "Unfolded View":
    ''' the flat pattern's extents in the part's length unit, e.g. "120 x 80 mm".
    ''' </summary>
    Public Sub AddOverallDim(ByVal oSheet As Object)
        For Each oView As Object In oSheet.DrawingViews
            If oView.Name <> "Unfolded View" Then Continue For
            Dim oPartDoc As PartDocument = oView.ReferencedDocumentDescriptor.ReferencedDocument
            Dim oFlat As FlatPattern = CType(oPartDoc.ComponentDefinition, SheetMetalComponentDefinition).FlatPattern
            Dim inch As Boolean = (oPartDoc.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits)
            Dim factor As Double = If(inch, 1 / 2.54, 10)
            Dim text As String = Math.Round(oFlat.Length * factor, 2) & " x " & Math.Round(oFlat.Width * factor, 2) & If(inch, " in", " mm")
            ' Under the view: its centre less half the scaled width, less 1 cm.
            Dim oPos As Point2d = Me.IV.TransientGeometry.CreatePoint2d(oView.Position.X, oView.Position.Y - oFlat.Width * oView.Scale / 2 - 1)
            oSheet.DrawingNotes.GeneralNotes.AddFitted(oPos, text)
        Next
    End Sub

    ''' <summary>
    ''' A parts list of the first view on the active sheet, placed at the border's top-right
    ''' corner, in the parts-list style named in the settings; False when the drawing has no
    ''' such style or the sheet no view.
    ''' </summary>
    Public Function CreatePartsList(ByVal oDrawDoc As DrawingDocument, ByVal strPartsList As String) As Boolean
        Dim oDrawObj As Object = oDrawDoc
        Dim oStyle As Object = Nothing
        For Each s As Object In oDrawObj.StylesManager.PartsListStyles
            If s.Name = strPartsList Then oStyle = s
        Next
        Dim oSheet As Object = oDrawDoc.ActiveSheet
        If oStyle Is Nothing OrElse oSheet.DrawingViews.Count = 0 Then Return False
        Dim oBorder As Border = oSheet.Border
        Dim oPos As Point2d = Me.IV.TransientGeometry.CreatePoint2d(oBorder.RangeBox.MaxPoint.X, oBorder.RangeBox.MaxPoint.Y)
        Dim oPartsList As Object = oSheet.PartsLists.Add(oSheet.DrawingViews(1), oPos)
        oPartsList.Style = oStyle
        Return True
    End Function

End Class
