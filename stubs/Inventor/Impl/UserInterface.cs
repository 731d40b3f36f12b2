// Stands in for the CAD host's user interface as add-ins reach it: the ribbons with their tabs and
// panels, the command and slide-out controls placed on them, the command manager with its button
// definitions (whose OnExecute/OnHelp the host raises), dockable windows and the UI events.
//
// Public API for the host and the tests:
//   app.UserInterfaceManagerImpl.RibbonList["Part"] etc. (RibbonImpl: Name, Tabs)
//   RibbonTabImpl.InternalName, .Panels; RibbonPanelImpl.DisplayName, .InternalName,
//   .Commands.Controls / .Slideouts.Controls (CommandControlImpl.Definition)
//   app.CommandManagerImpl.Definitions.Find(internalName) -> ButtonDefinitionImpl
//   ButtonDefinitionImpl.Execute() raises OnExecute; .RaiseOnHelp() raises OnHelp
//   app.UserInterfaceManagerImpl.Events.RaiseOnResetRibbonInterface()
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Inventor.StandIn
{
    public partial class UserInterfaceManagerImpl : UserInterfaceManager
    {
        public UserInterfaceManagerImpl(InventorApplication app)
        {
            Application = app;
            RibbonsImpl = new RibbonsImpl();
            // Each ribbon gets only the tabs named here, and every tab starts with no panels.
            // Inventor's ribbons carry more tabs (the Part ribbon also has id_TabTools, for one),
            // and its tabs already hold the host's built-in panels. So looking up any other tab,
            // or a built-in panel, by name throws here.
            RibbonsImpl.Add("ZeroDoc", "id_TabTools");
            RibbonsImpl.Add("Part", "id_TabModel", "id_TabSheetMetal", "id_TabFlatPattern");
            RibbonsImpl.Add("Assembly", "id_TabAssemble", "id_TabWeld");
            RibbonsImpl.Add("Drawing", "id_TabPlaceViews");
            Events = new UserInterfaceEventsImpl();
            DockableWindowsImpl = new DockableWindowsImpl();
            // A ribbon reset rebuilds the host's ribbons: the panels add-ins placed are gone.
            Events.BeforeReset = () => { foreach (var r in RibbonsImpl.List) foreach (var t in r.Tabs) t.PanelsImpl.List.Clear(); };
        }

        public InventorApplication Application { get; }
        public RibbonsImpl RibbonsImpl { get; }
        public UserInterfaceEventsImpl Events { get; }
        public DockableWindowsImpl DockableWindowsImpl { get; }

        public Ribbons Ribbons => RibbonsImpl;
        public UserInterfaceEvents UserInterfaceEvents => Events;
        public DockableWindows DockableWindows => DockableWindowsImpl;

        /// <summary>The ribbon the host shows for a document kind ("ZeroDoc" when none).</summary>
        public RibbonImpl RibbonFor(Document doc)
        {
            if (doc == null) return RibbonsImpl.Find("ZeroDoc");
            switch (doc.DocumentType)
            {
                case DocumentTypeEnum.kPartDocumentObject: return RibbonsImpl.Find("Part");
                case DocumentTypeEnum.kAssemblyDocumentObject: return RibbonsImpl.Find("Assembly");
                case DocumentTypeEnum.kDrawingDocumentObject: return RibbonsImpl.Find("Drawing");
                // Presentation and every other document kind fall back to the ZeroDoc ribbon here,
                // whereas Inventor gives presentation documents a ribbon of their own.
                default: return RibbonsImpl.Find("ZeroDoc");
            }
        }
    }

    public partial class UserInterfaceEventsImpl : UserInterfaceEvents
    {
        public event UserInterfaceEventsSink_OnResetRibbonInterfaceEventHandler OnResetRibbonInterface;

        internal Action BeforeReset;

        /// <summary>Resets the ribbons (add-in panels removed) and raises OnResetRibbonInterface.</summary>
        public void RaiseOnResetRibbonInterface()
        {
            BeforeReset?.Invoke();
            OnResetRibbonInterface?.Invoke(new NameValueMapImpl());
        }
    }

    public partial class RibbonsImpl : Ribbons, IEnumerable
    {
        public List<RibbonImpl> List { get; } = new List<RibbonImpl>();

        public RibbonImpl Add(string name, params string[] tabIds)
        {
            var ribbon = new RibbonImpl(name);
            foreach (var id in tabIds) ribbon.TabsImpl.List.Add(new RibbonTabImpl(id));
            List.Add(ribbon);
            return ribbon;
        }

        public RibbonImpl Find(string name) => List.FirstOrDefault(r => r.Name == name);

        public Ribbon this[string Name] => Find(Name) ?? throw new ArgumentException("No ribbon " + Name + ".");
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class RibbonImpl : Ribbon
    {
        public RibbonImpl(string name) { Name = name; TabsImpl = new RibbonTabsImpl(); }
        public string Name { get; }
        public string InternalName => Name;
        public RibbonTabsImpl TabsImpl { get; }
        public RibbonTabs RibbonTabs => TabsImpl;
        public IEnumerable<RibbonTabImpl> Tabs => TabsImpl.List;
    }

    public partial class RibbonTabsImpl : RibbonTabs, IEnumerable
    {
        public List<RibbonTabImpl> List { get; } = new List<RibbonTabImpl>();
        public RibbonTab this[string InternalName] =>
            List.FirstOrDefault(t => t.InternalName == InternalName) ?? throw new ArgumentException("No ribbon tab " + InternalName + ".");
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class RibbonTabImpl : RibbonTab
    {
        public RibbonTabImpl(string internalName) { InternalName = internalName; PanelsImpl = new RibbonPanelsImpl(); }
        public string InternalName { get; }
        public RibbonPanelsImpl PanelsImpl { get; }
        public RibbonPanels RibbonPanels => PanelsImpl;
        public IEnumerable<RibbonPanelImpl> Panels => PanelsImpl.List;
    }

    public partial class RibbonPanelsImpl : RibbonPanels, IEnumerable
    {
        public List<RibbonPanelImpl> List { get; } = new List<RibbonPanelImpl>();

        /// <summary>Adds a panel; placed before or after the target panel when that is on the tab,
        /// else at the end. An internal name already on the tab is refused, as the host does.</summary>
        public RibbonPanel Add(string DisplayName, string InternalName, string ClientId, string TargetPanelInternalName, bool InsertBeforeTargetPanel)
        {
            if (List.Any(p => p.InternalName == InternalName))
                throw new ArgumentException("A panel " + InternalName + " is already on this tab.");
            var panel = new RibbonPanelImpl(DisplayName, InternalName, ClientId);
            int target = List.FindIndex(p => p.InternalName == TargetPanelInternalName);
            if (target < 0) List.Add(panel);
            else List.Insert(InsertBeforeTargetPanel ? target : target + 1, panel);
            return panel;
        }

        /// <summary>Throws when the panel is absent.</summary>
        public RibbonPanel this[string InternalName] =>
            List.FirstOrDefault(p => p.InternalName == InternalName) ?? throw new ArgumentException("No ribbon panel " + InternalName + ".");

        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class RibbonPanelImpl : RibbonPanel
    {
        public RibbonPanelImpl(string displayName, string internalName, string clientId)
        {
            DisplayName = displayName; InternalName = internalName; ClientId = clientId;
            Commands = new CommandControlsImpl(); Slideouts = new CommandControlsImpl();
        }
        public string DisplayName { get; }
        public string InternalName { get; }
        public string ClientId { get; }
        public CommandControlsImpl Commands { get; }
        public CommandControlsImpl Slideouts { get; }
        public CommandControls CommandControls => Commands;
        public CommandControls SlideoutControls => Slideouts;
    }

    public partial class CommandControlsImpl : CommandControls, IEnumerable
    {
        public List<CommandControlImpl> Controls { get; } = new List<CommandControlImpl>();

        /// <summary>
        /// The control is always appended at the end of the panel. Inventor's AddButton also takes
        /// a target control name and a before/after flag to place it next to an existing control.
        /// </summary>
        public CommandControl AddButton(ButtonDefinition Button, bool UseLargeIcon, bool ShowText)
        {
            if (Button == null) throw new ArgumentNullException(nameof(Button));
            var control = new CommandControlImpl((ButtonDefinitionImpl)Button, UseLargeIcon, ShowText);
            Controls.Add(control);
            return control;
        }

        public IEnumerator GetEnumerator() => Controls.ToList().GetEnumerator();
    }

    public partial class CommandControlImpl : CommandControl
    {
        public CommandControlImpl(ButtonDefinitionImpl definition, bool useLargeIcon, bool showText)
        {
            Definition = definition; UseLargeIcon = useLargeIcon; ShowText = showText;
        }
        public ButtonDefinitionImpl Definition { get; }
        public ControlDefinition ControlDefinition => Definition;
        public bool UseLargeIcon { get; }
        public bool ShowText { get; }
    }

    public partial class CommandManagerImpl : CommandManager
    {
        public CommandManagerImpl(InventorApplication app)
        {
            Application = app;
            // Only the three host commands listed below are seeded, each using its internal name
            // as its display name. Inventor's ControlDefinitions already holds all of the host's
            // built-in commands, so indexing any other host command name throws here.
            Definitions = new ControlDefinitionsImpl();
            // The host's own commands the code runs by name.
            foreach (var name in new[] { "AppContextual_CancelCmd", "VaultCheckinTop", "GeomToDXFCommand" })
                Definitions.List.Add(new ButtonDefinitionImpl(name, name, default(CommandTypesEnum), "", "", "", null, null, default(ButtonDisplayEnum)));
        }
        public InventorApplication Application { get; }
        public ControlDefinitionsImpl Definitions { get; }
        public ControlDefinitions ControlDefinitions => Definitions;
    }

    public partial class ControlDefinitionsImpl : ControlDefinitions, IEnumerable
    {
        public List<ButtonDefinitionImpl> List { get; } = new List<ButtonDefinitionImpl>();

        public ButtonDefinitionImpl Find(string internalName) => List.FirstOrDefault(d => d.InternalName == internalName);

        /// <summary>Throws when no definition has that internal name.</summary>
        public ControlDefinition this[string InternalName] => Find(InternalName) ?? throw new ArgumentException("No control definition " + InternalName + ".");

        /// <summary>Creates a button definition; an internal name already used is refused, as the host does.</summary>
        public ButtonDefinition AddButtonDefinition(string DisplayName, string InternalName, CommandTypesEnum Classification, string ClientId = null, string DescriptionText = null, string ToolTipText = null, object StandardIcon = null, object LargeIcon = null, ButtonDisplayEnum ButtonDisplay = default)
        {
            if (Find(InternalName) != null) throw new ArgumentException("A control definition " + InternalName + " already exists.");
            var def = new ButtonDefinitionImpl(DisplayName, InternalName, Classification, ClientId, DescriptionText, ToolTipText, StandardIcon, LargeIcon, ButtonDisplay);
            List.Add(def);
            return def;
        }

        public int Count => List.Count;
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class ButtonDefinitionImpl : ButtonDefinition
    {
        public ButtonDefinitionImpl(string displayName, string internalName, CommandTypesEnum classification, string clientId, string descriptionText, string toolTipText, object standardIcon, object largeIcon, ButtonDisplayEnum buttonDisplay)
        {
            DisplayName = displayName; InternalName = internalName; Classification = classification; ClientId = clientId;
            DescriptionText = descriptionText; ToolTipText = toolTipText; StandardIcon = standardIcon; LargeIcon = largeIcon; ButtonDisplay = buttonDisplay;
        }

        public string DisplayName { get; set; }
        public string InternalName { get; }
        public CommandTypesEnum Classification { get; }
        public string ClientId { get; }
        public string DescriptionText { get; set; }
        public string ToolTipText { get; set; }
        public object StandardIcon { get; set; }
        public object LargeIcon { get; set; }
        public ButtonDisplayEnum ButtonDisplay { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Pressed { get; set; }

        public event ButtonDefinitionSink_OnExecuteEventHandler OnExecute;
        public event ButtonDefinitionSink_OnHelpEventHandler OnHelp;

        /// <summary>Runs the command: raises OnExecute with an empty context.</summary>
        public void Execute() => OnExecute?.Invoke(new NameValueMapImpl());
        /// <summary>
        /// Synchronous is ignored: the handlers always run before this returns. In Inventor,
        /// Execute2(false) may return before the command has run.
        /// </summary>
        public void Execute2(bool Synchronous) => Execute();

        /// <summary>Raises OnHelp; returns the handling code the handlers left.</summary>
        public HandlingCodeEnum RaiseOnHelp()
        {
            var code = default(HandlingCodeEnum);
            OnHelp?.Invoke(new NameValueMapImpl(), ref code);
            return code;
        }
    }

    public partial class DockableWindowsImpl : DockableWindows
    {
        public List<DockableWindowImpl> List { get; } = new List<DockableWindowImpl>();

        public DockableWindow Add(string ClientId, string InternalName, string Title)
        {
            if (List.Any(w => w.InternalName == InternalName)) throw new ArgumentException("A dockable window " + InternalName + " already exists.");
            var window = new DockableWindowImpl(this, ClientId, InternalName, Title);
            List.Add(window);
            return window;
        }

        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class DockableWindowImpl : DockableWindow
    {
        private readonly DockableWindowsImpl _owner;
        public DockableWindowImpl(DockableWindowsImpl owner, string clientId, string internalName, string title)
        {
            _owner = owner; ClientId = clientId; InternalName = internalName; Title = title;
        }
        public string ClientId { get; }
        public string InternalName { get; }
        public string Title { get; set; }
        public bool Visible { get; set; } = true;
        public bool Deleted { get; private set; }
        public void Delete() { _owner.List.Remove(this); Deleted = true; Visible = false; }
    }
}
