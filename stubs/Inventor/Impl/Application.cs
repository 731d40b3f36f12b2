// Stands in for the CAD host application (Autodesk Inventor) as the add-in and its tools see it:
// the application object with its documents, active document, add-ins, events, transient objects,
// software version and design project. Ribbons and commands: UserInterface.cs. Documents:
// Documents.cs, their files: DocumentReader.cs. Members nobody backs yet: Unbacked.cs.
//
// Public API for the host, the tests and the other stand-in files:
//   new InventorApplication()                    the application (no documents open)
//   app.Documents.Open(path[, visible])          opens a stand-in document (.ipt/.iam/.idw); the last
//                                                visible one opened or activated is the active one
//   app.ActiveDocumentImpl / app.SetActiveDocument(doc)
//   app.Events (ApplicationEventsImpl)           RaiseOnSaveDocument / RaiseOnNewEditObject
//   app.AddIns.Register(clientId, addIn)         registers an add-in (translators) for ItemById;
//                                                classes marked [StandInAddIn(id, name)] that implement
//                                                ApplicationAddIn are registered automatically
//   app.DesignDataPath                           the active project's Design Data folder (see there)
//   app.MainWindow                               the host's main window (MainFrameHWND)
//   new AddInSite(app)                           the site handed to ApplicationAddInServer.Activate
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace Inventor.StandIn
{
    public partial class InventorApplication : Application
    {
        public InventorApplication()
        {
            DocumentsImpl = new DocumentsImpl(this);
            AddIns = new ApplicationAddInsImpl(this);
            Events = new ApplicationEventsImpl();
            UserInterfaceManagerImpl = new UserInterfaceManagerImpl(this);
            CommandManagerImpl = new CommandManagerImpl(this);
            TransientObjectsImpl = new TransientObjectsImpl();
            SoftwareVersionImpl = new SoftwareVersionImpl();
            DesignProjectManagerImpl = new DesignProjectManagerImpl(this);
        }

        public DocumentsImpl DocumentsImpl { get; }
        public ApplicationAddInsImpl AddIns { get; }
        public ApplicationEventsImpl Events { get; }
        public UserInterfaceManagerImpl UserInterfaceManagerImpl { get; }
        public CommandManagerImpl CommandManagerImpl { get; }
        public TransientObjectsImpl TransientObjectsImpl { get; }
        public SoftwareVersionImpl SoftwareVersionImpl { get; }
        public DesignProjectManagerImpl DesignProjectManagerImpl { get; }

        /// <summary>The host's main window; MainFrameHWND is its handle. Without a host (tests) a
        /// hidden form is made on first use, so that forms owned by the main frame can show.</summary>
        public IWin32Window MainWindow { get; set; }

        /// <summary>The document the user works in: the last one opened visible or activated.</summary>
        public DocumentImpl ActiveDocumentImpl { get; private set; }

        public Documents Documents => DocumentsImpl;
        public Document ActiveDocument => ActiveDocumentImpl;
        public Document ActiveEditDocument => ActiveDocumentImpl;
        public ApplicationAddIns ApplicationAddIns => AddIns;
        public ApplicationEvents ApplicationEvents => Events;
        public UserInterfaceManager UserInterfaceManager => UserInterfaceManagerImpl;
        public CommandManager CommandManager => CommandManagerImpl;
        public TransientObjects TransientObjects => TransientObjectsImpl;
        public SoftwareVersion SoftwareVersion => SoftwareVersionImpl;
        public DesignProjectManager DesignProjectManager => DesignProjectManagerImpl;

        public string Caption => "Inventor (stand-in)" + (ActiveDocumentImpl != null ? " - " + ActiveDocumentImpl.DisplayName : "");
        public string LanguageCode { get; set; } = "en-US";
        public int MainFrameHWND
        {
            get
            {
                if (MainWindow == null) MainWindow = new Form { ShowInTaskbar = false, Text = "Inventor (stand-in)" };
                return MainWindow.Handle.ToInt32();
            }
        }
        public bool SilentOperation { get; set; }
        public bool _LibraryDocumentModifiable { get; set; }

        /// <summary>
        /// The active design project's Design Data folder. When not set: a folder "Design Data"
        /// beside the first document opened in this session, else "Design Data" in the current
        /// directory. The samples ship one in stubs/samples/Design Data.
        /// </summary>
        public string DesignDataPath
        {
            get
            {
                string folder = _designDataPath;
                if (string.IsNullOrEmpty(folder))
                    folder = Path.Combine(FirstDocumentFolder ?? Directory.GetCurrentDirectory(), "Design Data");
                folder = Path.GetFullPath(folder);
                // The callers concatenate without a separator, so it ends with one.
                if (!folder.EndsWith(Path.DirectorySeparatorChar.ToString())) folder += Path.DirectorySeparatorChar;
                return folder;
            }
            set { _designDataPath = value; }
        }
        private string _designDataPath;

        /// <summary>Folder of the first document opened in this session (for DesignDataPath).</summary>
        public string FirstDocumentFolder { get; set; }

        /// <summary>Makes a document the active (and active edit) document, raising OnNewEditObject.</summary>
        public void SetActiveDocument(DocumentImpl doc)
        {
            if (ReferenceEquals(doc, ActiveDocumentImpl)) return;
            var context = new NameValueMapImpl();
            var code = default(HandlingCodeEnum);
            if (doc != null) Events.RaiseOnNewEditObject(doc, EventTimingEnum.kBefore, context, ref code);
            ActiveDocumentImpl = doc;
            if (doc != null)
            {
                doc.Visible = true;
                Events.RaiseOnNewEditObject(doc, EventTimingEnum.kAfter, context, ref code);
            }
            ActiveDocumentChanged?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Raised after the active document changed (the host rebuilds its ribbon).</summary>
        public event EventHandler ActiveDocumentChanged;

        internal void OnDocumentClosed(DocumentImpl doc)
        {
            if (ReferenceEquals(doc, ActiveDocumentImpl))
            {
                ActiveDocumentImpl = null;
                var next = DocumentsImpl.List.LastOrDefault(d => d.Visible);
                if (next != null) SetActiveDocument(next);
                else ActiveDocumentChanged?.Invoke(this, EventArgs.Empty);
            }
        }
    }

    /// <summary>The site handed to ApplicationAddInServer.Activate.</summary>
    public partial class AddInSite : ApplicationAddInSite
    {
        public AddInSite(InventorApplication application) { Application = application; }
        public Application Application { get; }
    }

    /// <summary>Marks a stand-in add-in class (e.g. a translator) for automatic registration.
    /// The class implements ApplicationAddIn and has a public constructor taking an
    /// InventorApplication, or none.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class StandInAddInAttribute : System.Attribute
    {
        public StandInAddInAttribute(string clientId, string displayName) { ClientId = clientId; DisplayName = displayName; }
        public string ClientId { get; }
        public string DisplayName { get; }
    }

    public partial class ApplicationAddInsImpl : ApplicationAddIns
    {
        private readonly InventorApplication _app;
        private readonly List<KeyValuePair<string, ApplicationAddIn>> _items = new List<KeyValuePair<string, ApplicationAddIn>>();
        private bool _discovered;

        public ApplicationAddInsImpl(InventorApplication app) { _app = app; }

        /// <summary>Registers (or replaces) the add-in answering ItemById(clientId).</summary>
        public void Register(string clientId, ApplicationAddIn addIn)
        {
            Discover();
            _items.RemoveAll(p => SameId(p.Key, clientId));
            _items.Add(new KeyValuePair<string, ApplicationAddIn>(clientId, addIn));
        }

        /// <summary>Throws for an unknown id, as the host does.</summary>
        public ApplicationAddIn ItemById(string ClientId)
        {
            Discover();
            foreach (var p in _items)
                if (SameId(p.Key, ClientId)) return p.Value;
            throw new ArgumentException("No add-in with the id " + ClientId + " is loaded.", nameof(ClientId));
        }

        public int Count { get { Discover(); return _items.Count; } }

        public IEnumerator GetEnumerator()
        {
            Discover();
            return _items.Select(p => p.Value).ToList().GetEnumerator();
        }

        private static bool SameId(string a, string b) =>
            string.Equals((a ?? "").Trim('{', '}'), (b ?? "").Trim('{', '}'), StringComparison.OrdinalIgnoreCase);

        private void Discover()
        {
            if (_discovered) return;
            _discovered = true;
            foreach (var type in typeof(ApplicationAddInsImpl).Assembly.GetTypes())
            {
                var attr = type.GetCustomAttribute<StandInAddInAttribute>();
                if (attr == null || type.IsAbstract || !typeof(ApplicationAddIn).IsAssignableFrom(type)) continue;
                var ctor = type.GetConstructor(new[] { typeof(InventorApplication) });
                var addIn = (ApplicationAddIn)(ctor != null ? ctor.Invoke(new object[] { _app }) : Activator.CreateInstance(type));
                _items.Add(new KeyValuePair<string, ApplicationAddIn>(attr.ClientId, addIn));
            }
        }
    }

    /// <summary>A plain add-in entry (no behaviour), e.g. to stand for an installed add-in.</summary>
    public partial class ApplicationAddInImpl : ApplicationAddIn
    {
        public ApplicationAddInImpl(string displayName, bool activated) { DisplayName = displayName; Activated = activated; }
        public bool Activated { get; set; }
        public string DisplayName { get; set; }
    }

    public partial class ApplicationEventsImpl : ApplicationEvents
    {
        public event ApplicationEventsSink_OnNewEditObjectEventHandler OnNewEditObject;
        public event ApplicationEventsSink_OnSaveDocumentEventHandler OnSaveDocument;

        public void RaiseOnSaveDocument(_Document document, EventTimingEnum timing, NameValueMap context, ref HandlingCodeEnum code)
        {
            OnSaveDocument?.Invoke(document, timing, context, ref code);
        }

        public void RaiseOnNewEditObject(object editObject, EventTimingEnum timing, NameValueMap context, ref HandlingCodeEnum code)
        {
            OnNewEditObject?.Invoke(editObject, timing, context, ref code);
        }
    }

    public partial class SoftwareVersionImpl : SoftwareVersion
    {
        public string DisplayVersion { get; set; } = "2024";
        public int Major { get; set; } = 28;
        public int Minor { get; set; } = 0;
        public string ServicePack { get; set; } = "";
    }

    public partial class DesignProjectManagerImpl : DesignProjectManager
    {
        public DesignProjectManagerImpl(InventorApplication app) { ActiveDesignProjectImpl = new DesignProjectImpl(app); }
        public DesignProjectImpl ActiveDesignProjectImpl { get; }
        public DesignProject ActiveDesignProject => ActiveDesignProjectImpl;
    }

    /// <summary>The active design project: a single-user project whose Design Data folder is
    /// InventorApplication.DesignDataPath; templates in its "Templates" sub-folder.</summary>
    public partial class DesignProjectImpl : DesignProject
    {
        private readonly InventorApplication _app;
        public DesignProjectImpl(InventorApplication app) { _app = app; }
        public string DesignDataPath => _app.DesignDataPath;
        public MultiUserModeEnum ProjectType { get; set; }
        public StylesLibraryAccessEnum StylesLibraryAccess { get; set; } = StylesLibraryAccessEnum.kReadWriteStylesLibraryAccess;
        public string TemplatesPath => Path.Combine(_app.DesignDataPath, "Templates") + Path.DirectorySeparatorChar;
        public bool TemplatesPathOverridden { get; set; }
    }

    public partial class TransientObjectsImpl : TransientObjects
    {
        public NameValueMap CreateNameValueMap() => new NameValueMapImpl();
        public ObjectCollection CreateObjectCollection() => new ObjectCollectionImpl();
        public DataMedium CreateDataMedium() => new DataMediumImpl();
        public TranslationContext CreateTranslationContext() => new TranslationContextImpl();
    }

    /// <summary>Name/value pairs in insertion order; names compare case-insensitively.</summary>
    public partial class NameValueMapImpl : NameValueMap, IEnumerable
    {
        private readonly List<KeyValuePair<string, object>> _items = new List<KeyValuePair<string, object>>();

        public void Add(string Name, object Value)
        {
            if (Contains(Name)) throw new ArgumentException("The name " + Name + " is already in the map.");
            _items.Add(new KeyValuePair<string, object>(Name, Value));
        }

        public object this[string Name]
        {
            get
            {
                int i = IndexOf(Name);
                if (i < 0) throw new ArgumentException("The name " + Name + " is not in the map.");
                return _items[i].Value;
            }
            set
            {
                int i = IndexOf(Name);
                if (i < 0) _items.Add(new KeyValuePair<string, object>(Name, value));
                else _items[i] = new KeyValuePair<string, object>(_items[i].Key, value);
            }
        }

        public NameValueMap Value => this;
        public int Count => _items.Count;
        public bool Contains(string name) => IndexOf(name) >= 0;
        /// <summary>The value of a name, or the fallback when the name is absent.</summary>
        public object Get(string name, object fallback = null) { int i = IndexOf(name); return i < 0 ? fallback : _items[i].Value; }
        /// <summary>Name of the 1-based index-th entry.</summary>
        public string Name(int index) => _items[index - 1].Key;
        public IEnumerable<string> Names => _items.Select(p => p.Key);
        public IEnumerator GetEnumerator() => _items.Select(p => p.Value).ToList().GetEnumerator();

        private int IndexOf(string name) => _items.FindIndex(p => string.Equals(p.Key, name, StringComparison.OrdinalIgnoreCase));
    }

    public partial class ObjectCollectionImpl : ObjectCollection
    {
        public List<object> Items { get; } = new List<object>();
        public void Add(object Item) => Items.Add(Item);
        public int Count => Items.Count;
        public object this[int Index] => Items[Index - 1];
        public void Clear() => Items.Clear();
        public void Remove(int Index) => Items.RemoveAt(Index - 1);
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }

    public partial class DataMediumImpl : DataMedium
    {
        public string FileName { get; set; }
    }

    public partial class TranslationContextImpl : TranslationContext
    {
        public IOMechanismEnum Type { get; set; }
    }
}
