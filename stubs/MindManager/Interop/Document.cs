// Stand-in for MindManager's interop library (Mindjet.MindManager.Interop): an open map (Document), its
// selection, its topics in map order (Range, TopicFinder), the collections the object model hands out, and
// the picture export of the map.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using System.Linq;
using Gdi = System.Drawing;

namespace Mindjet.MindManager.Interop
{
    public class Document
    {
        internal readonly Application App;
        internal readonly string FullName;
        internal bool Dirty;
        internal int CenterRequests;
        internal Topic Central;
        internal readonly List<Topic> Floating = new List<Topic>();
        internal readonly List<Relationship> Relations = new List<Relationship>();

        internal Document(Application app, string fullName)
        {
            App = app;
            FullName = fullName;
            Selection = new Selection(this);
            GraphicExport = new GraphicExport(this);
        }

        public Topic CentralTopic => Central;
        public Selection Selection { get; }
        public GraphicExport GraphicExport { get; }

        // Every topic is shown here, so visibleOnly changes nothing.
        public Range Range(MmRange type, bool visibleOnly = false) => new Range(AllTopics().ToList());

        /// <summary>
        /// Only counts the request and raises the change count here; MindManager itself scrolls its
        /// window so the map is centered in view.
        /// </summary>
        public void CenterInView()
        {
            CenterRequests++;
            App.Changes++;
        }

        // Map order: the central topic's tree, then each floating topic's tree.
        internal IEnumerable<Topic> AllTopics() => new[] { Central }.Concat(Floating).SelectMany(t => t.Tree());

        internal void Save()
        {
            if (Dirty) MapFile.Save(this);
            Dirty = false;
        }
    }

    public class DocumentObject
    {
        internal DocumentObject(MmDocumentObjectType type) { Type = type; }
        public MmDocumentObjectType Type { get; }
    }

    public class Selection : IEnumerable
    {
        readonly Document doc;
        readonly List<Topic> items = new List<Topic>();
        bool firing;

        internal Selection(Document doc) { this.doc = doc; }

        public Topic PrimaryTopic { get; private set; }
        public DocumentObject PrimaryObject => PrimaryTopic;
        public int Count => items.Count;
        public bool IsEmpty => items.Count == 0;
        public IEnumerator GetEnumerator() => items.ToList().GetEnumerator();

        public void Add(Topic topic)
        {
            if (!items.Contains(topic)) Set(items.Concat(new[] { topic }).ToList(), PrimaryTopic ?? topic);
        }

        internal bool Contains(Topic topic) => items.Contains(topic);

        // Ctrl+click: adds the topic (it becomes primary) or takes it out of a larger selection.
        internal void Toggle(Topic topic)
        {
            if (!items.Contains(topic)) Set(items.Concat(new[] { topic }).ToList(), topic);
            else if (items.Count > 1)
            {
                var rest = items.Where(t => t != topic).ToList();
                Set(rest, PrimaryTopic == topic ? rest.Last() : PrimaryTopic);
            }
        }

        // A change raises SelectionChanged, except from inside its own handlers.
        internal void Set(List<Topic> topics, Topic primary)
        {
            if (primary == PrimaryTopic && topics.SequenceEqual(items)) return;
            Action change = () => { items.Clear(); items.AddRange(topics); PrimaryTopic = primary; doc.App.Changes++; };
            if (firing) { change(); return; }
            firing = true;
            try { doc.App.Around((int)MmEvent.mmEventSelectionChanged, doc, change); } finally { firing = false; }
        }
    }

    public delegate void TopicFoundEventHandler(Topic topic);

    // Walks a map and raises TopicFound for each topic in map order.
    public class TopicFinder
    {
        public event TopicFoundEventHandler TopicFound;

        public void Find(Document document)
        {
            foreach (var topic in document.AllTopics().ToList()) TopicFound?.Invoke(topic);
        }
    }

    // Collections of the object model: Count, Item(index) counted from 1, For Each.
    public class MmCollection<T> : IEnumerable
    {
        internal readonly List<T> Items;
        internal MmCollection(List<T> items) { Items = items; }
        public int Count => Items.Count;
        public T this[int index] => Items[index - 1];
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }

    public sealed class Range : MmCollection<Topic> { internal Range(List<Topic> items) : base(items) { } }
    public sealed class Topics : MmCollection<Topic> { internal Topics(List<Topic> items) : base(items) { } }
    public sealed class UserIcons : MmCollection<Icon> { internal UserIcons(List<Icon> items) : base(items) { } }
    public sealed class Relationships : MmCollection<Relationship> { internal Relationships(List<Relationship> items) : base(items) { } }
    public sealed class ReviewComments : MmCollection<ReviewComment> { internal ReviewComments(List<ReviewComment> items) : base(items) { } }
    public sealed class Hyperlinks : MmCollection<Hyperlink> { internal Hyperlinks(List<Hyperlink> items) : base(items) { } }
    public sealed class Attachments : MmCollection<Attachment> { internal Attachments(List<Attachment> items) : base(items) { } }
    public sealed class CustomProperties : MmCollection<CustomProperty> { internal CustomProperties(List<CustomProperty> items) : base(items) { } }

    public class GraphicExport
    {
        readonly Document doc;
        internal GraphicExport(Document doc) { this.doc = doc; }

        // Draws the topics as a tree (one row each, indented by depth, floating topics after the central
        // topic's tree), scaled to fit width x height, and writes it as a PNG.
        public void ExportSized(string path, MmGraphicType type, int width, int height, bool transparent, bool grayscale)
        {
            // The picture is a plain indented outline, not the map's own layout as MindManager
            // renders it, and the type argument is never read.
            const int W = 200, H = 32;
            var rows = new List<(Topic topic, int depth)>();
            void Walk(Topic t, int depth)
            {
                rows.Add((t, depth));
                foreach (var child in t.Callouts.Concat(t.Subs)) Walk(child, depth + 1);
            }
            foreach (var root in new[] { doc.Central }.Concat(doc.Floating)) Walk(root, 0);
            var boxes = new Dictionary<Topic, Gdi.RectangleF>();
            using (var bmp = new Gdi.Bitmap(width, height))
            using (var g = Gdi.Graphics.FromImage(bmp))
            using (var font = new Gdi.Font(Gdi.FontFamily.GenericSansSerif, 10))
            using (var pen = new Gdi.Pen(grayscale ? Gdi.Color.DimGray : Gdi.Color.SteelBlue, 2))
            {
                if (!transparent) g.Clear(Gdi.Color.White);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                float scale = Math.Min(width / (float)((rows.Max(r => r.depth) + 1) * W), height / (float)(rows.Count * H));
                g.ScaleTransform(scale, scale);
                for (int i = 0; i < rows.Count; i++)
                {
                    var (t, depth) = rows[i];
                    var box = new Gdi.RectangleF(depth * W + 8, i * H + 4, W - 16, H - 8);
                    boxes[t] = box;
                    if (t.Parent != null && boxes.TryGetValue(t.Parent, out var p))
                        g.DrawLines(pen, new[] { new Gdi.PointF(p.Left + 12, p.Bottom), new Gdi.PointF(p.Left + 12, box.Top + H / 2 - 4), new Gdi.PointF(box.Left, box.Top + H / 2 - 4) });
                    g.DrawRectangle(pen, box.X, box.Y, box.Width, box.Height);
                    g.DrawString(t.Text, font, Gdi.Brushes.Black, box);
                }
                Png.Save(bmp, path);
            }
        }
    }
}
