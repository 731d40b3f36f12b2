Imports System.IO
Imports System.Reflection

' The tests share one registry, one settings store and one WinForms thread: run them one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts the program as the host does: the stand-in application, then the add-in from out/EldeVo.</summary>
Public Module TestEnv
    Public ReadOnly Property RepoRoot As String
        Get
            Dim dir = New DirectoryInfo(Path.GetDirectoryName(New Uri(GetType(TestEnv).Assembly.CodeBase).LocalPath))
            Do Until File.Exists(Path.Combine(dir.FullName, "EldeVo.sln"))
                dir = dir.Parent
            Loop
            Return dir.FullName
        End Get
    End Property

    Public ReadOnly Property AddInFolder As String
        Get
            Return Path.Combine(RepoRoot, "out", "EldeVo")
        End Get
    End Property

    Public Function Sample(name As String) As String
        Return Path.Combine(RepoRoot, "stubs", "samples", name)
    End Function

    ''' <summary>The settings store every part reads (Config).</summary>
    Public ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Eldevo", "PTconfig.xml")
        End Get
    End Property

    ''' <summary>Runs the action and closes each dialog the code shows modally meanwhile; a dialog of the
    ''' given type is handed to answer instead.</summary>
    Public Sub WithDialogsClosed(action As Action, Optional formType As String = Nothing, Optional answer As Action(Of Form) = Nothing)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                       If f.GetType().Name = formType Then
                                           answer(f)
                                       Else
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
    End Sub

    ''' <summary>Starts the Publish Tool as the add-in's button does, with the licence string given,
    ''' and returns its export dialog (modeless, as Config.ShowModal is off).</summary>
    Public Function StartPublishTool(app As Inventor.Application, license As String) As Form
        Dim assy = Assembly.Load(File.ReadAllBytes(Path.Combine(AddInFolder, "BrivaLix.dll")))
        Dim tool As Object = Activator.CreateInstance(assy.GetType("BrivaLix.clsDefaultClass"))
        tool.IV = app
        tool.AssyPath = AddInFolder
        tool.License = license
        tool.CommonFilesPath = Path.Combine(RepoRoot, "out", "common-files")
        tool.GetType().GetMethod("StartPublishTool").Invoke(tool, Nothing)
        Dim form = Application.OpenForms.Cast(Of Form).Last(Function(f) f.GetType().Name = "frmSheetMetalExport")
        Application.DoEvents()
        Return form
    End Function

    Public Function StartAddIn(app As Inventor.Application) As Inventor.ApplicationAddInServer
        Dim assy = Assembly.LoadFrom(Path.Combine(AddInFolder, "InventorEldeVoCore.dll"))
        Dim addIn As Inventor.ApplicationAddInServer = Activator.CreateInstance(assy.GetType("InventorEldeVoCore.InventorEldeVo.StandardAddInServer"))
        WithDialogsClosed(Sub() addIn.Activate(New Inventor.StandIn.AddInSite(app), True))
        Return addIn
    End Function
End Module
