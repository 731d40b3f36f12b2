// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface UserInterfaceManager
    {
        DockableWindows DockableWindows { get; }
        void DoEvents();
        Ribbons Ribbons { get; }
        UserInterfaceEvents UserInterfaceEvents { get; }
    }

    public interface Ribbons
    {
        Ribbon this[string Name] { get; }
    }

    public interface Ribbon
    {
        RibbonTabs RibbonTabs { get; }
    }

    public interface RibbonTabs
    {
        RibbonTab this[string InternalName] { get; }
    }

    public interface RibbonTab
    {
        RibbonPanels RibbonPanels { get; }
    }

    public interface RibbonPanels
    {
        /// <summary>
        /// The host's RibbonPanels.Add lets callers leave out the last two arguments; this stub
        /// requires TargetPanelInternalName and InsertBeforeTargetPanel.
        /// </summary>
        RibbonPanel Add(string DisplayName, string InternalName, string ClientId, string TargetPanelInternalName, bool InsertBeforeTargetPanel);
        RibbonPanel this[string InternalName] { get; }
    }

    public interface RibbonPanel
    {
        CommandControls CommandControls { get; }
        CommandControls SlideoutControls { get; }
    }

    public interface CommandControls
    {
        /// <summary>
        /// The host treats UseLargeIcon and ShowText as optional and also accepts a target control
        /// and an insert-before flag; this stub requires the first two and has no parameters for
        /// the others.
        /// </summary>
        CommandControl AddButton(ButtonDefinition Button, bool UseLargeIcon, bool ShowText);
    }

    public interface CommandControl
    {
    }

    public interface CommandManager
    {
        ControlDefinitions ControlDefinitions { get; }
        InteractionEvents CreateInteractionEvents();
        void PostPrivateEvent(PrivateEventTypeEnum EventType, string Data);
        void StopActiveCommand();
    }

    public interface ControlDefinitions
    {
        ControlDefinition this[string InternalName] { get; }
        ButtonDefinition AddButtonDefinition(string DisplayName, string InternalName, CommandTypesEnum Classification, string ClientId = null, string DescriptionText = null, string ToolTipText = null, object StandardIcon = null, object LargeIcon = null, ButtonDisplayEnum ButtonDisplay = default);
    }

    public interface ControlDefinition
    {
        void Execute();
        void Execute2(bool Synchronous);
    }

    public interface ButtonDefinition : ControlDefinition
    {
        event ButtonDefinitionSink_OnExecuteEventHandler OnExecute;
        event ButtonDefinitionSink_OnHelpEventHandler OnHelp;
        bool Pressed { get; set; }
    }

    public delegate void ButtonDefinitionSink_OnExecuteEventHandler(NameValueMap Context);
    public delegate void ButtonDefinitionSink_OnHelpEventHandler(NameValueMap Context, ref HandlingCodeEnum HandlingCode);

    public interface DockableWindows : System.Collections.IEnumerable
    {
        DockableWindow Add(string ClientId, string InternalName, string Title);
    }

    public interface DockableWindow
    {
        void Delete();
        string InternalName { get; }
        bool Visible { get; set; }
        void AddChild(System.IntPtr HWND);
    }

    public interface SelectSet
    {
        void Clear();
        void Select(object Entity);
        void SelectMultiple(ObjectCollection Entities);
    }

    /// <summary>
    /// The host's View.Fit takes DoUpdate as an optional argument that defaults to True; this stub
    /// makes it required.
    /// </summary>
    public interface View
    {
        void Fit(bool DoUpdate);
        void GoHome();
        void Update();
    }

    public interface BrowserPanes
    {
        BrowserPane this[string Name] { get; }
    }

    public interface BrowserPane
    {
        BrowserNode TopNode { get; }
    }

    public interface BrowserNode
    {
        BrowserNodeDefinition BrowserNodeDefinition { get; }
        BrowserNodesEnumerator BrowserNodes { get; }
        string FullPath { get; }
    }

    public interface BrowserNodeDefinition
    {
        string StateIconToolTipText { get; }
    }

    public interface BrowserNodesEnumerator
    {
        int Count { get; }
        BrowserNode this[int Index] { get; }
    }
}
