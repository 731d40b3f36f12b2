' Runs an Inventor add-in that puts its buttons on the tools, assembly, weld, part, sheet metal,
' flat pattern and drawing ribbons. Each button starts a tool from a separate library file that
' sits beside the add-in. Activate reads the settings and creates the button definitions, then
' calls AddToUserInterface, which runs again on every ribbon reset. Each tool handler loads its
' library from raw bytes, creates an instance by reflection and caches it in a late-bound field.
' It then passes in the Inventor application, folder paths and usually the license string, and
' calls the tool's start method by name. The license string is built by LoadLicense, and a save
' hook calls into the publish library before part documents are saved.
Imports System.IO
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Inventor
Imports InventorEldeVoCore
Imports Microsoft.Win32
Imports System.Diagnostics
Imports InventorEldeVoCore.LanguagesLib

<ProgIdAttribute("InventorEldeVo.StandardAddInServer"), _
 GuidAttribute("ae875956-8e11-47b0-afbe-7b3a28017b28")> _
 Public Class StandardAddInServer
    Implements Inventor.ApplicationAddInServer

    ''' <summary>
    ''' m_uiEvents is WithEvents so that OnResetRibbonInterface is bound by a Handles clause. The
    ''' two application events are attached with AddHandler in Activate, and Deactivate removes
    ''' them.
    ''' </summary>
    Private WithEvents m_uiEvents As UserInterfaceEvents
    Private WithEvents m_appEvents As ApplicationEvents
    Private oUserInterfaceMgr As UserInterfaceManager

    ' Define button definitions.
    Private WithEvents m_EldeVoSheetMetalButton As ButtonDefinition
    ''' <summary>
    ''' Each definition is created once in Activate and then placed on several panels. A change such
    ''' as Pressed on the property button therefore shows on every panel that carries it.
    ''' </summary>
    Private WithEvents m_EldeVoSheetMetalSettingsButton As ButtonDefinition
    Private WithEvents m_EldeVoAboutButton As ButtonDefinition
    Private WithEvents m_EldeVoHelpButton As ButtonDefinition
    Private WithEvents m_EldeVoDrawingButton As ButtonDefinition
    Private WithEvents m_SolraLioButton As ButtonDefinition
    Private WithEvents m_EldeVoMarkButton As ButtonDefinition
    Private WithEvents m_EldeVoPropertyButton As ButtonDefinition

    ' Ribbon panel.
    Private EldeVoToolspanel As RibbonPanel
    ''' <summary>
    ''' The panels are kept in fields so each ribbon rebuild can reach them. EldeVoPartpanel stays
    ''' Nothing while the property library file is absent.
    ''' </summary>
    Private EldeVoAssemblepanel As RibbonPanel
    Private EldeVoWeldpanel As RibbonPanel
    Private EldeVoPartpanel As RibbonPanel
    Private EldeVoSheetmetalpanel As RibbonPanel
    Private EldeVoFlatpatternpanel As RibbonPanel
    Private EldeVoPlaceviewspanel As RibbonPanel

    'Set variables
    Private AssemblyFolder As String = IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
    ''' <summary>
    ''' AssemblyFolder is the folder of this add-in's DLL. The Lib subfolder holds the print library
    ''' and the batch executable.
    ''' </summary>
    Private LibFolder As String = IO.Path.Combine(AssemblyFolder, "Lib")
    ''' <summary>
    ''' The shared folders sit beside the add-in folder. For C:\Addins\EldeVo they are
    ''' C:\Addins\common-files and C:\Addins\common-lib. GetParent returns Nothing at a drive root,
    ''' so construction throws there.
    ''' </summary>
    Private commonDir As String = System.IO.Directory.GetParent(AssemblyFolder).FullName + "\common-files"
    Private commonLib As String = System.IO.Directory.GetParent(AssemblyFolder).FullName + "\common-lib"
    ''' <summary>
    ''' These fields hold full file paths, not flags. File.Exists on them decides which features are
    ''' offered, and the handlers read the library bytes from them.
    ''' </summary>
    Private EldeVoSheetMetalExist As String = IO.Path.Combine(AssemblyFolder, "BrivaLix.dll")
    Private EldeVoActivationExist As String = IO.Path.Combine(AssemblyFolder, "TalvoVo.dll")
    Private EldeVoMarkExist As String = IO.Path.Combine(AssemblyFolder, "MineVo.dll")
    Private EldeVoBatchToolExist As String = IO.Path.Combine(LibFolder, "PublishToolBatch.exe")
    Private EldeVoPropertyExist As String = IO.Path.Combine(AssemblyFolder, "EldevoPropertyTool.dll")

    Private NoDocsOpen As Boolean
    ''' <summary>
    ''' PTlic and PTBlic start False and only LoadLicense sets them True. _lic joins their text with
    ''' a semicolon, so it stays "False;False" until a check passes, and becomes "True;False" when
    ''' only the main check passes.
    ''' </summary>
    Private PTlic As Boolean
    Private PTBlic As Boolean
    Private _lic As String = "False" & ";" & "False"
    ''' <summary>
    ''' Filled in Activate. LoadLicense and the About tool read it, so it must be set before
    ''' AddToUserInterface runs.
    ''' </summary>
    Private strVersion As String = Nothing
    Dim lng = New Languages(AssemblyFolder, "Languages")

    ''' <summary>
    ''' Read in Activate before the ribbon is built. Its flags decide which buttons appear, restore
    ''' the property button state and, through HotReload, whether cached tool instances are dropped.
    ''' </summary>
    Private mySettings As Config = New Config()

    ''' <summary>
    ''' Late-bound tool instances. Each is Nothing until first use and is reused afterwards unless
    ''' HotReload is set. gi_PublishTool, gi_PublishToolSettings and gi_Parameters are separate
    ''' instances of the same class, so they share no state.
    ''' </summary>
    Private gi_PublishTool As Object
    Private gi_PublishToolSettings As Object
    Private gi_Parameters As Object

    Private gi_SolraLio As Object
    Private gi_EldevoMark As Object
    Private gi_EldevoProperty As Object
    Private gi_EldevoAbout As Object


#Region "ApplicationAddInServer Members"

    Private g_inventorApplication As Inventor.Application

    ''' <summary>
    ''' Runs in this order: version text, settings, events, button definitions, then the ribbon.
    ''' AddToUserInterface depends on both strVersion and the settings being ready.
    ''' </summary>
    Public Sub Activate(ByVal addInSiteObject As Inventor.ApplicationAddInSite, ByVal firstTime As Boolean) Implements Inventor.ApplicationAddInServer.Activate
        g_inventorApplication = addInSiteObject.Application
        Dim _sp As String = Nothing
        ' A service pack suffix is added only for major versions below 21. With service pack 2,
        ' for example, the text becomes "Inventor <display version> SP2"; from 21 on the suffix
        ' stays Nothing and adds nothing.
        If g_inventorApplication.SoftwareVersion.Major < 21 Then
            _sp = $" SP{g_inventorApplication.SoftwareVersion.ServicePack}"
        End If
        strVersion = "Inventor " & g_inventorApplication.SoftwareVersion.DisplayVersion & _sp
        mySettings.ReadMySettings()

        oUserInterfaceMgr = g_inventorApplication.UserInterfaceManager
        m_uiEvents = oUserInterfaceMgr.UserInterfaceEvents
        m_appEvents = g_inventorApplication.ApplicationEvents
        ' These handlers have no Handles clause, so they must be attached here and detached in
        ' Deactivate with the same delegates.
        AddHandler m_appEvents.OnSaveDocument, AddressOf m_ApplicationEvents_OnSaveDocument
        AddHandler m_appEvents.OnNewEditObject, AddressOf m_ApplicationEvents_OnNewEditObject

        ' The same GUID as the class GuidAttribute. Inventor uses it as the client ID that ties
        ' the definitions and panels to this add-in.
        Dim clientId As String = "{ae875956-8e11-47b0-afbe-7b3a28017b28}"
        With g_inventorApplication.CommandManager.ControlDefinitions
            ' The internal names such as "EldeVo:PublishTool" identify each command inside
            ' Inventor. The last two arguments are the tooltip and the display name.
            m_EldeVoSheetMetalButton = .AddButtonDefinition("Publish Tool", "EldeVo:PublishTool", CommandTypesEnum.kNonShapeEditCmdType, clientId, "Publish Tool", "Publish Tool")
            m_EldeVoSheetMetalSettingsButton = .AddButtonDefinition("Settings", "EldeVo:Settings", CommandTypesEnum.kNonShapeEditCmdType, clientId, "Publish Tool settings", "Settings")
            m_EldeVoHelpButton = .AddButtonDefinition("Help", "EldeVo:Help", CommandTypesEnum.kNonShapeEditCmdType, clientId, "Help", "Help")
            m_EldeVoAboutButton = .AddButtonDefinition("About", "EldeVo:About", CommandTypesEnum.kNonShapeEditCmdType, clientId, "About and activation", "About")
            m_SolraLioButton = .AddButtonDefinition("Print Tool", "EldeVo:PrintTool", CommandTypesEnum.kNonShapeEditCmdType, clientId, "Print Tool", "Print Tool")
            m_EldeVoMarkButton = .AddButtonDefinition("Mark Tool", "EldeVo:MarkTool", CommandTypesEnum.kNonShapeEditCmdType, clientId, "Mark Tool", "Mark Tool")
            m_EldeVoPropertyButton = .AddButtonDefinition("Property Tool", "EldeVo:PropertyTool", CommandTypesEnum.kNonShapeEditCmdType, clientId, "Property Tool", "Property Tool")
        End With
        ' The Settings and Help buttons are wired here. The other buttons are wired through
        ' Handles clauses on their WithEvents fields.
        AddHandler m_EldeVoSheetMetalSettingsButton.OnExecute, AddressOf m_EldeVoSettingsSheetMetal_OnExecute
        AddHandler m_EldeVoHelpButton.OnExecute, AddressOf m_EldeVoHelp_OnExecute

        AddToUserInterface()
    End Sub

    ''' <summary>
    ''' Detaches every handler Activate or AddToUserInterface may have attached, including the
    ''' assembly resolver. In .NET, removing a handler that was never added does nothing. Clearing
    ''' the fields then drops this object's references to the Inventor objects.
    ''' </summary>
    Public Sub Deactivate() Implements Inventor.ApplicationAddInServer.Deactivate
        RemoveHandler m_appEvents.OnSaveDocument, AddressOf m_ApplicationEvents_OnSaveDocument
        RemoveHandler m_appEvents.OnNewEditObject, AddressOf m_ApplicationEvents_OnNewEditObject
        RemoveHandler m_EldeVoSheetMetalSettingsButton.OnExecute, AddressOf m_EldeVoSettingsSheetMetal_OnExecute
        RemoveHandler m_EldeVoHelpButton.OnExecute, AddressOf m_EldeVoHelp_OnExecute
        RemoveHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf MyResolveEventHandler
        m_uiEvents = Nothing
        m_appEvents = Nothing
        oUserInterfaceMgr = Nothing
        g_inventorApplication = Nothing
    End Sub

    Public ReadOnly Property Automation() As Object Implements Inventor.ApplicationAddInServer.Automation
        Get
            '' This property is provided to allow the AddIn to expose an API 
            '' of its own to other programs. Typically, this  would be done by
            '' implementing the AddIn's API interface in a class and returning 
            '' that class object through this property.
            Return Nothing
        End Get

    End Property

    Public Sub ExecuteCommand(CommandID As Integer) _
            Implements Inventor.ApplicationAddInServer.ExecuteCommand
        ''Note: this method is now obsolete, you should use the 
        ''ControlDefinition functionality for implementing commands.
    End Sub

    ''' <summary>
    ''' Runs once from Activate and again on each ribbon reset. The license and resolver setup come
    ''' first so that _lic is ready before any button can start a tool.
    ''' </summary>
    Private Sub AddToUserInterface()
        Dim IsActive As Boolean
        Dim EldeVoToolsbtn As Ribbon
        Dim EldeVoAssemblebtn As Ribbon
        Dim EldeVoPartbtn As Ribbon
        Dim EldeVoPlaceviewsbtn As Ribbon

        Dim EldeVoToolsTabbtn As RibbonTab
        Dim EldeVoAssembleTabbtn As RibbonTab
        Dim EldeVoWeldTabbtn As RibbonTab
        Dim EldeVoPartTabbtn As RibbonTab
        Dim EldeVoSheetmetalTabbtn As RibbonTab
        Dim EldeVoFlatpatternTabbtn As RibbonTab
        Dim EldeVoPlaceviewsTabbtn As RibbonTab
        ' Only when the activation library is present. Without it no license check runs and _lic
        ' stays "False;False".
        If System.IO.File.Exists(EldeVoActivationExist) Then

            Try
                ' ItemById throws when no add-in with this ID is installed. The empty Catch then
                ' leaves IsActive False, which leads to the resolver branch.
                IsActive = g_inventorApplication.ApplicationAddIns.ItemById("{3AD251E3-02DD-4B8C-8882-86C97C80E00C}").Activated
            Catch ex As Exception

            End Try
            ' When that add-in is active, Newtonsoft.Json is loaded at once from this folder.
            ' Otherwise a resolver supplies it on demand. Removing the resolver before adding it
            ' keeps one registration across repeated ribbon rebuilds.
            If IsActive Then
                Assembly.LoadFrom(System.IO.Path.Combine(AssemblyFolder, "Newtonsoft.Json.dll"))
            Else
                RemoveHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf MyResolveEventHandler
                AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf MyResolveEventHandler
            End If
            ' Load License
            Try
                ' A failing check only shows a message. Flags already set True by an earlier run
                ' stay True.
                LoadLicense()
            Catch ex As Exception
                MessageBox.Show("Unable to load license", "Publish Tool")
            End Try
        End If

        ' These are Inventor's internal ribbon and tab names. The lookups have no Try, so a
        ' missing ribbon or tab stops the rebuild here.
        EldeVoToolsbtn = oUserInterfaceMgr.Ribbons.Item("ZeroDoc")
        EldeVoPartbtn = oUserInterfaceMgr.Ribbons.Item("Part")
        EldeVoAssemblebtn = oUserInterfaceMgr.Ribbons.Item("Assembly")
        EldeVoPlaceviewsbtn = oUserInterfaceMgr.Ribbons.Item("Drawing")
        EldeVoToolsTabbtn = EldeVoToolsbtn.RibbonTabs.Item("id_TabTools")
        EldeVoAssembleTabbtn = EldeVoAssemblebtn.RibbonTabs.Item("id_TabAssemble")
        EldeVoWeldTabbtn = EldeVoAssemblebtn.RibbonTabs.Item("id_TabWeld")
        EldeVoPartTabbtn = EldeVoPartbtn.RibbonTabs.Item("id_TabModel")
        EldeVoSheetmetalTabbtn = EldeVoPartbtn.RibbonTabs.Item("id_TabSheetMetal")
        EldeVoFlatpatternTabbtn = EldeVoPartbtn.RibbonTabs.Item("id_TabFlatPattern")
        EldeVoPlaceviewsTabbtn = EldeVoPlaceviewsbtn.RibbonTabs.Item("id_TabPlaceViews")

        ' The add-in GUID doubles as the panel ClientId. Each panel is looked up first and added
        ' only when Item throws, so a ribbon reset reuses a panel already on that tab.
        Try
            EldeVoToolspanel = EldeVoToolsTabbtn.RibbonPanels.Item("RibbonUIEldeVoPanel")
        Catch ex As Exception
            EldeVoToolspanel = EldeVoToolsTabbtn.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", "{ae875956-8e11-47b0-afbe-7b3a28017b28}", "", False)
        End Try
        Try
            EldeVoPlaceviewspanel = EldeVoPlaceviewsTabbtn.RibbonPanels.Item("RibbonUIEldeVoPanel")
        Catch ex As Exception
            EldeVoPlaceviewspanel = EldeVoPlaceviewsTabbtn.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", "{ae875956-8e11-47b0-afbe-7b3a28017b28}", "", False)
        End Try
        Try
            EldeVoFlatpatternpanel = EldeVoFlatpatternTabbtn.RibbonPanels.Item("RibbonUIEldeVoPanel")
        Catch ex As Exception
            EldeVoFlatpatternpanel = EldeVoFlatpatternTabbtn.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", "{ae875956-8e11-47b0-afbe-7b3a28017b28}", "", False)
        End Try
        Try
            EldeVoAssemblepanel = EldeVoAssembleTabbtn.RibbonPanels.Item("RibbonUIEldeVoPanel")
        Catch ex As Exception
            EldeVoAssemblepanel = EldeVoAssembleTabbtn.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", "{ae875956-8e11-47b0-afbe-7b3a28017b28}", "id_PanelP_ShowPanels", True)
        End Try
        Try
            EldeVoWeldpanel = EldeVoWeldTabbtn.RibbonPanels.Item("RibbonUIEldeVoPanel")
        Catch ex As Exception
            EldeVoWeldpanel = EldeVoWeldTabbtn.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", "{ae875956-8e11-47b0-afbe-7b3a28017b28}", "id_PanelP_ShowPanels", True)
        End Try
        Try
            EldeVoSheetmetalpanel = EldeVoSheetmetalTabbtn.RibbonPanels.Item("RibbonUIEldeVoPanel")
        Catch ex As Exception
            EldeVoSheetmetalpanel = EldeVoSheetmetalTabbtn.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", "{ae875956-8e11-47b0-afbe-7b3a28017b28}", "id_PanelP_ShowPanels", True)
        End Try

        ' EldeVoPartpanel is created only under this condition. Its use further down is guarded
        ' by the same File.Exists test and must stay so, or the panel is Nothing there.
        If System.IO.File.Exists(EldeVoPropertyExist) Then
            Try
                EldeVoPartpanel = EldeVoPartTabbtn.RibbonPanels.Item("RibbonUIEldeVoPanel")
            Catch ex As Exception
                EldeVoPartpanel = EldeVoPartTabbtn.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", "{ae875956-8e11-47b0-afbe-7b3a28017b28}", "id_PanelP_ShowPanels", True)
            End Try
        End If

        ' Add toolbar buttons to the panel.
        EldeVoToolspanel.CommandControls.AddButton(m_EldeVoSheetMetalButton, True, True)
        ' The second AddButton argument picks the large icon and the third shows the text. Publish
        ' is large on the panel itself, while settings, help and about sit in the slideout.
        EldeVoToolspanel.SlideoutControls.AddButton(m_EldeVoSheetMetalSettingsButton, False, True)
        EldeVoToolspanel.SlideoutControls.AddButton(m_EldeVoHelpButton, False, True)
        EldeVoToolspanel.SlideoutControls.AddButton(m_EldeVoAboutButton, False, True)

        EldeVoAssemblepanel.CommandControls.AddButton(m_EldeVoSheetMetalButton, True, True)

        ' The mark button is added on the assembly, weld and sheet metal panels only when the
        ' EldevoMark setting is on.
        If mySettings.EldevoMark Then
            EldeVoAssemblepanel.CommandControls.AddButton(m_EldeVoMarkButton, False, True)
        End If

        If System.IO.File.Exists(EldeVoPropertyExist) Then
            EldeVoAssemblepanel.CommandControls.AddButton(m_EldeVoPropertyButton, False, True)
            ' Pressed is restored from the saved setting each time a panel gets the property
            ' button, so the toggle survives restarts and ribbon resets.
            m_EldeVoPropertyButton.Pressed = mySettings.PropertiesButtonPressed
        End If

        EldeVoAssemblepanel.SlideoutControls.AddButton(m_EldeVoSheetMetalSettingsButton, False, True)
        EldeVoAssemblepanel.SlideoutControls.AddButton(m_EldeVoHelpButton, False, True)
        EldeVoAssemblepanel.SlideoutControls.AddButton(m_EldeVoAboutButton, False, True)

        EldeVoWeldpanel.CommandControls.AddButton(m_EldeVoSheetMetalButton, True, True)
        If mySettings.EldevoMark Then
            EldeVoWeldpanel.CommandControls.AddButton(m_EldeVoMarkButton, False, True)
        End If
        EldeVoWeldpanel.SlideoutControls.AddButton(m_EldeVoSheetMetalSettingsButton, False, True)
        EldeVoWeldpanel.SlideoutControls.AddButton(m_EldeVoHelpButton, False, True)
        EldeVoWeldpanel.SlideoutControls.AddButton(m_EldeVoAboutButton, False, True)

        EldeVoSheetmetalpanel.CommandControls.AddButton(m_EldeVoSheetMetalButton, True, True)
        If mySettings.EldevoMark Then
            EldeVoSheetmetalpanel.CommandControls.AddButton(m_EldeVoMarkButton, False, True)
        End If
        If System.IO.File.Exists(EldeVoPropertyExist) Then
            EldeVoSheetmetalpanel.CommandControls.AddButton(m_EldeVoPropertyButton, False, True)
            m_EldeVoPropertyButton.Pressed = mySettings.PropertiesButtonPressed
        End If
        EldeVoSheetmetalpanel.SlideoutControls.AddButton(m_EldeVoSheetMetalSettingsButton, False, True)
        EldeVoSheetmetalpanel.SlideoutControls.AddButton(m_EldeVoHelpButton, False, True)
        EldeVoSheetmetalpanel.SlideoutControls.AddButton(m_EldeVoAboutButton, False, True)

        EldeVoFlatpatternpanel.CommandControls.AddButton(m_EldeVoSheetMetalButton, True, True)
        EldeVoFlatpatternpanel.SlideoutControls.AddButton(m_EldeVoSheetMetalSettingsButton, False, True)
        EldeVoFlatpatternpanel.SlideoutControls.AddButton(m_EldeVoHelpButton, False, True)
        EldeVoFlatpatternpanel.SlideoutControls.AddButton(m_EldeVoAboutButton, False, True)
        ' The print tool appears only on the drawing panel, and only when its setting is on.
        If mySettings.SolraLio Then
            EldeVoPlaceviewspanel.CommandControls.AddButton(m_SolraLioButton, True, True)

        End If
        If System.IO.File.Exists(EldeVoPropertyExist) Then
            EldeVoPartpanel.CommandControls.AddButton(m_EldeVoPropertyButton, True, True)
            m_EldeVoPropertyButton.Pressed = mySettings.PropertiesButtonPressed

            ' If the property tool was left pressed in the last session, its library is started
            ' straight away during ribbon setup.
            If mySettings.PropertiesButtonPressed Then
                loadPropertiesLib()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilding goes through the same find-or-add panel logic, so panels already on a tab are
    ''' reused rather than added twice.
    ''' </summary>
    Private Sub m_uiEvents_OnResetRibbonInterface(ByVal Context As Inventor.NameValueMap) Handles m_uiEvents.OnResetRibbonInterface
        'Note:this event gets called when the user right clicks an empty spot in the ribbon bar and selects Customize. 
        ' it also gets called when the user changes environment from the Environments tab next to application menu button.
        AddToUserInterface()
    End Sub

    ''' <summary>
    ''' If the cached tool reports a window handle that still maps to a live form in this process,
    ''' that form is restored and focused instead of starting the tool again. FrmHandle is read
    ''' late-bound from the tool object.
    ''' </summary>
    Private Sub m_EldeVoSheetMetalButtonDef_OnExecute(Context As NameValueMap) Handles m_EldeVoSheetMetalButton.OnExecute
        ' Check if the form is already open
        If gi_PublishTool IsNot Nothing Then
            Dim existingForm As Form = CType(System.Windows.Forms.Control.FromHandle(CType(gi_PublishTool.FrmHandle, IntPtr)), Form)

            If existingForm IsNot Nothing AndAlso Not existingForm.IsDisposed Then
                ' Form is already open, bring it to the front
                existingForm.WindowState = FormWindowState.Normal ' Restore from minimized state
                existingForm.BringToFront()
                existingForm.Focus()
                Return ' Exit the element
            End If
        End If

        ' HotReload is checked only after the open-form test. An open window is therefore still
        ' reused, and a fresh instance is made only when none is showing.
        If mySettings.HotReload Then
            gi_PublishTool = Nothing
        End If

        If gi_PublishTool Is Nothing Then
            Dim klasName = "BrivaLix.clsDefaultClass"
            ' Loading from bytes leaves the DLL file unlocked, so it can be replaced while
            ' Inventor runs. With HotReload each press loads a fresh copy of the assembly.
            Dim bArray As Byte() = System.IO.File.ReadAllBytes(EldeVoSheetMetalExist)
            Dim assy = Assembly.Load(bArray)
            Dim classType = assy.GetType(klasName)
            gi_PublishTool = Activator.CreateInstance(classType)
        End If

        ' These values are set on every press, not only at creation, so a reused instance sees the
        ' current license string.
        gi_PublishTool.IV = g_inventorApplication
        gi_PublishTool.AssyPath = AssemblyFolder
        gi_PublishTool.License = _lic
        gi_PublishTool.CommonFilesPath = commonDir
        ' The start method is looked up by name. If the library lacks it, GetMethod returns
        ' Nothing and the Invoke call throws.
        gi_PublishTool.GetType().GetMethod("StartPublishTool").Invoke(gi_PublishTool, Nothing)

    End Sub

    ''' <summary>
    ''' The print tool comes from the Lib subfolder and has no open-form check, so every press calls
    ''' StartPrintTool again.
    ''' </summary>
    Private Sub m_SolraLioButton_OnExecute(Context As NameValueMap) Handles m_SolraLioButton.OnExecute
        If mySettings.HotReload Then
            gi_SolraLio = Nothing
        End If

        If gi_SolraLio Is Nothing Then
            Dim libPath As String = IO.Path.Combine(LibFolder, "SolraLio.dll")
            Dim klasName = "SolraLio.clsDefaultClass"
            Dim bArray As Byte() = System.IO.File.ReadAllBytes(libPath)
            Dim assy = Assembly.Load(bArray)
            Dim classType = assy.GetType(klasName)
            gi_SolraLio = Activator.CreateInstance(classType)
        End If

        gi_SolraLio.IV = g_inventorApplication
        gi_SolraLio.AssyPath = AssemblyFolder
        gi_SolraLio.CommonFilesPath = commonDir
        gi_SolraLio.License = _lic
        gi_SolraLio.GetType().GetMethod("StartPrintTool").Invoke(gi_SolraLio, Nothing)

    End Sub

    ''' <summary>
    ''' UseShellExecute lets the URL open in the default browser. Setting HandlingCode to handled
    ''' stops Inventor's own help.
    ''' </summary>
    Private Sub m_EldeVoSheetMetalButton_OnHelp(ByVal Context As Inventor.NameValueMap, ByRef HandlingCode As Inventor.HandlingCodeEnum) Handles m_EldeVoSheetMetalButton.OnHelp
        Dim psi As ProcessStartInfo = New ProcessStartInfo("https://eldevo.example") With {
            .UseShellExecute = True
        }
        System.Diagnostics.Process.Start(psi)
        HandlingCode = HandlingCodeEnum.kEventHandled 'Cancel default execution which displays ToolTip help.
    End Sub

    ''' <summary>
    ''' Keeps its own instance apart from gi_PublishTool, so opening settings does not disturb a
    ''' running publish tool.
    ''' </summary>
    Private Sub m_EldeVoSettingsSheetMetal_OnExecute(Context As NameValueMap)
        If mySettings.HotReload Then
            gi_PublishToolSettings = Nothing
        End If

        If gi_PublishToolSettings Is Nothing Then
            Dim klasName = "BrivaLix.clsDefaultClass"
            Dim bArray As Byte() = System.IO.File.ReadAllBytes(EldeVoSheetMetalExist)
            Dim assy = Assembly.Load(bArray)
            Dim classType = assy.GetType(klasName)
            gi_PublishToolSettings = Activator.CreateInstance(classType)
        End If

        gi_PublishToolSettings.IV = g_inventorApplication
        gi_PublishToolSettings.AssyPath = AssemblyFolder
        gi_PublishToolSettings.License = _lic
        gi_PublishToolSettings.CommonFilesPath = commonDir
        gi_PublishToolSettings.GetType().GetMethod("StartPublishToolSettings").Invoke(gi_PublishToolSettings, Nothing)

    End Sub

    Private Sub m_EldeVoSheetMetalSettingsButton_OnHelp(ByVal Context As Inventor.NameValueMap, ByRef HandlingCode As Inventor.HandlingCodeEnum) Handles m_EldeVoSheetMetalSettingsButton.OnHelp
        Dim psi As ProcessStartInfo = New ProcessStartInfo("https://eldevo.example/blogs") With {
            .UseShellExecute = True
        }
        System.Diagnostics.Process.Start(psi)
        HandlingCode = HandlingCodeEnum.kEventHandled 'Cancel default execution which displays ToolTip help.
    End Sub

    ''' <summary>
    ''' The About tool uses a different class from the activation library. It gets the version text
    ''' and the common-lib path, but no Inventor application and no license string.
    ''' </summary>
    Private Sub m_EldeVoAbout_OnExecute(Context As NameValueMap) Handles m_EldeVoAboutButton.OnExecute
        If mySettings.HotReload Then
            gi_EldevoAbout = Nothing
        End If

        If gi_EldevoAbout Is Nothing Then
            Dim klasName = "TalvoVo.clsConnections"
            Dim bArray As Byte() = System.IO.File.ReadAllBytes(EldeVoActivationExist)
            Dim assy = Assembly.Load(bArray)
            Dim classType = assy.GetType(klasName)
            gi_EldevoAbout = Activator.CreateInstance(classType)
        End If

        gi_EldevoAbout.Version = strVersion
        gi_EldevoAbout.App = "Publish Tool"
        gi_EldevoAbout.Assypath = AssemblyFolder
        gi_EldevoAbout.CommonAppPath = commonLib
        gi_EldevoAbout.GetType().GetMethod("StartActivation").Invoke(gi_EldevoAbout, Nothing)

    End Sub

    Private Sub m_EldeVoAboutButton_OnHelp(ByVal Context As Inventor.NameValueMap, ByRef HandlingCode As Inventor.HandlingCodeEnum) Handles m_EldeVoAboutButton.OnHelp

        Dim psi As ProcessStartInfo = New ProcessStartInfo("https://eldevo.example") With {
            .UseShellExecute = True
        }
        System.Diagnostics.Process.Start(psi)
        HandlingCode = HandlingCodeEnum.kEventHandled 'Cancel default execution which displays ToolTip help.
    End Sub

    ''' <summary>
    ''' Opens the same page as the Settings button's OnHelp.
    ''' </summary>
    Private Sub m_EldeVoHelp_OnExecute(Context As NameValueMap)
        Dim psi As ProcessStartInfo = New ProcessStartInfo("https://eldevo.example/blogs") With {
            .UseShellExecute = True
        }
        System.Diagnostics.Process.Start(psi)
    End Sub

    ''' <summary>
    ''' Follows the same load, cache and configure pattern as the publish tool, but from the mark
    ''' library.
    ''' </summary>
    Private Sub m_EldeVoMarkButton_OnExecute(Context As NameValueMap) Handles m_EldeVoMarkButton.OnExecute
        If mySettings.HotReload Then
            gi_EldevoMark = Nothing
        End If

        If gi_EldevoMark Is Nothing Then
            Dim klasName = "MineVo.clsDefaultClass"
            Dim bArray As Byte() = System.IO.File.ReadAllBytes(EldeVoMarkExist)
            Dim assy = Assembly.Load(bArray)
            Dim classType = assy.GetType(klasName)
            gi_EldevoMark = Activator.CreateInstance(classType)
        End If

        gi_EldevoMark.IV = g_inventorApplication
        gi_EldevoMark.AssyPath = AssemblyFolder
        gi_EldevoMark.CommonFilesPath = commonDir
        gi_EldevoMark.License = _lic
        gi_EldevoMark.GetType().GetMethod("StartMarkTool").Invoke(gi_EldevoMark, Nothing)
    End Sub

    ''' <summary>
    ''' Toggles the property tool. FormName is read late-bound; while gi_EldevoProperty is Nothing
    ''' the read throws and the empty Catch leaves propName Nothing.
    ''' </summary>
    Private Sub m_EldeVoPropertyButton_OnExecute(Context As NameValueMap) Handles m_EldeVoPropertyButton.OnExecute
        Dim propName As String = Nothing
        Try
            propName = gi_EldevoProperty.FormName

        Catch ex As Exception

        End Try
        ' Turning the tool off deletes the first dockable window whose internal name is the
        ' lowercased form name plus "-01". For example, FormName "PropForm" matches "propform-01".
        ' With no form name the search looks for just "-01".
        If mySettings.PropertiesButtonPressed Then
            m_EldeVoPropertyButton.Pressed = False
            If propName IsNot Nothing Then
                propName = LCase(propName)
            End If
            For Each win As DockableWindow In oUserInterfaceMgr.DockableWindows
                If win.InternalName = propName & "-01" Then
                    win.Delete()
                    Exit For
                End If
            Next
        Else
            m_EldeVoPropertyButton.Pressed = True
            loadPropertiesLib()
        End If
        ' The new state is saved at once, so the next ribbon build restores it and, if pressed,
        ' starts the library.
        mySettings.PropertiesButtonPressed = m_EldeVoPropertyButton.Pressed
        mySettings.SaveMySettings()
    End Sub

    Private Sub m_ApplicationEvents_OnNewEditObject(EditObject As Object, BeforeOrAfter As EventTimingEnum, Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
        If BeforeOrAfter = EventTimingEnum.kAfter Then
            Dim openDocument As Document = Nothing
            If TypeOf EditObject Is Document Then
                openDocument = EditObject
            ElseIf TypeOf EditObject Is Sheet Then
                openDocument = EditObject.Parent
            End If

        End If
    End Sub

    ''' <summary>
    ''' Acts only before the save, when CreateExtends is on. The saved document must be a part, and
    ''' the active edit document, which may be a different document, must have the fixed subtype ID
    ''' shown.
    ''' </summary>
    Private Sub m_ApplicationEvents_OnSaveDocument(DocumentObject As _Document, BeforeOrAfter As EventTimingEnum, Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
        If BeforeOrAfter = EventTimingEnum.kBefore Then
            If mySettings.CreateExtends Then
                If CType(DocumentObject, Document).DocumentType = DocumentTypeEnum.kPartDocumentObject AndAlso
                    CType(g_inventorApplication.ActiveEditDocument, Document).DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                    LoadSheetMetalParameters()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called both from ribbon setup and from the toggle handler. Unlike the other tools, it gets
    ''' no CommonFilesPath.
    ''' </summary>
    Public Sub loadPropertiesLib()
            If mySettings.HotReload Then
                gi_EldevoProperty = Nothing
            End If

            If gi_EldevoProperty Is Nothing Then
                Dim klasName = "EldevoPropertyTool.clsDefaultClass"
                Dim bArray As Byte() = System.IO.File.ReadAllBytes(EldeVoPropertyExist)
                Dim assy = Assembly.Load(bArray)
                Dim classType = assy.GetType(klasName)
                gi_EldevoProperty = Activator.CreateInstance(classType)
            End If

            gi_EldevoProperty.IV = g_inventorApplication
            gi_EldevoProperty.AssyPath = AssemblyFolder
            gi_EldevoProperty.License = _lic
            gi_EldevoProperty.GetType().GetMethod("StartPropertyTool").Invoke(gi_EldevoProperty, Nothing)
    End Sub

    ''' <summary>
    ''' Reads the same CheckDate property twice, changing App in between. The first read sets the
    ''' main flag. The second runs only when the batch executable exists and the PublishToolBatch
    ''' setting is on. If the class name is not found, CreateInstance returns Nothing and the first
    ''' late-bound assignment throws to the caller's Catch.
    ''' </summary>
    Public Sub LoadLicense()
        ' Load Activation Script
        Dim klasName = "TalvoVo.SecurityManager"
        Dim bArray As Byte() = System.IO.File.ReadAllBytes(EldeVoActivationExist)
        Dim assy As Assembly = Assembly.Load(bArray)
        Dim Security As Object
        Security = assy.CreateInstance(klasName)
        Security.InventorVersion = strVersion
        Security.App = "Publish Tool"
        Security.AppPath = AssemblyFolder
        Security.CommonAppPath = commonLib
        ' Check License
        If Security.CheckDate Then PTlic = True
        ' "And" evaluates both operands. Both have no side effects, so the result matches a
        ' short-circuit test.
        If System.IO.File.Exists(EldeVoBatchToolExist) And mySettings.PublishToolBatch Then
            Security.App = "Publish Tool Batch"
            If Security.CheckDate Then PTBlic = True
        End If
        ' For example, if the main check passes and the batch check is skipped, _lic becomes
        ' "True;False".
        _lic = PTlic.ToString & ";" & PTBlic.ToString

    End Sub

    ''' <summary>
    ''' Called from the save hook, so it runs before the document is written. It uses its own
    ''' instance and calls LoadOnStartUp instead of a window method.
    ''' </summary>
    Public Sub LoadSheetMetalParameters()
        If mySettings.HotReload Then
            gi_Parameters = Nothing
        End If

        If gi_Parameters Is Nothing Then
            Dim klasName = "BrivaLix.clsDefaultClass"
            Dim bArray As Byte() = System.IO.File.ReadAllBytes(EldeVoSheetMetalExist)
            Dim assy = Assembly.Load(bArray)
            Dim classType = assy.GetType(klasName)
            gi_Parameters = Activator.CreateInstance(classType)
        End If

        gi_Parameters.IV = g_inventorApplication
        gi_Parameters.AssyPath = AssemblyFolder
        gi_Parameters.License = _lic
        gi_Parameters.GetType().GetMethod("LoadOnStartUp").Invoke(gi_Parameters, Nothing)
    End Sub

    Private Function GetTaalBestand(ByVal strLng As String, ByVal bLngChange As Boolean) As String
        'strLng is Languages
        Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo", False)
        If regKey Is Nothing = False Then

            strLng = CStr(regKey.GetValue("Language"))


        End If
        GetTaalBestand = strLng
    End Function

    ''' <summary>
    ''' The runtime calls this only after binding fails. Any requested version of a Newtonsoft
    ''' assembly is answered with the file beside the add-in. Any other name returns Nothing, which
    ''' leaves normal failure handling in place.
    ''' </summary>
    Function MyResolveEventHandler(ByVal sender As Object, ByVal args As System.ResolveEventArgs) As System.Reflection.Assembly
        Dim assy As System.Reflection.Assembly
        ' This handler is called only when the common language runtime tries to bind to the assembly and fails.
        Dim sFolder As String = AssemblyFolder
        Dim sFileName As String = System.IO.Path.Combine(sFolder, "Newtonsoft.Json.dll")
        ' Check that the current method is being called for the required assembly.
        If args.Name.Contains("Newtonsoft") Then
            ' Load the desired assembly version from this assemblys path.
            assy = System.Reflection.Assembly.LoadFrom(sFileName)
        Else
            ' If the assembly is not the required one then return NULL in order to correctly handle returning the
            ' wrong assembly even though this is somewhat of an edge case.
            assy = Nothing
        End If
        ' Return the loaded assembly
        Return assy
    End Function

    ''' <summary>
    ''' Reads the whole file first, so the file is not locked. Image.FromStream needs its stream for
    ''' the life of the image, so the pixels are copied into a new Bitmap, which stays valid after
    ''' img is disposed by Using.
    ''' </summary>
    Public Function LoadBitmapNoLock(ByVal fullPath As String) As Drawing.Bitmap
        ' Read the file's bytes into memory
        Dim bytes As Byte() = System.IO.File.ReadAllBytes(fullPath)

        ' Create a Bitmap from those bytes
        Using img As Drawing.Image = Drawing.Image.FromStream(New MemoryStream(bytes))
            Dim loadedBitmap As New Drawing.Bitmap(img)

            Return loadedBitmap
        End Using
    End Function

#End Region

End Class
