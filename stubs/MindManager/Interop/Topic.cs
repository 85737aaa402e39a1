// Stand-in for MindManager's interop library (Mindjet.MindManager.Interop): a topic of a map and what it
// holds (attributes per namespace, icons, task, notes, image, data container, review comments,
// relationships, hyperlinks, attachments), kept in memory and read from / written to the map file.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text.RegularExpressions;
using Gdi = System.Drawing;

namespace Mindjet.MindManager.Interop
{
    public class Topic : DocumentObject
    {
        internal Document Doc;
        internal Topic Parent;
        internal string Kind = ""; // central, floating, callout, summary or "" for a plain subtopic
        internal readonly List<Topic> Subs = new List<Topic>(), Callouts = new List<Topic>();
        internal readonly Dictionary<string, Dictionary<string, string>> Attrs = new Dictionary<string, Dictionary<string, string>>();
        internal readonly List<Icon> Markers = new List<Icon>(), Users = new List<Icon>();
        internal readonly List<Hyperlink> Links = new List<Hyperlink>();
        internal readonly List<Attachment> Files = new List<Attachment>();
        internal readonly List<ReviewComment> Comments = new List<ReviewComment>();

        internal Topic() : base(MmDocumentObjectType.mmDocumentObjectTypeTopic) { }

        public Attributes this[string ns] => Attributes(ns);
        public Attributes Attributes(string ns) => new Attributes(this, ns);
        public Attributes AttributesNamespace(string ns) => new Attributes(this, ns);
        public bool HasAttributesNamespace(string ns) => Attrs.TryGetValue(ns, out var a) && a.Count > 0;
        public Icons Icons(bool all = true) => new Icons(this);
        public UserIcons UserIcons => new UserIcons(Users);
        public Task Task { get; } = new Task();
        public string Text { get; internal set; } = "";
        public Notes Notes { get; } = new Notes();
        public bool HasImage => Image != null;
        public Image Image { get; internal set; }
        public bool IsCentralTopic => Kind == "central";
        public bool IsFloatingTopic => Kind == "floating";
        public bool IsCalloutTopic => Kind == "callout";
        public bool IsSummaryTopic => Kind == "summary";
        public int Level => Parent == null ? 0 : Parent.Level + 1;
        public Topics AllCalloutTopics => new Topics(Callouts);
        /// <summary>
        /// visibleOnly is ignored by both methods, so topics under a collapsed parent are returned
        /// too; in MindManager a true value leaves out topics that are not shown.
        /// </summary>
        public Topics CalloutTopics(bool visibleOnly = false) => new Topics(Callouts);
        public Topics SubTopics(bool visibleOnly = false) => new Topics(Subs);
        public Relationships Relationships(bool visibleOnly = false) =>
            new Relationships(Doc.Relations.Where(r => r.ConnectedTopic1 == this || r.ConnectedTopic2 == this).ToList());
        public DataContainer DataContainer { get; } = new DataContainer();
        public ReviewComments ReviewComments => new ReviewComments(Comments);
        public Hyperlinks Hyperlinks => new Hyperlinks(Links);
        public Attachments Attachments => new Attachments(Files);

        public void SelectOnly() => Doc.Selection.Set(new List<Topic> { this }, this);

        // The topic and everything under it, in map order: callouts, then subtopics.
        internal IEnumerable<Topic> Tree() => new[] { this }.Concat(Callouts.Concat(Subs).SelectMany(t => t.Tree()));

        internal void Modify(Action change) =>
            Doc.App.Around((int)MmEvent.mmEventTopicModified, this, () => { change(); Doc.Dirty = true; Doc.App.Changes++; });
    }

    public class Attributes
    {
        readonly Topic topic;
        readonly string ns;
        internal Attributes(Topic topic, string ns) { this.topic = topic; this.ns = ns; }

        public string GetAttributeValue(string name) =>
            topic.Attrs.TryGetValue(ns, out var a) && a.TryGetValue(name, out var v) ? v : "";

        public void SetAttributeValue(string name, string value) => topic.Modify(() =>
        {
            if (!topic.Attrs.TryGetValue(ns, out var a)) topic.Attrs[ns] = a = new Dictionary<string, string>();
            a[name] = value ?? "";
        });

        public void DeleteAll() => topic.Modify(() => topic.Attrs.Remove(ns));
    }

    // The topic's custom icons (markers), added from an image file and known by the file's signature.
    public class Icons
    {
        readonly Topic topic;
        internal Icons(Topic topic) { this.topic = topic; }

        public bool HasCustomIcon(string signature) => topic.Markers.Any(i => i.Signature == signature);
        public bool ContainsCustomIcon(string signature) => HasCustomIcon(signature);
        public void RemoveCustomIcon(string signature) => topic.Modify(() => topic.Markers.RemoveAll(i => i.Signature == signature));

        // With unique, an icon the topic already has is not added again.
        public void AddCustomIcon(string path, bool unique = false)
        {
            var icon = new Icon(File.ReadAllBytes(path));
            if (!unique || !HasCustomIcon(icon.Signature)) topic.Modify(() => topic.Markers.Add(icon));
        }
    }

    public class Icon
    {
        internal readonly byte[] Data;
        internal readonly string Signature;
        internal Icon(byte[] data) { Data = data; Signature = Sign(data); }

        internal static string Sign(byte[] data)
        {
            using (var md5 = MD5.Create()) return BitConverter.ToString(md5.ComputeHash(data)).Replace("-", "");
        }

        public void Save(string path, MmGraphicType type) => Png.Write(Data, path, 0, 0);
    }

    public class Task
    {
        internal static readonly DateTime NoDate = new DateTime(1899, 12, 30);
        internal double DurationMinutes, EffortMinutes;

        public MmTaskPriority Priority { get; internal set; }
        public int Complete { get; internal set; } = -1;
        public DateTime StartDate { get; internal set; } = NoDate;
        public DateTime DueDate { get; internal set; } = NoDate;
        public MmDurationUnit DurationUnit { get; internal set; } = MmDurationUnit.mmDurationUnitDay;
        public MmDurationUnit EffortUnit { get; internal set; } = MmDurationUnit.mmDurationUnitDay;
        public string Resources { get; internal set; } = "";

        public bool IsEmpty => Priority == 0 && Complete < 0 && StartDate == NoDate && DueDate == NoDate &&
                               Resources.Length == 0 && DurationMinutes == 0 && EffortMinutes == 0;

        public double GetDuration(MmDurationUnit unit) => DurationMinutes / Minutes(unit);
        public double GetEffort(MmDurationUnit unit) => EffortMinutes / Minutes(unit);

        // Working time: 8-hour days, 5-day weeks, 4-week months.
        internal static double Minutes(MmDurationUnit unit) =>
            new[] { 1.0, 60, 480, 2400, 9600 }[unit - MmDurationUnit.mmDurationUnitMinute];
    }

    // Notes are kept as an XHTML fragment; its images are inline data: URIs.
    public class Notes
    {
        internal string Xhtml = "";
        public bool IsEmpty => Xhtml.Trim().Length == 0;

        public void Commit() { } // edits apply at once here, nothing is pending

        // Writes each image as baseName_N to both folders and points its src at the large-image folder.
        public string ExportToXhtml(string baseName, string imageDir, string largeImageDir)
        {
            int n = 0;
            string body = Regex.Replace(Xhtml, "src=\"data:image/(\\w+);base64,([^\"]*)\"", m =>
            {
                string file = baseName + "_" + ++n + "." + m.Groups[1].Value;
                foreach (var dir in new[] { imageDir, largeImageDir })
                {
                    Directory.CreateDirectory(dir);
                    File.WriteAllBytes(dir + file, Convert.FromBase64String(m.Groups[2].Value));
                }
                return "src=\"" + largeImageDir + file + "\"";
            });
            return "<html xmlns=\"http://www.w3.org/1999/xhtml\"><body>" + body + "</body></html>";
        }
    }

    public class Image
    {
        internal readonly byte[] Data;
        readonly int pixelWidth, pixelHeight;

        internal Image(byte[] data)
        {
            Data = data;
            using (var bmp = Png.Load(data)) { pixelWidth = bmp.Width; pixelHeight = bmp.Height; }
        }

        // Size in millimetres at 96 dpi.
        public float Width => pixelWidth * 25.4f / 96;
        public float Height => pixelHeight * 25.4f / 96;

        public void SaveWithSize(string path, MmGraphicType type, int width, int height) => Png.Write(Data, path, width, height);
    }

    // Holds either custom properties or a table (spreadsheet) of cell texts.
    public class DataContainer
    {
        internal readonly List<CustomProperty> Props = new List<CustomProperty>();
        internal readonly List<List<string>> Rows = new List<List<string>>();

        public MmDataContainerType DataContainerType =>
            Rows.Count > 0 ? MmDataContainerType.mmDataContainerTypeTable
            : Props.Count > 0 ? MmDataContainerType.mmDataContainerTypeCustomProperties
            : MmDataContainerType.mmDataContainerTypeNone;

        public CustomProperties Properties => new CustomProperties(Props);
        public int RowCount => Rows.Count;
        public int ColumnCount => Rows.Count == 0 ? 0 : Rows.Max(r => r.Count);

        public Cell GetCell(int row, int column) =>
            new Cell { Text = column <= Rows[row - 1].Count ? Rows[row - 1][column - 1] : "" };
    }

    public class CustomProperty
    {
        public string Name { get; internal set; }
        public string Value { get; internal set; }
    }

    public class Cell
    {
        public string Text { get; internal set; }
    }

    public class ReviewComment
    {
        public string Author { get; internal set; }
        public string Text { get; internal set; }
        public DateTime Date { get; internal set; }
    }

    public class Relationship : DocumentObject
    {
        internal Relationship() : base(MmDocumentObjectType.mmDocumentObjectTypeRelationship) { }
        public Topic ConnectedTopic1 { get; internal set; }
        public Topic ConnectedTopic2 { get; internal set; }
        public string Label { get; internal set; }
    }

    public class Hyperlink
    {
        public string Address { get; internal set; }
    }

    public class Attachment
    {
        internal byte[] Data;
        public string FileName { get; internal set; }
        public void SaveAs(string path) => File.WriteAllBytes(path, Data);
    }

    internal static class Png
    {
        // The stream stays open for the bitmap's lifetime, as GDI+ needs.
        internal static Gdi.Bitmap Load(byte[] data) => new Gdi.Bitmap(new MemoryStream(data));

        // Through a stream, so that MONO_IOMAP maps the path as for any other file.
        internal static void Save(Gdi.Image image, string path)
        {
            using (var file = File.Create(path)) image.Save(file, Gdi.Imaging.ImageFormat.Png);
        }

        // Writes the image as PNG, resized when width and height are given.
        internal static void Write(byte[] data, string path, int width, int height)
        {
            using (var source = Load(data))
            using (var target = new Gdi.Bitmap(width > 0 ? width : source.Width, height > 0 ? height : source.Height))
            {
                using (var g = Gdi.Graphics.FromImage(target)) g.DrawImage(source, 0, 0, target.Width, target.Height);
                Save(target, path);
            }
        }
    }
}
