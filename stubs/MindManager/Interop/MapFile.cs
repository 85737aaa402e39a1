// Stand-in for MindManager's map files: reads and writes the stand-in's own plain XML map format (.mmap).
//   <map>
//     <topic text="..."> first one: the central topic; further <topic> under <map>: floating topics
//       <topic text="..." [kind="callout|summary"] [id="..."]> subtopics, callouts, summary topics
//       <attr ns="..." name="..." value="..."/>      <notes>XHTML fragment, images as data: URIs</notes>
//       <task priority="1-9" complete="0-100" start="yyyy-MM-dd" due="..." resources="..."
//             duration="2" durationUnit="Day" effort="4" effortUnit="Hour"/>
//       <icon>base64 image</icon> (custom icon marker)   <userIcon>base64</userIcon>   <image>base64</image>
//       <hyperlink address="..."/>   <attachment name="file.txt">base64</attachment>
//       <relationship to="id" label="..."/>   <property name="..." value="..."/>
//       <row><cell>text</cell>...</row> (spreadsheet)   <comment author="..." date="yyyy-MM-dd">text</comment>
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace Mindjet.MindManager.Interop
{
    internal static class MapFile
    {
        const string UnitPrefix = "mmDurationUnit";

        /// <summary>
        /// Parses the file as plain XML, whereas a map saved by MindManager itself is a ZIP
        /// package, so such a file fails to load here.
        /// </summary>
        internal static Document Load(Application app, string path)
        {
            var doc = new Document(app, path);
            var ids = new Dictionary<string, Topic>();
            var relations = new List<(Topic from, XElement e)>();
            foreach (var e in XDocument.Load(path).Root.Elements("topic"))
            {
                var topic = Read(doc, e, null, ids, relations);
                if (doc.Central == null) { topic.Kind = "central"; doc.Central = topic; }
                else { topic.Kind = "floating"; doc.Floating.Add(topic); }
            }
            foreach (var (from, e) in relations)
                doc.Relations.Add(new Relationship { ConnectedTopic1 = from, ConnectedTopic2 = ids[(string)e.Attribute("to")], Label = (string)e.Attribute("label") ?? "" });
            return doc;
        }

        static Topic Read(Document doc, XElement e, Topic parent, Dictionary<string, Topic> ids, List<(Topic, XElement)> relations)
        {
            var t = new Topic { Doc = doc, Parent = parent, Text = (string)e.Attribute("text") ?? "", Kind = (string)e.Attribute("kind") ?? "" };
            if (e.Attribute("id") != null) ids[(string)e.Attribute("id")] = t;
            foreach (var c in e.Elements())
            {
                string A(string name) => (string)c.Attribute(name);
                byte[] Data() => Convert.FromBase64String(c.Value.Trim());
                switch (c.Name.LocalName)
                {
                    case "attr":
                        if (!t.Attrs.TryGetValue(A("ns"), out var attrs)) t.Attrs[A("ns")] = attrs = new Dictionary<string, string>();
                        attrs[A("name")] = A("value") ?? "";
                        break;
                    case "notes": t.Notes.Xhtml = c.Value; break;
                    case "task":
                        var task = t.Task;
                        task.Priority = (MmTaskPriority)((int?)c.Attribute("priority") ?? 0);
                        task.Complete = (int?)c.Attribute("complete") ?? -1;
                        task.StartDate = A("start") == null ? Task.NoDate : DateTime.Parse(A("start"), CultureInfo.InvariantCulture);
                        task.DueDate = A("due") == null ? Task.NoDate : DateTime.Parse(A("due"), CultureInfo.InvariantCulture);
                        task.Resources = A("resources") ?? "";
                        task.DurationUnit = Unit(A("durationUnit"));
                        task.EffortUnit = Unit(A("effortUnit"));
                        task.DurationMinutes = ((double?)c.Attribute("duration") ?? 0) * Task.Minutes(task.DurationUnit);
                        task.EffortMinutes = ((double?)c.Attribute("effort") ?? 0) * Task.Minutes(task.EffortUnit);
                        break;
                    case "icon": t.Markers.Add(new Icon(Data())); break;
                    case "userIcon": t.Users.Add(new Icon(Data())); break;
                    case "image": t.Image = new Image(Data()); break;
                    case "hyperlink": t.Links.Add(new Hyperlink { Address = A("address") }); break;
                    case "attachment": t.Files.Add(new Attachment { FileName = A("name"), Data = Data() }); break;
                    case "relationship": relations.Add((t, c)); break;
                    case "property": t.DataContainer.Props.Add(new CustomProperty { Name = A("name"), Value = A("value") ?? "" }); break;
                    case "row": t.DataContainer.Rows.Add(c.Elements("cell").Select(x => x.Value).ToList()); break;
                    case "comment":
                        t.Comments.Add(new ReviewComment { Author = A("author") ?? "", Text = c.Value, Date = A("date") == null ? Task.NoDate : DateTime.Parse(A("date"), CultureInfo.InvariantCulture) });
                        break;
                    case "topic":
                        var sub = Read(doc, c, t, ids, relations);
                        (sub.Kind == "callout" ? t.Callouts : t.Subs).Add(sub);
                        break;
                }
            }
            return t;
        }

        static MmDurationUnit Unit(string name) =>
            name == null ? MmDurationUnit.mmDurationUnitDay : (MmDurationUnit)Enum.Parse(typeof(MmDurationUnit), UnitPrefix + name);

        internal static void Save(Document doc)
        {
            var ids = doc.Relations.Select(r => r.ConnectedTopic2).Distinct().Select((t, i) => (t, i)).ToDictionary(x => x.t, x => "t" + x.i);
            new XDocument(new XElement("map", new[] { doc.Central }.Concat(doc.Floating).Select(t => Write(doc, t, ids)))).Save(doc.FullName);
        }

        static XElement Write(Document doc, Topic t, Dictionary<Topic, string> ids)
        {
            string Day(DateTime d) => d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
            string Num(double v) => v.ToString(CultureInfo.InvariantCulture);
            string Unit(MmDurationUnit u) => u.ToString().Substring(UnitPrefix.Length);
            var e = new XElement("topic", new XAttribute("text", t.Text));
            if (t.Kind == "callout" || t.Kind == "summary") e.Add(new XAttribute("kind", t.Kind));
            if (ids.TryGetValue(t, out var id)) e.Add(new XAttribute("id", id));
            foreach (var ns in t.Attrs)
                foreach (var a in ns.Value)
                    e.Add(new XElement("attr", new XAttribute("ns", ns.Key), new XAttribute("name", a.Key), new XAttribute("value", a.Value)));
            if (!t.Notes.IsEmpty) e.Add(new XElement("notes", t.Notes.Xhtml));
            var task = t.Task;
            if (!task.IsEmpty)
                e.Add(new XElement("task", new XAttribute("priority", (int)task.Priority), new XAttribute("complete", task.Complete),
                    task.StartDate == Task.NoDate ? null : new XAttribute("start", Day(task.StartDate)),
                    task.DueDate == Task.NoDate ? null : new XAttribute("due", Day(task.DueDate)),
                    new XAttribute("resources", task.Resources),
                    new XAttribute("duration", Num(task.GetDuration(task.DurationUnit))), new XAttribute("durationUnit", Unit(task.DurationUnit)),
                    new XAttribute("effort", Num(task.GetEffort(task.EffortUnit))), new XAttribute("effortUnit", Unit(task.EffortUnit))));
            e.Add(t.Markers.Select(i => new XElement("icon", Convert.ToBase64String(i.Data))));
            e.Add(t.Users.Select(i => new XElement("userIcon", Convert.ToBase64String(i.Data))));
            if (t.Image != null) e.Add(new XElement("image", Convert.ToBase64String(t.Image.Data)));
            e.Add(t.Links.Select(h => new XElement("hyperlink", new XAttribute("address", h.Address))));
            e.Add(t.Files.Select(a => new XElement("attachment", new XAttribute("name", a.FileName), Convert.ToBase64String(a.Data))));
            e.Add(doc.Relations.Where(r => r.ConnectedTopic1 == t)
                .Select(r => new XElement("relationship", new XAttribute("to", ids[r.ConnectedTopic2]), new XAttribute("label", r.Label))));
            e.Add(t.DataContainer.Props.Select(p => new XElement("property", new XAttribute("name", p.Name), new XAttribute("value", p.Value))));
            e.Add(t.DataContainer.Rows.Select(r => new XElement("row", r.Select(x => new XElement("cell", x)))));
            e.Add(t.Comments.Select(c => new XElement("comment", new XAttribute("author", c.Author), new XAttribute("date", Day(c.Date)), c.Text)));
            e.Add(t.Callouts.Concat(t.Subs).Select(s => Write(doc, s, ids)));
            return e;
        }
    }
}
