// Stands in for the CAD host program (Autodesk Inventor): creates the stand-in application, opens
// the documents named on the command line (the last one is active), loads the add-in from
// ..\EldeVo\InventorEldeVoCore.dll (beside this exe's folder), activates it, and shows one window
// with the active document's ribbon: each panel's command and slide-out controls as buttons whose
// click raises the definition's OnExecute. File > Open / Save; Save raises the save events. The
// status line shows the active document's selection.
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Inventor.StandIn;

namespace InventorHost
{
    public static class Program
    {
        private const string AddInClass = "InventorEldeVoCore.InventorEldeVo.StandardAddInServer";

        [STAThread]
        public static int Main(string[] args)
        {
            Application.EnableVisualStyles();
            var app = new InventorApplication();
            var form = new HostForm(app);
            app.MainWindow = form;
            foreach (var file in args)
                Guard(() => app.Documents.Open(Path.GetFullPath(file), true));

            string exeFolder = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            string addInFolder = Path.GetFullPath(Path.Combine(exeFolder, "..", "EldeVo"));
            // The host resolves the add-in's own libraries from its folder (tools are loaded from bytes).
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) =>
            {
                string name = new AssemblyName(e.Name).Name + ".dll";
                foreach (var dir in new[] { addInFolder, Path.Combine(addInFolder, "Lib") })
                    if (File.Exists(Path.Combine(dir, name))) return Assembly.LoadFrom(Path.Combine(dir, name));
                return null;
            };
            Inventor.ApplicationAddInServer addIn = null;
            Guard(() =>
            {
                string dll = Path.Combine(addInFolder, "InventorEldeVoCore.dll");
                if (!File.Exists(dll)) throw new FileNotFoundException("The add-in was not found: " + dll);
                var assembly = Assembly.LoadFrom(dll);
                addIn = (Inventor.ApplicationAddInServer)Activator.CreateInstance(assembly.GetType(AddInClass, true));
                addIn.Activate(new AddInSite(app), true);
            });
            form.BuildRibbon();
            Application.Run(form);
            if (addIn != null) Guard(() => addIn.Deactivate());
            return 0;
        }

        /// <summary>Runs an action; an exception goes to a message box.</summary>
        public static void Guard(Action action)
        {
            try { action(); }
            catch (Exception ex)
            {
                while (ex is TargetInvocationException && ex.InnerException != null) ex = ex.InnerException;
                MessageBox.Show(ex.GetType().Name + ": " + ex.Message + Environment.NewLine + Environment.NewLine + ex.StackTrace,
                    "Inventor stand-in", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
    }

    public class HostForm : Form
    {
        private readonly InventorApplication _app;
        private readonly FlowLayoutPanel _ribbon = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true };
        private readonly Label _status = new Label { Dock = DockStyle.Bottom, Height = 22 };

        public HostForm(InventorApplication app)
        {
            _app = app;
            Size = new Size(900, 420);
            var menu = new MenuStrip();
            var file = new ToolStripMenuItem("&File");
            file.DropDownItems.Add("&Open...", null, (s, e) => OpenDocument());
            file.DropDownItems.Add("&Save", null, (s, e) => Program.Guard(() => _app.ActiveDocumentImpl?.Save()));
            file.DropDownItems.Add("E&xit", null, (s, e) => Close());
            menu.Items.Add(file);
            Controls.Add(_ribbon);
            Controls.Add(_status);
            Controls.Add(menu);
            MainMenuStrip = menu;
            app.ActiveDocumentChanged += (s, e) => BuildRibbon();
            app.SelectionChanged += (s, e) => _status.Text = StatusText();
        }

        private void OpenDocument()
        {
            using (var dlg = new OpenFileDialog { Filter = "Documents (*.ipt;*.iam;*.idw)|*.ipt;*.iam;*.idw|All files|*.*" })
                if (dlg.ShowDialog(this) == DialogResult.OK)
                    Program.Guard(() => _app.Documents.Open(dlg.FileName, true));
        }

        /// <summary>Shows the ribbon of the active document's kind (ZeroDoc without a document).</summary>
        public void BuildRibbon()
        {
            var ribbon = _app.UserInterfaceManagerImpl.RibbonFor(_app.ActiveDocumentImpl);
            Text = _app.Caption;
            _status.Text = StatusText();
            _ribbon.SuspendLayout();
            _ribbon.Controls.Clear();
            foreach (var tab in ribbon.Tabs)
                foreach (var panel in tab.Panels)
                {
                    var box = new GroupBox { Text = tab.InternalName + " / " + panel.DisplayName, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink };
                    var flow = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, AutoSize = true, Dock = DockStyle.Fill };
                    foreach (var control in panel.Commands.Controls) flow.Controls.Add(MakeButton(control.Definition, false));
                    foreach (var control in panel.Slideouts.Controls) flow.Controls.Add(MakeButton(control.Definition, true));
                    box.Controls.Add(flow);
                    _ribbon.Controls.Add(box);
                }
            _ribbon.ResumeLayout();
        }

        /// <summary>The active document's ribbon, the open documents and the active document's selection.</summary>
        private string StatusText()
        {
            string text = "Ribbon: " + _app.UserInterfaceManagerImpl.RibbonFor(_app.ActiveDocumentImpl).Name
                + "   Open: " + string.Join(", ", _app.DocumentsImpl.VisibleDocuments.Select(d => d.DisplayName));
            var selected = _app.ActiveDocumentImpl?.SelectSetImpl.Items;
            if (selected != null && selected.Count > 0)
                text += "   Selected: " + string.Join(", ", selected.Select(o => (o as ComponentOccurrenceImpl)?.Name ?? o.GetType().Name));
            return text;
        }

        private Button MakeButton(ButtonDefinitionImpl def, bool slideout)
        {
            var button = new Button { Text = (slideout ? "\u25BE " : "") + def.DisplayName, AutoSize = true, Enabled = def.Enabled };
            button.Click += (s, e) => Program.Guard(def.Execute);
            return button;
        }
    }
}
