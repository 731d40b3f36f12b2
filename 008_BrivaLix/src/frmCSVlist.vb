' A Windows form that edits an ordered list of field names stored one per line in a text file,
' which GridType selects inside oFolder. readData fills ListBox1 from that file. The radio
' buttons, once wired by SetHandlers, change GridType and reload through findRBN. The move, delete
' and insert buttons set bOKchange, and OK rebuilds CSVstring and rewrites the file only when that
' flag is set. SetRBN checks radio buttons, so calling it after SetHandlers also triggers a
' reload.
Imports System.IO
Public Class frmCSVlist

    Dim oFolderFile As String = Nothing
    ''' <summary>
    ''' Only ever set to True here, and readData does not clear it, so an edit made before switching
    ''' lists still allows the next OK to write.
    ''' </summary>
    Dim bOKchange As Boolean
    ''' <summary>
    ''' 0, 1 and 2 select the Sheet Metal, All Parts and AutoNest lists. Any other value leaves
    ''' oFolderFile as it was in readData.
    ''' </summary>
    Friend Property GridType As Integer = 0
    Friend Property oFolder As String = Nothing
    Friend Property Up As Image
    Friend Property Down As Image
    Friend Property Delete As Image
    Friend Property CSVstring As String

    Private Sub frmCSVlist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        btnMoveUp2.Image = Up
        btnMoveDown2.Image = Down
        btnDelete.Image = Delete
    End Sub
    Public Sub SetRBN()
        Select Case GridType
            Case 0
                rbn1.Checked = True
                rbn2.Checked = False
                rbn3.Checked = False
                Me.Text = "Sheet Metal"
            Case 1
                rbn1.Checked = False
                rbn2.Checked = True
                rbn3.Checked = False
                Me.Text = "All Parts"
            Case 2
                rbn1.Checked = False
                rbn2.Checked = False
                rbn3.Checked = True
                Me.Text = "AutoNest"
        End Select

    End Sub
    Public Sub readData()

        ListBox1.Items.Clear()
        btnOkcsv.Enabled = True

        If GridType = 0 Then

            ' oFolder is concatenated directly, so it must end with a path separator.
            oFolderFile = oFolder & "CSVlist1.txt"
            Me.Text = "Sheet Metal"
        ElseIf GridType = 1 Then

            oFolderFile = oFolder & "CSVlist2.txt"
            Me.Text = "All Parts"
        ElseIf GridType = 2 Then
            oFolderFile = oFolder & "ORDlist.txt"
            Me.Text = "AutoNest"

        End If

        ' A missing file is created holding the single header "Part Number", so a new list starts
        ' with that field.
        If Not IO.File.Exists(oFolderFile) Then
            Dim u = IO.File.Create(oFolderFile)
            u.Dispose()
            Dim wfile As StreamWriter = New StreamWriter(oFolderFile, True)
            wfile.WriteLine("Part Number")
            wfile.Close()
        End If
        Dim readLine As String = Nothing

        Try

            Dim objReader As New StreamReader(oFolderFile)

            ' Peek returns -1 at end of file, which ends the loop.
            Do While objReader.Peek() >= 0

                readLine = objReader.ReadLine()

                ListBox1.Items.Add(readLine)

            Loop

            objReader.Close()
        Catch ex As Exception
            ' On a read failure the list is emptied and OK is disabled, so an empty list cannot
            ' overwrite the file.
            ListBox1.Items.Clear()
            btnOkcsv.Enabled = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Private Sub btnCancelCSV_Click(sender As Object, e As EventArgs) Handles btnCancelCSV.Click
        Me.Close()
    End Sub

    Private Sub btnMoveUp2_Click(sender As Object, e As EventArgs) Handles btnMoveUp2.Click
        If ListBox1.SelectedIndex > 0 Then
            Dim intPos As Integer = ListBox1.SelectedIndex - 1
            ListBox1.Items.Insert(intPos, ListBox1.SelectedItem)
            ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
            ListBox1.SelectedIndex = intPos
        End If
        ' Set even when the item was already at the top, so OK still rewrites the file.
        bOKchange = True
    End Sub
    Private Sub btnMoveDown2_Click(sender As Object, e As EventArgs) Handles btnMoveDown2.Click
        If ListBox1.SelectedItems.Count = 0 Then Exit Sub

        If ListBox1.SelectedIndex < ListBox1.Items.Count - 1 Then
            ' The original is still in the list, so the copy goes two slots down. For index 1, the
            ' copy is inserted at 3 and the original at 1 is removed, leaving the copy at 2, which
            ' is then selected.
            Dim intPos As Integer = ListBox1.SelectedIndex + 2
            ListBox1.Items.Insert(intPos, ListBox1.SelectedItem)
            ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
            ListBox1.SelectedIndex = intPos - 1
        End If
        bOKchange = True
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ListBox1.Items.Remove(ListBox1.SelectedItem)
        bOKchange = True
    End Sub

    Private Sub btnOkcsv_Click(sender As Object, e As EventArgs) Handles btnOkcsv.Click
        MakeListOfSTring()
        If bOKchange Then
            Dim writeString As String = ""
            For Each item As String In ListBox1.Items
                writeString &= item & vbNewLine
            Next

            ' Overwrites the file rather than appending, with a newline after every item,
            ' including the last.
            My.Computer.FileSystem.WriteAllText(oFolderFile, writeString, False)

        End If
    End Sub

    Public Sub MakeListOfSTring()
        ' code to make list of data
        Dim ListOftext As New List(Of String)

        For Each item As String In ListBox1.Items
            ListOftext.Add(item)

        Next
        Dim finalList As String
        ' For example, "Part Number" and "Qty" become "Part Number;Qty". This runs on every OK,
        ' whether or not anything changed.
        finalList = String.Join(";", ListOftext)
        CSVstring = finalList
    End Sub

    Private Sub btnInsertFieldCSV_Click(sender As Object, e As EventArgs) Handles btnInsertFieldCSV.Click
        ' Skips a field already in the list, so names stay unique.
        If Not ListBox1.Items.Contains(cboNewField.Text) Then
            ListBox1.Items.Add(cboNewField.Text)
            bOKchange = True
        End If
    End Sub


    Public Sub SetHandlers()
        ' CheckedChanged fires on both the button being unchecked and the one being checked, so
        ' one switch runs findRBN and readData twice.
        AddHandler rbn1.CheckedChanged, Sub() findRBN()
        AddHandler rbn2.CheckedChanged, Sub() findRBN()
        AddHandler rbn3.CheckedChanged, Sub() findRBN()
    End Sub
    Public Sub findRBN()
        ' Takes the first checked radio button in the group and maps it by control name.
        Dim checkedRadioButton As RadioButton = grpDocumentType.Controls.OfType(Of RadioButton)().FirstOrDefault(Function(rb) rb.Checked)

        If checkedRadioButton IsNot Nothing Then

            Select Case checkedRadioButton.Name
                Case "rbn1"
                    GridType = 0
                    readData()
                Case "rbn2"
                    GridType = 1
                    readData()
                Case "rbn3"
                    GridType = 2
                    readData()
            End Select
        End If
    End Sub
End Class
