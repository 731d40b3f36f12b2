Imports System.Xml
Imports Inventor

' Members of the export dialog that only the export, drawing, Excel and XML jobs reach. They are
' declared here so the dialog compiles and opens; each is finished with the issue of its job.
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>True when the dialog runs on a single part; lets unfolding and post-processing run
    ''' without the licence. Nothing sets it yet (export job).</summary>
    Private bPartOnlyForm As Boolean

    ''' <summary>Reads the REVISIONID / CONFIGURATION comments back from a written DXF.</summary>
    Private dxfRead As HelperDXF

    Private Shared Function NotYet(job As String) As Exception
        Return New NotImplementedException("Comes with the " & job & " job.")
    End Function

    ''' <summary>Removes \ / : * ? " &lt; &gt; | from a property value, as findIllegalChars does for
    ''' file names; empty gives Nothing.</summary>
    Function findIllegalPropChars(value As String) As String
        Return findIllegalChars(value)
    End Function

    Public Sub ImportParts(folder As String)
        Throw NotYet("import parts")
    End Sub

    Public Sub GeneratePDFlist(logFolder As String, index As Integer, folder As String, stepName As String, merge As Boolean, masterDrawing As Boolean, logFile As String, sTime As Date)
        Throw NotYet("workflow PDF")
    End Sub

    Public Sub _printPDF24(pdf As String)
        Throw NotYet("workflow PDF")
    End Sub

    ''' <summary>Sorts the grid on the flat-pattern column's tag.</summary>
    Private Class ImageComparer
        Implements IComparer

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Throw NotYet("grid menus")
        End Function
    End Class

End Class
