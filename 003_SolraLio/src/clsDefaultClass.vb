''' <summary>
''' Entry point of the Print Tool: the add-in (and the Publish Tool's "Print drawing" menu) creates
''' it, sets the properties late-bound and calls StartPrintTool.
''' </summary>
Public Class clsDefaultClass

    Public Property IV As Inventor.Application
    Public Property AssyPath As String
    Public Property License As String
    Public Property CommonFilesPath As String

    Public Sub StartPrintTool()

        'Start Dialog
        Dim frmPrintTool As New frmPrint
        frmPrintTool._invApp = IV
        frmPrintTool.CommonFilesPath = CommonFilesPath
        frmPrintTool.startPrintForm()

        ' Modal: every button of the dialog ends in Close, and the Publish Tool closes the drawing
        ' right after this call returns.
        frmPrintTool.ShowInTaskbar = False
        frmPrintTool.ShowDialog()
        frmPrintTool.Dispose()

    End Sub

End Class
