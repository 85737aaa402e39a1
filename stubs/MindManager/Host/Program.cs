// Stand-in for MindManager.exe, the host program that loads the add-in. It registers its type library key,
// loads the add-ins registered for its version (IDTExtensibility2), opens the maps named on its command line
// and shows the active map's topics, the Home tab's groups and commands, and the task panes.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Extensibility;
using Microsoft.Win32;
using MM = Mindjet.MindManager.Interop;

[assembly: AssemblyFileVersion("26.1.0.0")]

static class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        Application.EnableVisualStyles();
        Application.Run(new HostWindow(args));
    }
}

class HostWindow : Form
{
    const string TypeLib = @"SOFTWARE\Classes\TypeLib\{1E1D4AF9-6640-49C1-A33B-8CE8B47C9785}";
    const string HomeTab = "http://www.mindjet.com/MindManager/Ribbon/2007/HomeTab";
    readonly string[] files;
    readonly string version = typeof(Program).Assembly.GetCustomAttribute<AssemblyFileVersionAttribute>().Version;
    MM.Application app;
    readonly List<(string progId, IDTExtensibility2 addIn)> addIns = new List<(string, IDTExtensibility2)>();
    readonly TreeView tree = new TreeView { Dock = DockStyle.Fill, HideSelection = false, ImageList = new ImageList() };
    readonly FlowLayoutPanel ribbon = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true };
    readonly FlowLayoutPanel tabs = new FlowLayoutPanel { Dock = DockStyle.Right, AutoSize = true, FlowDirection = FlowDirection.TopDown };
    readonly Label status = new Label { Dock = DockStyle.Bottom, Height = 20 };
    readonly ComboBox maps = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 200, FormattingEnabled = true };
    readonly Timer timer = new Timer { Interval = 250 };
    readonly ToolTip tips = new ToolTip();
    readonly Dictionary<MM.TaskPane, (Panel box, Button tab)> panes = new Dictionary<MM.TaskPane, (Panel, Button)>();
    readonly List<(Control button, MM.Command command)> buttons = new List<(Control, MM.Command)>();
    string shownRibbon;
    int shownChanges = -1, shownCenter;

    public HostWindow(string[] files)
    {
        this.files = files;
        Text = "MindManager " + version;
        Size = new Size(1100, 700);
        tree.ImageList.Images.Add("", new Bitmap(16, 16)); // nodes without a marker show this blank
        Controls.AddRange(new Control[] { tree, tabs, status, ribbon });
        tree.NodeMouseClick += (s, e) => Pick((MM.Topic)e.Node.Tag);
        maps.Format += (s, e) => e.Value = Path.GetFileName(((MM.Document)e.ListItem).FullName);
        maps.SelectionChangeCommitted += (s, e) => { app.Activate((MM.Document)maps.SelectedItem); Sync(); };
        timer.Tick += (s, e) => Sync();
        // What escapes a handler on this thread (the add-in's forms included) is reported; the host stays open.
        Application.ThreadException += (s, e) => Report("An event handler", e.Exception);
    }

    int Major => int.Parse(version.Split('.')[0]);

    // Once the window shows, so that its status line can be seen behind an add-in's start-up forms.
    protected override void OnShown(EventArgs e)
    {
        base.OnShown(e);
        RegisterTypeLib();
        app = new MM.Application(Handle.ToInt32(), version);
        LoadAddIns();
        foreach (var file in files)
            try { app.Open(Path.GetFullPath(file)); } catch (Exception ex) { Report("Opening " + file, ex); }
        Sync();
        timer.Start();
    }

    protected override void OnFormClosing(FormClosingEventArgs e)
    {
        timer.Stop();
        Array custom = new object[0];
        Call("OnBeginShutdown", a => a.OnBeginShutdown(ref custom));
        foreach (var doc in app.Documents.ToList())
            try { app.Close(doc); } catch (Exception ex) { Report("Closing " + doc.FullName, ex); }
        Call("OnDisconnection", a => a.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, ref custom));
        base.OnFormClosing(e);
    }

    // As an installed MindManager has it, so that a setup program finds this exe.
    void RegisterTypeLib()
    {
        string path = TypeLib + "\\" + Major.ToString("X") + @".0\0\win64";
        try
        {
            using (var key = Registry.LocalMachine.OpenSubKey(path)) if (key != null) return;
            using (var key = Registry.LocalMachine.CreateSubKey(path)) key.SetValue(null, Assembly.GetEntryAssembly().Location);
        }
        catch (Exception ex) { Report("Writing HKLM\\" + path, ex); }
    }

    // HKLM\SOFTWARE\Mindjet\MindManager\<major>\AddIns\<ProgId> -> HKCR\<ProgId>\CLSID -> HKCR\CLSID\{guid}\InprocServer32
    // CodeBase -> the class with that ProgId -> OnConnection, and OnStartupComplete once all are loaded.
    void LoadAddIns()
    {
        using (var key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Mindjet\MindManager\" + Major + @"\AddIns"))
            foreach (var progId in key?.GetSubKeyNames() ?? new string[0])
                try
                {
                    // Unlike COM activation of a registered .NET class, which reads the Class and
                    // Assembly values under InprocServer32, this stub loads the CodeBase file into
                    // the host's own process and picks the first type whose ProgId attribute, or
                    // else full name, matches the key.
                    string codeBase = Classes(@"CLSID\" + Classes(progId + @"\CLSID", "") + @"\InprocServer32", "CodeBase");
                    var assembly = Assembly.LoadFrom(Uri.TryCreate(codeBase, UriKind.Absolute, out var uri) && uri.IsFile ? uri.LocalPath : codeBase);
                    var type = assembly.GetTypes().First(t => string.Equals(t.GetCustomAttribute<ProgIdAttribute>()?.Value ?? t.FullName, progId, StringComparison.OrdinalIgnoreCase));
                    var addIn = (IDTExtensibility2)Activator.CreateInstance(type);
                    Array custom = new object[0];
                    addIn.OnConnection(app, ext_ConnectMode.ext_cm_Startup, null, ref custom);
                    addIns.Add((progId, addIn));
                    Report("Connected add-in " + progId, null);
                }
                catch (Exception ex) { Report("Loading add-in " + progId, ex); }
        Array done = new object[0];
        Call("OnStartupComplete", a => a.OnStartupComplete(ref done));
    }

    // HKCR as Windows shows it: its own keys, or else those under HKLM\SOFTWARE\Classes.
    static string Classes(string path, string name)
    {
        using (var key = Registry.ClassesRoot.OpenSubKey(path) ?? Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Classes\" + path))
            return key?.GetValue(name) as string ?? throw new InvalidOperationException("No value '" + name + "' at HKCR\\" + path);
    }

    void Call(string what, Action<IDTExtensibility2> call)
    {
        foreach (var (progId, addIn) in addIns)
            try { call(addIn); } catch (Exception ex) { Report(progId + "." + what, ex); }
    }

    void Report(string what, Exception ex)
    {
        string text = ex == null ? what : what + " failed: " + ex.GetBaseException().Message;
        if (text == status.Text) return;
        status.Text = text;
        if (ex == null) Console.WriteLine(text); else Console.Error.WriteLine(what + " failed: " + ex);
    }

    void Pick(MM.Topic topic)
    {
        if ((ModifierKeys & Keys.Control) != 0) topic.Doc.Selection.Toggle(topic); else topic.SelectOnly();
        Later();
    }

    void Run(MM.Command command)
    {
        try { command.RaiseClick(); } catch (Exception ex) { Report(command.Caption, ex); }
        Later();
    }

    // After the click has been handled (and not once the window is gone).
    void Later()
    {
        if (IsHandleCreated && !IsDisposed) BeginInvoke((Action)Sync);
    }

    // Brings the window up to date with the object model, as MindManager does when idle.
    void Sync()
    {
        var home = app.Ribbon.Tabs.FindRibbonTabByUri(HomeTab);
        string ribbonKey = string.Join("|", home.Groups.All.Select(g => g.Caption + ":" + Key(g.GroupControls)));
        if (ribbonKey != shownRibbon) BuildRibbon(home, ribbonKey);
        foreach (var (button, command) in buttons)
            try
            {
                command.QueryState(out bool enabled, out bool isChecked);
                button.Enabled = enabled;
                if (button is CheckBox box) box.BackColor = (box.Checked = isChecked) ? Color.LightSkyBlue : SystemColors.Control;
            }
            catch (Exception ex) { Report(command.Caption + " UpdateState", ex); }
        foreach (var pane in app.TaskPanes.All) ShowPane(pane);
        if (app.Changes != shownChanges) BuildTree();
    }

    static string Key(MM.Controls controls) => string.Join(",", controls.All.Select(c => c.Command.Caption + "(" + Key(c.Controls) + ")"));

    void BuildRibbon(MM.RibbonTab home, string key)
    {
        shownRibbon = key;
        ribbon.Controls.Clear();
        buttons.Clear();
        ribbon.Controls.Add(maps);
        ribbon.Controls.Add(HostButton("Save map", () => app.ActiveDocument?.Save()));
        ribbon.Controls.Add(HostButton("Close map", () => { if (app.ActiveDocument != null) app.Close(app.ActiveDocument); }));
        foreach (MM.RibbonGroup group in home.Groups)
        {
            var row = new FlowLayoutPanel { AutoSize = true };
            foreach (var control in group.GroupControls.All)
            {
                row.Controls.Add(CommandButton(control.Command));
                if (control.TwoPart) row.Controls.Add(MenuButton(control));
            }
            var box = new FlowLayoutPanel { AutoSize = true, FlowDirection = FlowDirection.TopDown, BorderStyle = BorderStyle.FixedSingle };
            box.Controls.Add(new Label { Text = group.Caption, AutoSize = true, Font = new Font(Font, FontStyle.Bold) });
            box.Controls.Add(row);
            ribbon.Controls.Add(box);
        }
    }

    Button HostButton(string text, Action action)
    {
        var button = new Button { Text = text, AutoSize = true };
        button.Click += (s, e) =>
        {
            try { action(); } catch (Exception ex) { Report(text, ex); }
            Sync();
        };
        return button;
    }

    Control CommandButton(MM.Command command)
    {
        var button = new CheckBox { Appearance = Appearance.Button, AutoCheck = false, AutoSize = true, Text = command.Caption };
        button.Click += (s, e) => Run(command);
        tips.SetToolTip(button, command.ToolTip ?? "");
        buttons.Add((button, command));
        return button;
    }

    // The second part of a two-part button: its menu of commands.
    Control MenuButton(MM.Control control)
    {
        var arrow = new Button { Text = "v", Width = 24 };
        var menu = new ContextMenuStrip();
        foreach (var sub in control.Controls.All)
        {
            var item = new ToolStripMenuItem(sub.Command.Caption) { Tag = sub.Command, ToolTipText = sub.Command.ToolTip };
            item.Click += (s, e) => Run(sub.Command);
            menu.Items.Add(item);
        }
        menu.Opening += (s, e) =>
        {
            foreach (ToolStripMenuItem item in menu.Items)
            {
                ((MM.Command)item.Tag).QueryState(out bool enabled, out bool isChecked);
                item.Enabled = enabled;
                item.Checked = isChecked;
            }
        };
        arrow.Click += (s, e) => menu.Show(arrow, 0, arrow.Height);
        return arrow;
    }

    // A pane shows the add-in's window (re-parented into it) while Visible; its tab toggles it.
    void ShowPane(MM.TaskPane pane)
    {
        if (!panes.TryGetValue(pane, out var shown))
        {
            var box = new Panel { Dock = DockStyle.Right, BorderStyle = BorderStyle.FixedSingle, AutoScroll = true };
            var window = Control.FromHandle(new IntPtr(pane.Handle));
            if (window is Form form)
            {
                form.TopLevel = false;
                form.FormBorderStyle = FormBorderStyle.None;
            }
            if (window != null)
            {
                box.AutoScrollMinSize = new Size(0, window.Height); // scrolls when the window is lower than the pane
                window.Dock = DockStyle.Fill;
                box.Controls.Add(window);
                window.Show();
            }
            box.Controls.Add(new Label { Text = pane.Caption, Dock = DockStyle.Top });
            var tab = new Button { Text = pane.TabText, AutoSize = true };
            tab.Click += (s, e) => { pane.Visible = !pane.Visible; Sync(); };
            tabs.Controls.Add(tab);
            Controls.Add(box);
            foreach (var c in new Control[] { box, tabs, status, ribbon }) c.SendToBack(); // docking order: ribbon, status, tabs, panes
            panes[pane] = shown = (box, tab);
        }
        shown.box.Width = pane.Width; // before hiding: a hidden TreeView (Mono) keeps its scroll bar where it was
        shown.box.Visible = pane.Visible;
        shown.tab.Visible = pane.TabVisible;
    }

    void BuildTree()
    {
        shownChanges = app.Changes;
        var doc = app.ActiveDocument;
        maps.Items.Clear();
        maps.Items.AddRange(app.Documents.ToArray());
        maps.SelectedItem = doc;
        tree.BeginUpdate();
        tree.Nodes.Clear();
        if (doc != null)
            foreach (var root in new[] { doc.Central }.Concat(doc.Floating)) tree.Nodes.Add(Node(root));
        tree.ExpandAll();
        tree.EndUpdate();
        if (doc == null) return;
        tree.SelectedNode = Find(tree.Nodes, doc.Selection.PrimaryTopic);
        if (doc.CenterRequests != shownCenter) tree.Nodes[0].EnsureVisible();
        shownCenter = doc.CenterRequests;
    }

    TreeNode Node(MM.Topic t)
    {
        string kind = t.IsFloatingTopic ? "[floating] " : t.IsCalloutTopic ? "[callout] " : t.IsSummaryTopic ? "[summary] " : "";
        var node = new TreeNode(kind + t.Text) { Tag = t };
        if (t.Doc.Selection.Contains(t) && t != t.Doc.Selection.PrimaryTopic) node.BackColor = Color.LightSkyBlue; // the primary is the tree's selected node
        if (t.Markers.Count > 0)
        {
            string sig = t.Markers[0].Signature;
            if (!tree.ImageList.Images.ContainsKey(sig)) tree.ImageList.Images.Add(sig, MM.Png.Load(t.Markers[0].Data));
            node.ImageKey = node.SelectedImageKey = sig;
        }
        foreach (var child in t.Callouts.Concat(t.Subs)) node.Nodes.Add(Node(child));
        return node;
    }

    static TreeNode Find(TreeNodeCollection nodes, MM.Topic topic)
    {
        foreach (TreeNode node in nodes)
            if (node.Tag == topic) return node;
            else if (Find(node.Nodes, topic) is TreeNode found) return found;
        return null;
    }
}
