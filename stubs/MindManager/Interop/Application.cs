// Stand-in for MindManager's interop library (Mindjet.MindManager.Interop): the Application object an add-in
// receives, with its events, commands, ribbon and task panes. The host program (stubs/MindManager/Host)
// drives it through the internal members: it opens, activates and closes maps, raises command clicks and
// shows the ribbon and the panes.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("MindManager")]
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("WordX2.Tests")]

namespace Mindjet.MindManager.Interop
{
    public delegate void FireEventHandler(int eventFlag, MmEventTime time, object pSource, ref object pExtra);
    public delegate void UpdateStateEventHandler(ref bool pEnabled, ref bool pChecked);
    public delegate void ClickEventHandler();

    public class Application
    {
        /// <summary>
        /// Documents and Open are internal in this stub, so an add-in cannot list or open maps
        /// through it, while MindManager's object model gives add-ins its open maps through
        /// Application.Documents.
        /// </summary>
        internal readonly List<Document> Documents = new List<Document>();
        internal int Changes; // counts changes the host window has to show
        readonly SynchronizationContext ui = SynchronizationContext.Current;
        readonly int uiThread = Thread.CurrentThread.ManagedThreadId;

        internal Application(int hWnd, string version) { this.hWnd = hWnd; Version = version; }

        public Document ActiveDocument { get; private set; }
        public Utilities Utilities { get; } = new Utilities();
        public Events Events { get; } = new Events();
        public TaskPanes TaskPanes { get; } = new TaskPanes();
        public Ribbon Ribbon { get; } = new Ribbon();
        public Commands Commands { get; } = new Commands();
        public Options Options { get; } = new Options();
        public int hWnd { get; }
        public string Version { get; }

        internal Document Open(string path)
        {
            var doc = MapFile.Load(this, path);
            Around((int)MmEvent.mmEventDocumentOpened, doc, () => Documents.Add(doc));
            Activate(doc);
            return doc;
        }

        internal void Activate(Document doc) =>
            Around((int)MmEvent.mmEventDocumentActivated, doc, () => { ActiveDocument = doc; Changes++; });

        // Writes the map back if it changed, then drops it; the last other open map becomes active.
        internal void Close(Document doc)
        {
            Around((int)MmEvent.mmEventDocumentClosed, doc, () =>
            {
                doc.Save();
                Documents.Remove(doc);
                if (ActiveDocument == doc) ActiveDocument = null;
                Changes++;
            });
            if (ActiveDocument == null && Documents.Count > 0) Activate(Documents[Documents.Count - 1]);
        }

        // Raises the events registered for this flag: the pre-events before the change, the post-events after it.
        internal void Around(int flag, object source, Action change)
        {
            Fire(flag, MmEventTime.mmEventTimePreEvent, source);
            change?.Invoke();
            Fire(flag, MmEventTime.mmEventTimePostEvent, source);
        }

        void Fire(int flag, MmEventTime time, object source)
        {
            var listeners = Events.All.Where(e => e.Wants(flag, time, source)).ToList();
            if (listeners.Count == 0) return;
            SendOrPostCallback raise = _ =>
            {
                foreach (var e in listeners)
                    try { e.Raise(flag, time, source); } catch (Exception ex) { Console.Error.WriteLine(ex); }
            };
            // Calls from another thread run on the host's thread, as COM would marshal them.
            if (ui != null && Thread.CurrentThread.ManagedThreadId != uiThread) ui.Send(raise, null); else raise(null);
        }
    }

    public class Utilities
    {
        public string GetCustomIconSignature(string path) => Icon.Sign(File.ReadAllBytes(path));
    }

    public class Options
    {
        public bool LeftHandedUserInterface { get; internal set; }
    }

    public class Events
    {
        internal readonly List<Event> All = new List<Event>();

        public Event AddDocumentEvent(int flags, bool pre, bool post, object filter)
        {
            var e = new Event(flags, pre, post, filter);
            All.Add(e);
            return e;
        }
    }

    public class Event
    {
        readonly int flags;
        readonly bool pre, post;
        readonly object filter;

        internal Event(int flags, bool pre, bool post, object filter) { this.flags = flags; this.pre = pre; this.post = post; this.filter = filter; }

        public bool Enabled { get; set; } = true;
        public event FireEventHandler Fire;

        internal bool Wants(int flag, MmEventTime time, object source) =>
            Enabled && (flags & flag) != 0 && (time == MmEventTime.mmEventTimePreEvent ? pre : post) && (filter == null || filter == source);

        internal void Raise(int flag, MmEventTime time, object source)
        {
            object extra = null;
            if (Wants(flag, time, source)) Fire?.Invoke(flag, time, source, ref extra);
        }
    }

    public class TaskPanes
    {
        internal readonly List<TaskPane> All = new List<TaskPane>();

        public TaskPane Add(int hWnd, string imagePath, string caption, string tabText)
        {
            var pane = new TaskPane { Handle = hWnd, ImagePath = imagePath, Caption = caption, TabText = tabText };
            All.Add(pane);
            return pane;
        }
    }

    // The host shows the window Handle in a pane while Visible, and a tab that opens it while TabVisible.
    public class TaskPane
    {
        internal int Handle;
        internal string ImagePath, Caption, TabText;
        public bool TabVisible { get; set; }
        public int Width { get; set; } = 300;
        public bool Visible { get; set; }
    }

    public class Commands
    {
        public Command Add(string progId, string name) => new Command(progId, name);
    }

    public class Command
    {
        internal readonly string ProgId, Name;
        internal Command(string progId, string name) { ProgId = progId; Name = name; }

        public string Caption { get; set; }
        public string ToolTip { get; set; }
        public string ImagePath { get; set; }
        public string LargeImagePath { get; set; }
        public bool BasicCommand { get; set; }
        public event UpdateStateEventHandler UpdateState;
        public event ClickEventHandler Click;

        internal void RaiseClick() => Click?.Invoke();

        internal void QueryState(out bool enabled, out bool isChecked)
        {
            enabled = true;
            isChecked = false;
            UpdateState?.Invoke(ref enabled, ref isChecked);
        }
    }

    public class Ribbon
    {
        public RibbonTabs Tabs { get; } = new RibbonTabs();
    }

    public class RibbonTabs : IEnumerable
    {
        internal readonly List<RibbonTab> All = new List<RibbonTab> { new RibbonTab("http://www.mindjet.com/MindManager/Ribbon/2007/HomeTab") };
        public RibbonTab FindRibbonTabByUri(string uri) => All.FirstOrDefault(t => t.Uri == uri);
        public IEnumerator GetEnumerator() => All.GetEnumerator();
    }

    public class RibbonTab
    {
        internal RibbonTab(string uri) { Uri = uri; }
        public string Uri { get; }
        public RibbonGroups Groups { get; } = new RibbonGroups();
    }

    public class RibbonGroups : IEnumerable
    {
        internal readonly List<RibbonGroup> All = new List<RibbonGroup>();
        public int Count => All.Count;
        public IEnumerator GetEnumerator() => All.GetEnumerator();

        public RibbonGroup Add(int index, string caption, string uri, string imagePath) =>
            Controls.Insert(All, index, new RibbonGroup { Caption = caption, Uri = uri, ImagePath = imagePath });
    }

    public class RibbonGroup
    {
        internal string Caption, ImagePath;
        public string Uri { get; internal set; }
        public Controls GroupControls { get; } = new Controls();
    }

    public class Controls
    {
        internal readonly List<Control> All = new List<Control>();
        public Control AddTwoPartButton(Command cmd, int index) => Insert(All, index, new Control(cmd, true));
        public Control AddButton(Command cmd, int index) => Insert(All, index, new Control(cmd, false));

        // Index 0 (or one past the end) appends; any other index inserts there.
        internal static T Insert<T>(List<T> list, int index, T item)
        {
            if (index <= 0 || index >= list.Count) list.Add(item); else list.Insert(index, item);
            return item;
        }
    }

    // A button; a two-part button also has a menu made of its Controls.
    public class Control
    {
        internal readonly Command Command;
        internal readonly bool TwoPart;
        internal Control(Command command, bool twoPart) { Command = command; TwoPart = twoPart; }
        public Controls Controls { get; } = new Controls();
    }
}
