' Lets the user edit a list of folder paths, stored one per line in a text file under the design
' data folder, along with two ignore flags. A caller sets sFolderPath, the images and the flag
' properties, then calls loadWorkCentersFolders, which fills the list box and checkboxes before
' wiring up change handlers. Edits only enable the Apply button. Apply copies the checkbox states
' back into the properties and rewrites the file.
Imports System.IO
Imports System.Resources

Public Class frmWorkCenters
    Dim myIcons As New Icons
    Dim LibPath As String = Nothing
    Public Property sFolderPath As String
    Public Property IgnoreLibrariesEx As Boolean
    Public Property IgnoreLibrariesIn As Boolean
    Friend Property CommonFilesPath As String = Nothing
    Friend Property Delete As Image
    Friend Property SearchFolder16 As Image

    Public Sub loadWorkCentersFolders()
        Me.Text = "Publish Tool Work Centers"

        btnDeleteItem.Image = Delete
        btnAddItem.Image = SearchFolder16

        ' The path is built by plain concatenation, so sFolderPath must already end with a path
        ' separator.
        LibPath = sFolderPath & "Eldevo\Libraryfolders.txt"

        grpWorkCenters.Text = "Design Data Folder: [" & sFolderPath & "]"

        If File.Exists(LibPath) Then
            For Each line As String In File.ReadLines(LibPath)
                ListBox1.Items.Add(line)
            Next
        End If
        Me.chkExcludedFolders.Checked = IgnoreLibrariesEx
        Me.chkIncludedFolders.Checked = IgnoreLibrariesIn

        ' Handlers are attached after the checkboxes are set, so that loading does not enable
        ' Apply.
        SetHandlers()
    End Sub

    Private Sub btnCancelWorkCenters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelWorkCenters.Click
        Me.Close()
    End Sub
    Private Sub btnApplyWorkCenters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyWorkCenters.Click
        addSettings()
    End Sub

    Private Sub btnDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteItem.Click
        ListBox1.Items.Remove(ListBox1.SelectedItem)
        btnApplyWorkCenters.Enabled = True
    End Sub

    Private Sub btnAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddItem.Click
        With fdbSelectFolders
            .Description = "Select folder to exclude/include"
            .ShowNewFolderButton = False
            .RootFolder = Environment.SpecialFolder.MyComputer
            ' Visual Basic treats Nothing as an empty string when comparing it to a string, so
            ' only a non-empty path is added.
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso .SelectedPath <> Nothing Then
                ListBox1.Items.Add(.SelectedPath)
                btnApplyWorkCenters.Enabled = True
            End If
        End With
    End Sub

    Public Sub addSettings()
        IgnoreLibrariesEx = Me.chkExcludedFolders.Checked
        IgnoreLibrariesIn = Me.chkIncludedFolders.Checked

        btnApplyWorkCenters.Enabled = False


        ' The file is rewritten when the list has items or the file already exists. Clearing the
        ' list therefore empties an existing file, while an empty list with no file creates
        ' nothing.
        If ListBox1.Items.Count <> 0 OrElse File.Exists(LibPath) Then
            Try
                ' False makes the writer overwrite the file instead of appending to it.
                Dim LibPathFile As New StreamWriter(LibPath, False)
                For i = 0 To ListBox1.Items.Count - 1
                    LibPathFile.WriteLine(ListBox1.Items(i))
                Next
                LibPathFile.Close()
            Catch ex As Exception
                MessageBox.Show("Unable update work center list" & vbCrLf &
                            "File is read only or in use.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub
    Sub SetHandlers()
        AddHandler Me.chkExcludedFolders.CheckedChanged, AddressOf SetButtons
        AddHandler Me.chkIncludedFolders.CheckedChanged, AddressOf SetButtons

    End Sub

    ''' <summary>
    ''' Relaxed delegate conversion lets this parameterless method serve as a CheckedChanged
    ''' handler.
    ''' </summary>
    Public Sub SetButtons()
        Me.btnApplyWorkCenters.Enabled = True
    End Sub


    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        btnDeleteItem.Enabled = True
    End Sub

End Class
