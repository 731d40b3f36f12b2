Imports System.Xml
Imports Inventor

' Members of the export dialog that only the export, drawing, Excel and XML jobs reach. This
' program does not hold their code; they are declared here so the dialog compiles and opens.
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>True when the dialog runs on a single part; lets unfolding and post-processing run
    ''' without the licence. Nothing in this program sets it.</summary>
    Private bPartOnlyForm As Boolean

    ''' <summary>Reads the REVISIONID / CONFIGURATION comments back from a written DXF.</summary>
    Private dxfRead As HelperDXF

    Private Shared Function NotInThisProgram(job As String) As Exception
        Return New NotImplementedException("The " & job & " job is not part of this program.")
    End Function

    ''' <summary>Removes \ / : * ? " &lt; &gt; | from a property value, as findIllegalChars does for
    ''' file names; empty gives Nothing.</summary>
    Function findIllegalPropChars(value As String) As String
        Return findIllegalChars(value)
    End Function

    Public Sub ImportParts(folder As String)
        Throw NotInThisProgram("import parts")
    End Sub

    Public Sub GeneratePDFlist(logFolder As String, index As Integer, folder As String, stepName As String, merge As Boolean, masterDrawing As Boolean, logFile As String, sTime As Date)
        Throw NotInThisProgram("workflow PDF")
    End Sub

    Public Sub _printPDF24(pdf As String)
        Throw NotInThisProgram("workflow PDF")
    End Sub

    ''' <summary>Sorts the grid on the flat-pattern column's tag.</summary>
    Private Class ImageComparer
        Implements IComparer

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Throw NotInThisProgram("grid menus")
        End Function
    End Class

End Class
