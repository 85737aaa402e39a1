// Stand-in for Microsoft Word's file handling (Microsoft.Office.Interop.Word): reads Word packages
// (.dotx/.docx zips: styles, body, section properties), imports inserted .docx/HTML/text files and writes
// the document back as a .docx package (the template's parts plus a new document.xml, its relationships,
// pictures and embedded objects).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;
using System.Xml.Linq;

namespace Microsoft.Office.Interop.Word
{
    internal static class Ooxml
    {
        internal static readonly XNamespace W = "http://schemas.openxmlformats.org/wordprocessingml/2006/main";
        private static readonly XNamespace R = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
        private static readonly XNamespace WP = "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing";
        private static readonly XNamespace A = "http://schemas.openxmlformats.org/drawingml/2006/main";
        private static readonly XNamespace PIC = "http://schemas.openxmlformats.org/drawingml/2006/picture";
        private static readonly XNamespace V = "urn:schemas-microsoft-com:vml";
        private static readonly XNamespace O = "urn:schemas-microsoft-com:office:office";
        private static readonly XNamespace PR = "http://schemas.openxmlformats.org/package/2006/relationships";
        private static readonly XNamespace CT = "http://schemas.openxmlformats.org/package/2006/content-types";
        private const string ContentTypesPart = "[Content_Types].xml";
        private static readonly string[] Justification = { "left", "center", "right", "both" };
        private static readonly Dictionary<int, string> UnderlineNames = new Dictionary<int, string>
            { { 0, "none" }, { 1, "single" }, { 2, "words" }, { 3, "double" }, { 4, "dotted" }, { 6, "thick" } };
        private static readonly Dictionary<string, string> PackageTypes = new Dictionary<string, string>
        {
            { "xlsx", "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet" },
            { "xlsm", "application/vnd.ms-excel.sheet.macroEnabled.12" },
            { "docx", "application/vnd.openxmlformats-officedocument.wordprocessingml.document" },
            { "pptx", "application/vnd.openxmlformats-officedocument.presentationml.presentation" },
        };

        // ---- reading ------------------------------------------------------------------------------

        internal static Dictionary<string, byte[]> ReadPackage(string path)
        {
            // Only zip packages are read, so a Word 97-2003 .doc or .dot file fails here as not
            // being a package, while Word opens both.
            if (!File.Exists(path)) throw Application.Error("Word cannot find the file " + path + ".");
            try
            {
                var parts = new Dictionary<string, byte[]>(StringComparer.OrdinalIgnoreCase);
                using (var zip = new ZipArchive(File.OpenRead(path), ZipArchiveMode.Read))
                    foreach (var e in zip.Entries.Where(e => !e.FullName.EndsWith("/")))
                        using (var s = e.Open())
                        using (var m = new MemoryStream())
                        {
                            s.CopyTo(m);
                            parts[e.FullName] = m.ToArray();
                        }
                if (!parts.ContainsKey(ContentTypesPart)) throw new InvalidDataException();
                return parts;
            }
            catch (InvalidDataException) { throw Application.Error("The file " + path + " is not a Word document or template package."); }
            catch (IOException e) { throw Application.Error("Word cannot open " + path + ": " + e.Message); }
        }

        internal static XDocument ReadXml(Dictionary<string, byte[]> parts, string name)
        {
            if (name == null || !parts.TryGetValue(name, out var bytes)) return null;
            try { return XDocument.Load(new MemoryStream(bytes)); }
            catch (XmlException e) { throw Application.Error("The part " + name + " of the file is damaged: " + e.Message); }
        }

        internal static string MainPartName(Dictionary<string, byte[]> parts) =>
            Target(ReadXml(parts, "_rels/.rels")?.Root, "/officeDocument", "")?.TrimStart('/');

        private static string Folder(string part) => part.Substring(0, part.LastIndexOf('/') + 1);

        private static string RelsName(string part) => Folder(part) + "_rels/" + part.Substring(part.LastIndexOf('/') + 1) + ".rels";

        /// <summary>The part that a relationship of the given type points at, as a package path.</summary>
        private static string Target(XElement rels, string typeEnd, string folder)
        {
            var t = rels?.Elements(PR + "Relationship").FirstOrDefault(e => ((string)e.Attribute("Type") ?? "").EndsWith(typeEnd))?.Attribute("Target")?.Value;
            return t == null ? null : t.StartsWith("/") ? t.Substring(1) : folder + t;
        }

        private static string Val(XElement e) => (string)e?.Attribute(W + "val");

        private static bool? OnOff(XElement e) => e == null ? (bool?)null : !new[] { "0", "false", "off" }.Contains(Val(e));

        private static float? Number(string s) =>
            float.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out var v) ? v : (float?)null;

        /// <summary>Styles from word/styles.xml. Built-in names stored in lower case ("heading 1") are shown
        /// capitalised ("Heading 1", "TOC 1") as Word shows them.</summary>
        internal static List<Style> ReadStyles(Document d)
        {
            var rels = ReadXml(d.Parts, RelsName(d.MainPart))?.Root;
            // The list holds only the styles written in styles.xml. Word's Styles collection also
            // holds every built-in style that the file leaves latent (an unused Heading 7, say),
            // so FindStyle throws for a name that Word would find.
            var xml = ReadXml(d.Parts, Target(rels, "/styles", Folder(d.MainPart)))?.Root;
            var list = new List<Style>();
            if (xml == null) return list;
            var ids = new Dictionary<string, string>();
            foreach (var s in xml.Elements(W + "style")) ids[(string)s.Attribute(W + "styleId") ?? ""] = (string)s.Attribute(W + "type");
            foreach (var s in xml.Elements(W + "style"))
            {
                var id = (string)s.Attribute(W + "styleId") ?? "";
                var type = (string)s.Attribute(W + "type") ?? "paragraph";
                var link = Val(s.Element(W + "link"));
                var name = Val(s.Element(W + "name")) ?? id;
                // NameLocal is the stored name, capitalised when it is all lower case. Word
                // instead gives built-in styles their names in its user-interface language, so a
                // German Word gives a German name for heading 1.
                list.Add(new Style
                {
                    Id = id,
                    XmlName = name,
                    NameLocal = name.Length > 0 && name == name.ToLowerInvariant() && char.IsLetter(name[0])
                        ? string.Join(" ", name.Split(' ').Select(w => w == "toc" ? "TOC" : w == "of" || w.Length == 0 ? w : char.ToUpperInvariant(w[0]) + w.Substring(1)))
                        : name,
                    // A paragraph style linked to a character style is Word's "Linked (paragraph and character)" style.
                    Type = type == "character" ? WdStyleType.wdStyleTypeCharacter : type == "table" ? WdStyleType.wdStyleTypeTable
                        : type == "numbering" ? WdStyleType.wdStyleTypeList
                        : link != null && ids.TryGetValue(link, out var lt) && lt == "character" ? WdStyleType.wdStyleTypeLinked
                        : WdStyleType.wdStyleTypeParagraph,
                    BasedOn = Val(s.Element(W + "basedOn")),
                    OutlineLevel = (int?)Number(Val(s.Element(W + "pPr")?.Element(W + "outlineLvl"))),
                    IsDefault = new[] { "1", "true", "on" }.Contains((string)s.Attribute(W + "default")),
                });
            }
            return list;
        }

        internal static void ReadBody(Document d, XElement body)
        {
            foreach (var e in body?.Elements() ?? Enumerable.Empty<XElement>())
            {
                if (e.Name == W + "p") d.Body.Add(ReadParagraph(d, e, true));
                else if (e.Name == W + "sectPr") d.FinalSectPr = new XElement(e);
                else d.Body.Add(new RawBlock { Xml = e });
            }
            d.FinalSectPr = d.FinalSectPr ?? new XElement(W + "sectPr",
                new XElement(W + "pgSz", new XAttribute(W + "w", 12240), new XAttribute(W + "h", 15840)),
                new XElement(W + "pgMar", new XAttribute(W + "top", 1440), new XAttribute(W + "right", 1440), new XAttribute(W + "bottom", 1440),
                    new XAttribute(W + "left", 1440), new XAttribute(W + "header", 720), new XAttribute(W + "footer", 720), new XAttribute(W + "gutter", 0)));
            if (!(d.Body.Blocks.LastOrDefault() is Paragraph)) d.Body.Add(new Paragraph(d));
        }

        /// <summary>A w:p as a model paragraph. With keepRaw, content the model does not know is kept as it is;
        /// otherwise only its text is taken.</summary>
        private static Paragraph ReadParagraph(Document d, XElement p, bool keepRaw)
        {
            var q = new Paragraph(d);
            var ppr = p.Element(W + "pPr");
            if (ppr != null)
            {
                q.StyleId = Val(ppr.Element(W + "pStyle"));
                var ind = ppr.Element(W + "ind");
                q.Indent = Number((string)ind?.Attribute(W + "left") ?? (string)ind?.Attribute(W + "start")) / 20f;
                var jc = Val(ppr.Element(W + "jc"));
                int k = Array.IndexOf(Justification, jc == "start" ? "left" : jc == "end" ? "right" : jc);
                if (k >= 0) q.Align = k;
                q.Mark = ReadFmt(ppr.Element(W + "rPr"));
                if (keepRaw && ppr.Element(W + "sectPr") != null) q.SectPr = new XElement(ppr.Element(W + "sectPr"));
            }
            var plain = new[] { "rPr", "t", "tab", "br", "cr", "lastRenderedPageBreak" };
            foreach (var c in p.Elements().Where(c => c.Name != W + "pPr"))
            {
                if (c.Name == W + "r" && c.Elements().All(x => plain.Contains(x.Name.LocalName))) ReadRun(q, c);
                else if (keepRaw) q.Items.Add(new RawInline { Xml = c });
                else foreach (var r in c.Name == W + "r" ? new[] { c } : c.Descendants(W + "r")) ReadRun(q, r);
            }
            return q;
        }

        private static void ReadRun(Paragraph q, XElement r)
        {
            var f = ReadFmt(r.Element(W + "rPr"));
            var text = new StringBuilder();
            foreach (var c in r.Elements())
            {
                var n = c.Name.LocalName;
                // A column break (w:br of type column) falls into the next branch and is read as
                // the line-break character 11, whereas Word's text shows it as character 14.
                if (n == "t") text.Append(c.Value);
                else if (n == "tab") text.Append('\t');
                else if (n == "cr" || (n == "br" && (string)c.Attribute(W + "type") != "page")) text.Append('\v');
                else if (n == "br")
                {
                    if (text.Length > 0) q.Items.Add(new TextRun(text.ToString(), f));
                    text.Clear();
                    q.Items.Add(new PageBreak());
                }
            }
            if (text.Length > 0) q.Items.Add(new TextRun(text.ToString(), f));
        }

        private static Fmt ReadFmt(XElement rpr)
        {
            var f = new Fmt();
            if (rpr == null) return f;
            f.StyleId = Val(rpr.Element(W + "rStyle"));
            f.Bold = OnOff(rpr.Element(W + "b"));
            f.Italic = OnOff(rpr.Element(W + "i"));
            f.Strike = OnOff(rpr.Element(W + "strike"));
            f.Size = Number(Val(rpr.Element(W + "sz"))) / 2f;
            var u = Val(rpr.Element(W + "u"));
            // Underline kinds missing from UnderlineNames, such as wave or dash, are read as
            // single (1), and RPr writes single back. Word reports their own values, for example
            // wdUnderlineWavy (11).
            if (u != null) f.Underline = UnderlineNames.Where(x => x.Value == u).Select(x => (int?)x.Key).FirstOrDefault() ?? 1;
            var color = Val(rpr.Element(W + "color"));
            if (color != null && int.TryParse(color, NumberStyles.HexNumber, CultureInfo.InvariantCulture, out var rgb))
                f.Color = ((rgb >> 16) & 0xFF) | (rgb & 0xFF00) | ((rgb & 0xFF) << 16);
            else if (color == "auto") f.Color = (int)WdColor.wdColorAutomatic;
            return f;
        }

        /// <summary>The paragraphs a file brings when inserted: those of a Word package (text and styles the
        /// document knows), or the text of an HTML or plain text file, formatted like <paramref name="model"/>.</summary>
        internal static List<Paragraph> ReadInsertedFile(Document d, string file, Paragraph model)
        {
            if (!File.Exists(file)) throw Application.Error("Word cannot find the file " + file + ".");
            var head = new byte[4];
            using (var s = File.OpenRead(file)) s.Read(head, 0, 4);
            if (head[0] == 0x50 && head[1] == 0x4B)
            {
                var parts = ReadPackage(file);
                var body = ReadXml(parts, MainPartName(parts))?.Root?.Element(W + "body")
                    ?? throw Application.Error("The file " + file + " is not a Word document.");
                // Only the text of the package's paragraphs arrives, paragraphs in table cells
                // included. Tables therefore become plain paragraphs, pictures, fields and links
                // are lost, and styles the document lacks are dropped. Word's InsertFile keeps
                // tables, pictures and fields, and brings the missing styles in.
                var list = body.Descendants(W + "p").Select(p => ReadParagraph(d, p, false)).ToList();
                foreach (var p in list.Where(p => d.StyleList.All(s => s.Id != p.StyleId))) p.StyleId = null;
                return list;
            }
            // Word's InsertFile reads Word 97-2003 .doc files, but here they throw.
            if (head[0] == 0xD0 && head[1] == 0xCF && head[2] == 0x11 && head[3] == 0xE0)
                throw Application.Error("This stand-in for Word cannot read Word 97-2003 (.doc) files such as " + file + ".");
            var text = File.ReadAllText(file);
            if (Regex.IsMatch(Path.GetExtension(file), @"^\.x?html?$", RegexOptions.IgnoreCase) || text.TrimStart().StartsWith("<"))
                return FromHtml(d, text, model);
            return text.Replace("\r\n", "\n").TrimEnd('\n').Split('\n').Select(line =>
            {
                var p = model.CloneFormat();
                if (line.Length > 0) p.Items.Add(new TextRun(line, model.Mark));
                return p;
            }).ToList();
        }

        /// <summary>HTML as paragraphs: block elements and line breaks end paragraphs, b/strong, i/em and u
        /// format the text, and img inserts pictures found on disk.</summary>
        private static List<Paragraph> FromHtml(Document d, string html, Paragraph model)
        {
            // Word's HTML import keeps tables, lists, headings (as Heading styles), links and
            // fonts. Here tags only end paragraphs or set bold, italic and underline, table cells
            // are joined by tabs, and every paragraph takes the model's format.
            html = Regex.Replace(html, @"<!--.*?-->|<[!?][^>]*>|<(head|script|style)\b.*?</\1\s*>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            var list = new List<Paragraph>();
            Paragraph cur = null;
            int bold = 0, italic = 0, underline = 0;
            Paragraph Current()
            {
                if (cur == null) list.Add(cur = model.CloneFormat());
                return cur;
            }
            foreach (Match m in Regex.Matches(html, @"<(/?)([a-zA-Z][a-zA-Z0-9]*)([^>]*)>|[^<]+"))
            {
                if (!m.Groups[2].Success)
                {
                    var text = WebUtility.HtmlDecode(Regex.Replace(m.Value, @"\s+", " "));
                    if (cur == null) text = text.TrimStart();
                    if (text.Length == 0) continue;
                    var f = model.Mark.Clone();
                    if (bold > 0) f.Bold = true;
                    if (italic > 0) f.Italic = true;
                    if (underline > 0) f.Underline = 1;
                    Current().Items.Add(new TextRun(text, f));
                    continue;
                }
                int step = m.Groups[1].Length > 0 ? -1 : m.Groups[3].Value.EndsWith("/") ? 0 : 1;
                switch (m.Groups[2].Value.ToLowerInvariant())
                {
                    case "b": case "strong": bold += step; break;
                    case "i": case "em": italic += step; break;
                    case "u": underline += step; break;
                    case "br": Current(); cur = null; break;
                    case "td": case "th": if (step < 0 && cur != null) cur.Items.Add(new TextRun("\t", model.Mark)); break;
                    case "img":
                        var src = Regex.Match(m.Groups[3].Value, "src\\s*=\\s*[\"']([^\"']*)[\"']", RegexOptions.IgnoreCase).Groups[1].Value;
                        src = WebUtility.HtmlDecode(src);
                        if (Uri.TryCreate(src, UriKind.Absolute, out var uri) && uri.IsFile) src = uri.LocalPath;
                        if (src.Length > 0 && File.Exists(src)) Current().Items.Add(InlineShapes.Picture(d, src, false, true));
                        break;
                    case "p": case "div": case "li": case "tr": case "table": case "ul": case "ol": case "blockquote": case "pre": case "hr":
                    case "h1": case "h2": case "h3": case "h4": case "h5": case "h6":
                        cur = null;
                        break;
                }
            }
            return list;
        }

        // ---- writing ------------------------------------------------------------------------------

        /// <summary>The document body as it would be saved, to tell whether anything changed since the last save.</summary>
        internal static string Snapshot(Document d) => new Writer(d).Body().ToString(SaveOptions.DisableFormatting);

        internal static void Save(Document d, string file)
        {
            var w = new Writer(d);
            var root = new XElement(d.TemplateRoot.Name, d.TemplateRoot.Attributes(), w.Body());
            foreach (var (prefix, ns) in new[] { ("w", W), ("r", R), ("wp", WP), ("a", A), ("pic", PIC), ("v", V), ("o", O) })
                if (!root.Attributes().Any(a => a.IsNamespaceDeclaration && (a.Value == ns.NamespaceName || a.Name.LocalName == prefix)))
                    root.Add(new XAttribute(XNamespace.Xmlns + prefix, ns.NamespaceName));

            var types = ReadXml(d.Parts, ContentTypesPart).Root;
            var main = types.Elements(CT + "Override").FirstOrDefault(e => string.Equals((string)e.Attribute("PartName"), "/" + d.MainPart, StringComparison.OrdinalIgnoreCase));
            main?.SetAttributeValue("ContentType", ((string)main.Attribute("ContentType")).Replace(".template.main+xml", ".document.main+xml"));
            foreach (var t in w.Defaults)
                if (!types.Elements(CT + "Default").Any(e => string.Equals((string)e.Attribute("Extension"), t.Key, StringComparison.OrdinalIgnoreCase)))
                    types.AddFirst(new XElement(CT + "Default", new XAttribute("Extension", t.Key), new XAttribute("ContentType", t.Value)));

            // All other parts, including any document properties under docProps, are copied from
            // the template unchanged; Word sets properties such as the last-saved time when it
            // saves.
            var parts = new Dictionary<string, byte[]>(d.Parts, StringComparer.OrdinalIgnoreCase)
            {
                [ContentTypesPart] = Bytes(types),
                [d.MainPart] = Bytes(root),
                [RelsName(d.MainPart)] = Bytes(w.Rels),
            };
            foreach (var p in w.NewParts) parts[p.Key] = p.Value;
            using (var zip = new ZipArchive(File.Create(file), ZipArchiveMode.Create))
                foreach (var p in parts.OrderBy(p => p.Key == ContentTypesPart ? 0 : 1))
                    using (var s = zip.CreateEntry(p.Key).Open()) s.Write(p.Value, 0, p.Value.Length);
        }

        private static byte[] Bytes(XElement root) =>
            new UTF8Encoding(false).GetBytes("<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>\r\n" + root.ToString(SaveOptions.DisableFormatting));

        private static int Twips(float points) => (int)Math.Round(points * 20);

        private static long Emu(float points) => (long)Math.Round(points * 12700);

        private static string Text(float f) => f.ToString(CultureInfo.InvariantCulture);

        private static XElement El(string name, string val) => new XElement(W + name, new XAttribute(W + "val", val));

        /// <summary>Word colours are red + green*256 + blue*65536; negative values (automatic, theme) are "auto".</summary>
        private static string Hex(int c) => c < 0 ? "auto" : $"{c & 0xFF:X2}{(c >> 8) & 0xFF:X2}{(c >> 16) & 0xFF:X2}";

        private sealed class Writer
        {
            private readonly Document d;
            private readonly string folder;
            internal readonly XElement Rels;
            internal readonly Dictionary<string, byte[]> NewParts = new Dictionary<string, byte[]>(StringComparer.OrdinalIgnoreCase);
            internal readonly Dictionary<string, string> Defaults = new Dictionary<string, string>();
            private List<(string Text, string StyleId)> toc;
            private int relCount, shapeCount;

            internal Writer(Document d)
            {
                this.d = d;
                folder = Folder(d.MainPart);
                Rels = ReadXml(d.Parts, RelsName(d.MainPart))?.Root ?? new XElement(PR + "Relationships");
            }

            internal XElement Body()
            {
                // Entries are plain text with no page numbers, tab leaders or hyperlinks, although
                // the instruction asks for \h; Word writes each entry with its page number. Where
                // the template has no "toc N" style, the entry gets no style, while Word applies
                // its built-in TOC styles.
                toc = d.AllParagraphs().Select(p => (p, Level(p.StyleId))).Where(x => x.Item2 >= 0 && x.Item2 < 9 && x.p.PlainText.Trim().Length > 0)
                    .Select(x => (x.p.PlainText.Trim(), d.StyleList.FirstOrDefault(s => s.XmlName.Equals("toc " + (x.Item2 + 1), StringComparison.OrdinalIgnoreCase))?.Id))
                    .ToList();
                return new XElement(W + "body", d.Body.Blocks.SelectMany(Block), new XElement(d.FinalSectPr));
            }

            /// <summary>Outline level (0 = Heading 1) a paragraph style gives, following basedOn; -1 for body text.</summary>
            private int Level(string styleId)
            {
                var s = d.StyleList.FirstOrDefault(x => x.Id == styleId) ?? d.StyleList.FirstOrDefault(x => x.IsDefault && x.Type != WdStyleType.wdStyleTypeCharacter && x.Type != WdStyleType.wdStyleTypeTable && x.Type != WdStyleType.wdStyleTypeList);
                for (int depth = 0; s != null && depth < 20; depth++, s = d.StyleList.FirstOrDefault(x => x.Id == s.BasedOn))
                    if (s.OutlineLevel != null) return s.OutlineLevel.Value;
                return -1;
            }

            private IEnumerable<XElement> Block(object b) =>
                b is Paragraph p ? Para(p) : b is Table t ? new[] { Tbl(t) } : new[] { new XElement(((RawBlock)b).Xml) };

            private static XElement PPr(string styleId, Paragraph p)
            {
                var e = new XElement(W + "pPr",
                    styleId != null ? El("pStyle", styleId) : null,
                    p?.Before != null || p?.After != null ? new XElement(W + "spacing", p.Before != null ? new XAttribute(W + "before", Twips(p.Before.Value)) : null,
                        p.After != null ? new XAttribute(W + "after", Twips(p.After.Value)) : null) : null,
                    p?.Indent != null ? new XElement(W + "ind", new XAttribute(W + "left", Twips(p.Indent.Value))) : null,
                    p?.Align >= 0 && p.Align < Justification.Length ? El("jc", Justification[p.Align.Value]) : null,
                    p != null ? RPr(p.Mark) : null);
                return e.HasElements ? e : null;
            }

            private static XElement RPr(Fmt f)
            {
                XElement Flag(string name, bool? on) => on == null ? null : on.Value ? new XElement(W + name) : El(name, "0");
                var e = new XElement(W + "rPr",
                    f.StyleId != null ? El("rStyle", f.StyleId) : null,
                    Flag("b", f.Bold), Flag("i", f.Italic), Flag("strike", f.Strike),
                    f.Color != null ? El("color", Hex(f.Color.Value)) : null,
                    f.Size != null ? new[] { El("sz", Text((float)Math.Round(f.Size.Value * 2))), El("szCs", Text((float)Math.Round(f.Size.Value * 2))) } : null,
                    f.Underline != null ? El("u", UnderlineNames.TryGetValue(f.Underline.Value, out var u) ? u : "single") : null);
                return e.HasElements ? e : null;
            }

            private static XElement Run(string text, Fmt f)
            {
                var r = new XElement(W + "r", RPr(f));
                var t = new StringBuilder();
                void Flush()
                {
                    if (t.Length > 0) r.Add(new XElement(W + "t", new XAttribute(XNamespace.Xml + "space", "preserve"), t.ToString()));
                    t.Clear();
                }
                foreach (var c in text)
                {
                    if (c == '\t') { Flush(); r.Add(new XElement(W + "tab")); }
                    else if (c == '\v' || c == '\n') { Flush(); r.Add(new XElement(W + "br")); }
                    else if (XmlConvert.IsXmlChar(c) || char.IsSurrogate(c)) t.Append(c);
                }
                Flush();
                return r;
            }

            /// <summary>
            /// The begin mark is flagged dirty, which marks the field for updating (and so for
            /// filling in page numbers) the next time Word opens the file.
            /// </summary>
            private static XElement FieldChar(string type) =>
                new XElement(W + "r", new XElement(W + "fldChar", new XAttribute(W + "fldCharType", type), type == "begin" ? new XAttribute(W + "dirty", "true") : null));

            /// <summary>One model paragraph; a table-of-contents field in it spreads over one paragraph per entry.</summary>
            private IEnumerable<XElement> Para(Paragraph p)
            {
                var cur = new XElement(W + "p", PPr(p.StyleId, p));
                for (int i = 0; i < p.Items.Count; i++)
                {
                    switch (p.Items[i])
                    {
                        case TextRun r: cur.Add(Run(r.Text, r.F)); break;
                        case PageBreak _: cur.Add(new XElement(W + "r", new XElement(W + "br", new XAttribute(W + "type", "page")))); break;
                        case RawInline raw: cur.Add(new XElement(raw.Xml)); break;
                        case InlineShape s: cur.Add(s.ProgId != null ? Ole(s) : Picture(s)); break;
                        case TocField field:
                            if (cur.Elements().Any(e => e.Name != W + "pPr")) yield return cur;
                            var entries = toc.Count > 0 ? toc : new List<(string Text, string StyleId)> { ("No table of contents entries found.", p.StyleId) };
                            for (int k = 0; k < entries.Count; k++)
                            {
                                cur = new XElement(W + "p", PPr(entries[k].StyleId, null));
                                if (k == 0) cur.Add(FieldChar("begin"), new XElement(W + "r", new XElement(W + "instrText", new XAttribute(XNamespace.Xml + "space", "preserve"), field.Instruction)), FieldChar("separate"));
                                cur.Add(Run(entries[k].Text, new Fmt()));
                                if (k < entries.Count - 1) yield return cur;
                            }
                            cur.Add(FieldChar("end"));
                            if (i < p.Items.Count - 1 || p.SectPr != null)
                            {
                                yield return cur;
                                cur = new XElement(W + "p", PPr(p.StyleId, p));
                            }
                            break;
                    }
                }
                if (p.SectPr != null)
                {
                    if (cur.Element(W + "pPr") == null) cur.AddFirst(new XElement(W + "pPr"));
                    cur.Element(W + "pPr").Add(new XElement(p.SectPr));
                }
                yield return cur;
            }

            private XElement Tbl(Table t)
            {
                var first = t.RowList[0];
                int cols = t.RowList.Max(r => r.CellList.Count);
                XElement Indent(float points) => new XElement(W + "tblInd", new XAttribute(W + "w", Twips(points)), new XAttribute(W + "type", "dxa"));
                XElement Border(string side, int? style, int? color) => style == null ? null
                    : new XElement(W + side, new XAttribute(W + "val", style == 0 ? "nil" : "single"), new XAttribute(W + "sz", 4),
                        new XAttribute(W + "space", 0), new XAttribute(W + "color", color != null ? Hex(color.Value) : "auto"));
                var borders = new XElement(W + "tblBorders",
                    Border("top", t.OutsideStyle, t.OutsideColor), Border("left", t.OutsideStyle, t.OutsideColor),
                    Border("bottom", t.OutsideStyle, t.OutsideColor), Border("right", t.OutsideStyle, t.OutsideColor),
                    Border("insideH", t.InsideStyle, t.InsideColor), Border("insideV", t.InsideStyle, t.InsideColor));
                var width = t.WidthType == 2 ? new XElement(W + "tblW", new XAttribute(W + "w", (int)Math.Round(t.Width * 50)), new XAttribute(W + "type", "pct"))
                    : t.WidthType == 3 ? new XElement(W + "tblW", new XAttribute(W + "w", Twips(t.Width)), new XAttribute(W + "type", "dxa"))
                    : new XElement(W + "tblW", new XAttribute(W + "w", 0), new XAttribute(W + "type", "auto"));
                return new XElement(W + "tbl",
                    new XElement(W + "tblPr", t.StyleId != null ? El("tblStyle", t.StyleId) : null, width,
                        first.Indent != 0 ? Indent(first.Indent) : null, borders.HasElements ? borders : null),
                    new XElement(W + "tblGrid", Enumerable.Range(0, cols).Select(c =>
                        new XElement(W + "gridCol", new XAttribute(W + "w", Twips(first.CellList.ElementAtOrDefault(c)?.Width ?? d.TextWidth / cols))))),
                    t.RowList.Select(r => new XElement(W + "tr",
                        r.Indent != first.Indent ? new XElement(W + "tblPrEx", Indent(r.Indent)) : null,
                        r.Height != null ? new XElement(W + "trPr", new XElement(W + "trHeight", new XAttribute(W + "val", Twips(r.Height.Value)),
                            new XAttribute(W + "hRule", r.HeightRule == 2 ? "exact" : r.HeightRule == 1 ? "atLeast" : "auto"))) : null,
                        r.CellList.Select(c => new XElement(W + "tc",
                            new XElement(W + "tcPr",
                                c.Width != null ? new XElement(W + "tcW", new XAttribute(W + "w", Twips(c.Width.Value)), new XAttribute(W + "type", "dxa"))
                                    : new XElement(W + "tcW", new XAttribute(W + "w", 0), new XAttribute(W + "type", "auto")),
                                c.Fill != null ? new XElement(W + "shd", new XAttribute(W + "val", "clear"), new XAttribute(W + "color", "auto"), new XAttribute(W + "fill", Hex(c.Fill.Value))) : null,
                                c.VAlign != null ? El("vAlign", c.VAlign == 1 ? "center" : c.VAlign == 3 ? "bottom" : "top") : null),
                            c.Body.Blocks.SelectMany(Block))))));
            }

            private string AddPart(string stem, string ext, byte[] data, string contentType)
            {
                string name;
                int n = 0;
                do name = folder + stem + (++n) + "." + ext; while (d.Parts.ContainsKey(name) || NewParts.ContainsKey(name));
                NewParts[name] = data;
                Defaults[ext] = contentType;
                return name.Substring(folder.Length);
            }

            private string AddRelationship(string type, string target, bool external)
            {
                string id;
                do id = "rIdWx" + (++relCount); while (Rels.Elements().Any(e => (string)e.Attribute("Id") == id));
                Rels.Add(new XElement(PR + "Relationship", new XAttribute("Id", id),
                    new XAttribute("Type", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/" + type),
                    new XAttribute("Target", target), external ? new XAttribute("TargetMode", "External") : null));
                return id;
            }

            private XElement Picture(InlineShape s)
            {
                var embed = s.SaveWith ? AddRelationship("image", AddPart("media/image", s.Extension, s.Data, s.ContentType), false) : null;
                var link = s.Linked ? AddRelationship("image", new Uri(s.Source).AbsoluteUri, true) : null;
                long cx = Emu(s.W), cy = Emu(s.H);
                int id = ++shapeCount;
                var extent = new XElement(WP + "extent", new XAttribute("cx", cx), new XAttribute("cy", cy));
                var docPr = new XElement(WP + "docPr", new XAttribute("id", id), new XAttribute("name", "Picture " + id));
                var graphic = new XElement(A + "graphic", new XElement(A + "graphicData", new XAttribute("uri", PIC.NamespaceName),
                    new XElement(PIC + "pic",
                        new XElement(PIC + "nvPicPr", new XElement(PIC + "cNvPr", new XAttribute("id", 0), new XAttribute("name", Path.GetFileName(s.Source))), new XElement(PIC + "cNvPicPr")),
                        new XElement(PIC + "blipFill",
                            new XElement(A + "blip", embed != null ? new XAttribute(R + "embed", embed) : null, link != null ? new XAttribute(R + "link", link) : null),
                            new XElement(A + "stretch", new XElement(A + "fillRect"))),
                        new XElement(PIC + "spPr",
                            new XElement(A + "xfrm", new XElement(A + "off", new XAttribute("x", 0), new XAttribute("y", 0)), new XElement(A + "ext", new XAttribute("cx", cx), new XAttribute("cy", cy))),
                            new XElement(A + "prstGeom", new XAttribute("prst", "rect"), new XElement(A + "avLst"))))));
                XElement frame;
                if (!s.Floating)
                    frame = new XElement(WP + "inline", extent, docPr, new XElement(WP + "cNvGraphicFramePr"), graphic);
                else
                {
                    // wdWrapSquare 0, wdWrapTight 1, wdWrapThrough 2, wdWrapTopBottom 4; in front of (3) or behind (5) the text otherwise.
                    var polygon = new XElement(WP + "wrapPolygon", new XAttribute("edited", 0), new XElement(WP + "start", new XAttribute("x", 0), new XAttribute("y", 0)),
                        new[] { (0, 21600), (21600, 21600), (21600, 0), (0, 0) }.Select(pt => new XElement(WP + "lineTo", new XAttribute("x", pt.Item1), new XAttribute("y", pt.Item2))));
                    var wrap = s.Wrap == 0 ? new XElement(WP + "wrapSquare", new XAttribute("wrapText", "bothSides"))
                        : s.Wrap == 1 ? new XElement(WP + "wrapTight", new XAttribute("wrapText", "bothSides"), polygon)
                        : s.Wrap == 2 ? new XElement(WP + "wrapThrough", new XAttribute("wrapText", "bothSides"), polygon)
                        : s.Wrap == 4 ? new XElement(WP + "wrapTopAndBottom") : new XElement(WP + "wrapNone");
                    frame = new XElement(WP + "anchor",
                        new XAttribute("distT", 0), new XAttribute("distB", 0), new XAttribute("distL", 114300), new XAttribute("distR", 114300),
                        new XAttribute("simplePos", 0), new XAttribute("relativeHeight", 251658240 + id), new XAttribute("behindDoc", s.Wrap == 5 ? 1 : 0),
                        new XAttribute("locked", 0), new XAttribute("layoutInCell", 1), new XAttribute("allowOverlap", 1),
                        new XElement(WP + "simplePos", new XAttribute("x", 0), new XAttribute("y", 0)),
                        new XElement(WP + "positionH", new XAttribute("relativeFrom", "column"), new XElement(WP + "posOffset", 0)),
                        new XElement(WP + "positionV", new XAttribute("relativeFrom", "paragraph"), new XElement(WP + "posOffset", 0)),
                        extent, new XElement(WP + "effectExtent", new XAttribute("l", 0), new XAttribute("t", 0), new XAttribute("r", 0), new XAttribute("b", 0)),
                        wrap, docPr, new XElement(WP + "cNvGraphicFramePr"), graphic);
                }
                return new XElement(W + "r", new XElement(W + "drawing", frame));
            }

            /// <summary>An embedded object: Office Open XML files go in as packages, others as OLE object data.</summary>
            private XElement Ole(InlineShape s)
            {
                // The object is written without the preview picture (v:imagedata) that Word stores
                // with an embedded object, so Word may show it blank until it is activated.
                bool package = PackageTypes.TryGetValue(s.Extension, out var type);
                var part = package ? AddPart("embeddings/Package", s.Extension, s.Data, type)
                    : AddPart("embeddings/oleObject", "bin", s.Data, "application/vnd.openxmlformats-officedocument.oleObject");
                var rid = AddRelationship(package ? "package" : "oleObject", part, false);
                var shapeId = "_x0000_i" + (1024 + ++shapeCount);
                return new XElement(W + "r", new XElement(W + "object",
                    new XAttribute(W + "dxaOrig", Twips(s.W)), new XAttribute(W + "dyaOrig", Twips(s.H)),
                    new XElement(V + "shape", new XAttribute("id", shapeId), new XAttribute("style", "width:" + Text(s.W) + "pt;height:" + Text(s.H) + "pt"), new XAttribute(O + "ole", "")),
                    new XElement(O + "OLEObject", new XAttribute("Type", "Embed"), new XAttribute("ProgID", s.ProgId), new XAttribute("ShapeID", shapeId),
                        new XAttribute("DrawAspect", s.Icon ? "Icon" : "Content"), new XAttribute("ObjectID", "_" + (1000000000 + shapeCount)), new XAttribute(R + "id", rid))));
            }
        }
    }
}
