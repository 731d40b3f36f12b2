Imports Inventor

''' <summary>
''' Entry point of the Mark Tool. The add-in creates it by reflection, sets IV, AssyPath,
''' CommonFilesPath and License late-bound, and invokes StartMarkTool.
''' </summary>
Public Class clsDefaultClass
    Public Property IV As Inventor.Application
    Public Property AssyPath As String
    Public Property CommonFilesPath As String
    Public Property License As String

    Private _frm As frmMark

    ''' <summary>
    ''' Opens frmMark modeless inside an Inventor dockable window named "frmmark-01". A window left
    ''' from an earlier start is removed first, so each start shows a fresh form that picks again.
    ''' </summary>
    Public Sub StartMarkTool()
        Dim internalName As String = "frmmark-01"

        If _frm IsNot Nothing AndAlso Not _frm.IsDisposed Then _frm.saveBeforeClose()

        For Each win As DockableWindow In IV.UserInterfaceManager.DockableWindows
            If win.InternalName = internalName Then
                win.Delete()
                Exit For
            End If
        Next
        If _frm IsNot Nothing Then _frm.Dispose()

        _frm = New frmMark With {
            .InventorApp = IV,
            .AssemblyFolder = AssyPath,
            .CommonFilesPath = CommonFilesPath,
            .LicenseInfo = License
        }

        Dim dockWin As DockableWindow = IV.UserInterfaceManager.DockableWindows.Add("{ae875956-8e11-47b0-afbe-7b3a28017b28}", internalName, "Mark Tool")
        dockWin.AddChild(_frm.Handle)
        _frm.DockWin = dockWin
        dockWin.Visible = True
        _frm.Show()
    End Sub
End Class
