' Opens the sheet-metal export and settings dialogs inside a running Inventor session, and applies
' a startup parameter step to the active part. A host sets IV, AssyPath, License and
' CommonFilesPath before calling the Start or Load methods. Those values are copied into each form
' before it opens. The constructor's resolve handler reads AssyPath at the moment an assembly is
' requested, so AssyPath must be set before the first lookup.
Imports Inventor
Public Class clsDefaultClass
    ''' <summary>
    ''' One Config instance is shared by the methods below, and each of them rereads it before use.
    ''' </summary>
    Dim mySettings As New Config

    Public Property FrmHandle As IntPtr = IntPtr.Zero
    Public Property IV As Inventor.Application
    Public Property AssyPath As String
    Public Property License As String
    Public Property CommonFilesPath As String

    ''' <summary>
    ''' The add-in loads this tool from bytes, so the runtime does not look beside it for the
    ''' tool's own libraries (EldevoLib.dll); they are taken from AssyPath when asked for. This
    ''' runs before any entry point is compiled.
    ''' </summary>
    Public Sub New()
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveOwnLibrary
    End Sub

    Private Function ResolveOwnLibrary(sender As Object, args As ResolveEventArgs) As Reflection.Assembly
        ' Returning Nothing while AssyPath is unset lets the runtime go on with its usual lookup.
        If AssyPath Is Nothing Then Return Nothing
        Return New EldevoUtilities.Handelingen With {.AssyFolder = AssyPath}.MyResolveEventHandler(sender, args)
    End Function

    Public Sub StartPublishTool()

        Dim noDocsOpen As Boolean

        ' The flag is taken before the form opens, so it reflects the document count at launch.
        If IV.Documents.Count = 0 Then noDocsOpen = True

        mySettings.ReadMySettings()
        'Start Dialog
        Dim frmSheetMetal As New frmSheetMetalExport
        frmSheetMetal.IV = IV
        frmSheetMetal.AssemblyFolder = AssyPath
        frmSheetMetal.NoDocsOpen = noDocsOpen
        frmSheetMetal.strSheetMetalLic = License
        frmSheetMetal.CommonFilesPath = CommonFilesPath
        ' startPT runs only after every property above is assigned.
        frmSheetMetal.startPT()

        ' In modal mode the form is disposed once it closes. Only the modeless path keeps the form
        ' alive with Inventor's main window as owner and records its handle in FrmHandle.
        If mySettings.ShowModal Then
            frmSheetMetal.ShowInTaskbar = False
            frmSheetMetal.ShowDialog()
            frmSheetMetal.Dispose()
        Else
            frmSheetMetal.MinimizeBox = True
            frmSheetMetal.Show(New EldevoUtilities.WindowWrapper(New IntPtr(IV.MainFrameHWND)))
            FrmHandle = CType(frmSheetMetal.Handle.ToString(), Long)
        End If

    End Sub

    Public Sub StartPublishToolSettings()

        'Start Dialog
        Dim frmSheetMetal As New frmSheetMetalSettings
        frmSheetMetal.IV = IV
        frmSheetMetal.AssemblyFolder = AssyPath
        frmSheetMetal.SheetMetalLic = License
        frmSheetMetal.CommonFilesPath = CommonFilesPath
        frmSheetMetal.TabPageSelect = 1
        frmSheetMetal.ShowInTaskbar = False
        frmSheetMetal.TopMost = False

        frmSheetMetal.startPTsettings()

        frmSheetMetal.ShowDialog()
        frmSheetMetal.Dispose()

    End Sub


    Public Sub LoadOnStartUp()

        mySettings.ReadMySettings()
        Dim partDoc As PartDocument
        ' ActiveEditDocument must be a part document for this assignment to hold.
        partDoc = IV.ActiveEditDocument
        Dim prmParams As Parameters
        If mySettings.CreateExtends = True Then
            prmParams = New Parameters
            prmParams.CreateParams(partDoc, True)
        End If

    End Sub


End Class
