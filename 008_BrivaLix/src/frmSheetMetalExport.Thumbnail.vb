' The thumbnail of the selected row: saving a document's picture to a file for the preview.
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a document's picture (Document.Thumbnail or the summary set's Thumbnail property) to
    ''' a file, as oleaut32's OleSavePictureFile does. The stand-in's picture is a bitmap and is
    ''' written as BMP data whatever the extension; Image.FromFile reads it by its content.
    ''' </summary>
    Public Sub OleSavePictureFile(picture As Object, file As String)
        CType(picture, stdole.IPictureDisp).SaveAsFile(file)
    End Sub

    ''' <summary>Abort callback of GetThumbnailImage: never aborts.</summary>
    Public Function ThumbnailCallback() As Boolean
        Return False
    End Function

    ''' <summary>The selected row's thumbnail; joined after each grid fill (SelectFilter).</summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs)
        If DataGridView1.CurrentRow IsNot Nothing Then ShowThumbnail()
    End Sub

End Class
