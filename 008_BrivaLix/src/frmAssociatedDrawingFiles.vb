' Lists the drawing files tied to a document and lets the user pick one. The caller fills
' DrawingsList, a ';'-separated path list, along with CurrentDocument and the two icons, then
' calls loadDrawings. After the form closes, the caller reads SelectedFile.
Imports System.IO
Public Class frmAssociatedDrawingFiles


    Public Property DrawingsList As String

    Public Property CurrentDocument As String

    Public Property SelectedFile As String

    Friend Property InventorDwg As Image

    Friend Property InventorIDW As Image
    Private Sub btnCancelFilter_Click(sender As Object, e As EventArgs) Handles btnCancelFilter.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The group title shows only the file name of CurrentDocument.
    ''' </summary>
    Public Sub loadDrawings()

        grpDrawings.Text = Path.GetFileName(CurrentDocument)

        Dim largeImageList As New ImageList
        largeImageList.ImageSize = New Size(16, 16)
        largeImageList.ColorDepth = ColorDepth.Depth32Bit
        ' If adding an icon throws, the exception is swallowed and the list still loads.
        Try
            largeImageList.Images.Add("dwg", InventorDwg)
            largeImageList.Images.Add("idw", InventorIDW)
        Catch ex As Exception

        End Try
        lvwDrawings.SmallImageList = largeImageList

        Dim strDrawingFiles As String()
        ' A leading '*' is dropped before splitting, so it never becomes part of the first path.
        If DrawingsList.StartsWith("*") = True Then DrawingsList = DrawingsList.Substring(1)
        ' Empty entries, such as from an empty string or a trailing ';', are skipped.
        strDrawingFiles = DrawingsList.Split(New [Char]() {";"c}, StringSplitOptions.RemoveEmptyEntries)
        For i As Integer = 0 To strDrawingFiles.Count - 1
            ' The item text is the file name, and sub-item 1 holds the directory.
            ' lvwDrawings_SelectedIndexChanged rejoins the two.
            Dim addItem As ListViewItem = lvwDrawings.Items.Add(Path.GetFileName(strDrawingFiles(i)))
            ' The comparison ignores case. Any other extension gets index
            ' 1.
            If String.Equals(Path.GetExtension(strDrawingFiles(i)), ".dwg", StringComparison.OrdinalIgnoreCase) Then
                addItem.ImageIndex = 0
            Else
                addItem.ImageIndex = 1
            End If
            addItem.SubItems.Add(Path.GetDirectoryName(strDrawingFiles(i)))
        Next
        lvwDrawings.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

    End Sub

    Private Sub lvwDrawings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwDrawings.SelectedIndexChanged
        ' OK is enabled only while an item is selected.
        btnOkFilter.Enabled = lvwDrawings.SelectedItems.Count > 0
        If lvwDrawings.SelectedItems.Count > 0 Then
            Dim selectedItem As ListViewItem = lvwDrawings.SelectedItems.Item(0)

            ' For example, "C:\a\b.idw" is shown as "b.idw" with "C:\a" and rebuilt here as
            ' "C:\a\b.idw".
            SelectedFile = selectedItem.SubItems(1).Text & "\" & selectedItem.Text
        Else
            SelectedFile = Nothing
        End If
    End Sub
End Class
