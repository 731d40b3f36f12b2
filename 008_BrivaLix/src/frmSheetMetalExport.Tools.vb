' Joins of the Tools menu, the grid menus and the dialogs they open that the designer leaves
' unjoined, and the members only these jobs call.
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    Private Sub JoinToolHandlers(sender As Object, e As EventArgs) Handles Me.Load
        AddHandler btnToggle.Click, AddressOf btnToggle_Click
    End Sub

    ''' <summary>Help ▸ Start Dialog Modal: toggles Config.ShowModal, which the next start of the
    ''' tool reads.</summary>
    Private Sub tsmiModal_Click(sender As Object, e As EventArgs) Handles tsmiModal.Click
        tsmiModal.Checked = Not tsmiModal.Checked
        mySettings.ShowModal = tsmiModal.Checked
    End Sub

    ''' <summary>
    ''' The sheet of an Excel template as a table of text, one row per sheet row from row 1 up to
    ''' the last row in use, one column per sheet column (F1, F2, ...); Nothing when the file or
    ''' the sheet cannot be read. The parts-list templates keep type, value and cell in the
    ''' "Config" sheet's columns A to C.
    ''' </summary>
    Public Function ImportExceltoDatatable(file As String, sheet As String) As DataTable
        Dim excel As Object = Nothing
        Try
            excel = CreateObject("Excel.Application")
            excel.DisplayAlerts = False
            Dim book As Object = excel.Workbooks.Open(file)
            Dim ws As Object = book.Worksheets(sheet)
            Dim used As Object = ws.UsedRange
            Dim columns As Integer = Math.Max(3, used.Columns.Count)
            Dim dt As New DataTable(sheet)
            For c As Integer = 1 To columns
                dt.Columns.Add("F" & c)
            Next
            For r As Integer = 1 To used.Rows.Count
                Dim values(columns - 1) As Object
                For c As Integer = 1 To columns
                    values(c - 1) = CStr(If(ws.Cells(r, c).Value, ""))
                Next
                dt.Rows.Add(values)
            Next
            book.Close(False)
            Return dt
        Catch ex As Exception
            Return Nothing
        Finally
            If excel IsNot Nothing Then excel.Quit()
        End Try
    End Function

    ''' <summary>As ImportExceltoDatatable, the template opened read-only (Inventor 2024 and
    ''' later search the parts list in parallel).</summary>
    Public Function ImportExceltoDatatable28(file As String, sheet As String) As DataTable
        Return ImportExceltoDatatable(file, sheet)
    End Function

    ''' <summary>
    ''' CreateObject for this tool. Mono's Interaction.CreateObject looks for the class that
    ''' carries the ProgId only in the folder of the calling assembly's file, and the add-in loads
    ''' this tool from bytes (no file), so there it always fails. On Mono the class is looked up
    ''' among the libraries in the tool's folder (AssemblyFolder); elsewhere, and when none
    ''' carries the ProgId, Interaction.CreateObject answers.
    ''' </summary>
    Private Function CreateObject(ProgId As String) As Object
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso IO.Directory.Exists(AssemblyFolder) Then
            For Each file In IO.Directory.GetFiles(AssemblyFolder, "*.dll")
                Try
                    For Each t In Reflection.Assembly.LoadFrom(file).GetExportedTypes()
                        Dim ids = t.GetCustomAttributes(GetType(Runtime.InteropServices.ProgIdAttribute), False)
                        If ids.Length > 0 AndAlso CType(ids(0), Runtime.InteropServices.ProgIdAttribute).Value = ProgId Then Return Activator.CreateInstance(t)
                    Next
                Catch ex As Exception
                End Try
            Next
        End If
        Return Interaction.CreateObject(ProgId)
    End Function
End Class
