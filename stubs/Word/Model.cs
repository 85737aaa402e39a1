// Stand-in for Microsoft Word's document content objects (Microsoft.Office.Interop.Word): Paragraph(s),
// Style(s), Section(s) and PageSetup, over a small in-memory model of the body (paragraphs holding text
// runs, pictures, breaks and fields; tables; section properties).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Xml.Linq;

namespace Microsoft.Office.Interop.Word
{
    /// <summary>A list of blocks (Paragraph, Table or RawBlock): the document body or one table cell.</summary>
    internal sealed class Story
    {
        internal readonly List<object> Blocks = new List<object>();
        internal readonly Cell Cell;
        internal Story(Cell cell) { Cell = cell; }

        internal void Insert(int index, object block)
        {
            if (block is Paragraph p) p.Owner = this;
            if (block is Table t) t.Owner = this;
            Blocks.Insert(index, block);
        }

        internal void InsertBefore(object before, object block) => Insert(Blocks.IndexOf(before), block);

        internal void Add(object block) => Insert(Blocks.Count, block);

        internal IEnumerable<Paragraph> AllParagraphs()
        {
            foreach (var b in Blocks)
            {
                if (b is Paragraph p) yield return p;
                else if (b is Table t)
                    foreach (var r in t.RowList) foreach (var c in r.CellList) foreach (var q in c.Body.AllParagraphs()) yield return q;
            }
        }
    }

    /// <summary>Body-level XML kept as it was in the template (a table, content control, ...).</summary>
    internal sealed class RawBlock { internal XElement Xml; }

    /// <summary>Run content kept as it was in the template (a field, bookmark, drawing, ...).</summary>
    internal sealed class RawInline { internal XElement Xml; }

    internal sealed class PageBreak { }

    internal sealed class TocField { internal string Instruction = " TOC \\o \"1-9\" \\h \\z "; }

    /// <summary>Direct character formatting; null means "as the style says".</summary>
    internal sealed class Fmt
    {
        internal float? Size;
        internal bool? Bold, Italic, Strike;
        internal int? Underline, Color;
        internal string StyleId;
        internal Fmt Clone() => (Fmt)MemberwiseClone();
    }

    internal sealed class TextRun
    {
        internal string Text;
        internal Fmt F;
        internal TextRun(string text, Fmt f) { Text = text; F = f.Clone(); }
    }

    public class Paragraph
    {
        internal readonly Document Doc;
        internal Story Owner;
        internal readonly List<object> Items = new List<object>();
        internal string StyleId;
        internal float? Indent, Before, After;
        internal int? Align;
        internal XElement SectPr;
        internal Fmt Mark = new Fmt();

        internal Paragraph(Document doc) { Doc = doc; }

        /// <summary>A new empty paragraph with this one's paragraph and mark formatting, as when Word inserts a paragraph mark.</summary>
        internal Paragraph CloneFormat() => new Paragraph(Doc) { StyleId = StyleId, Indent = Indent, Before = Before, After = After, Align = Align, Mark = Mark.Clone() };

        internal string PlainText => string.Concat(Items.OfType<TextRun>().Select(r => r.Text));

        public Range Range => new Range(Doc, this);

        public float LeftIndent { set => Indent = value; }

        public object Style { set => Range.Style = value; }
    }

    public class Paragraphs
    {
        private readonly Document d;
        internal Paragraphs(Document d) { this.d = d; }

        [IndexerName("Item")]
        public Paragraph this[int Index] => d.AllParagraphs().ElementAtOrDefault(Index - 1)
            ?? throw Application.Error("The requested member of the collection does not exist (paragraph " + Index + ").");

        /// <summary>Appends an empty paragraph at the end of the document, formatted like the paragraph before it.</summary>
        public Paragraph Add()
        {
            var last = d.Body.Blocks.LastOrDefault() as Paragraph;
            var p = last != null ? last.CloneFormat() : new Paragraph(d);
            d.Body.Add(p);
            return p;
        }
    }

    public class Style
    {
        internal string Id, XmlName, BasedOn;
        internal int? OutlineLevel;
        internal bool IsDefault;
        public string NameLocal { get; internal set; }
        public WdStyleType Type { get; internal set; }
    }

    public class Styles : IEnumerable
    {
        private readonly Document d;
        private readonly List<Style> list;
        internal Styles(Document d) { this.d = d; list = d.StyleList; }

        /// <summary>By 1-based position or by name, as Word's Styles(index) does.</summary>
        [IndexerName("Item")]
        public Style this[object Index]
        {
            get
            {
                if (Index is int || Index is short || Index is long)
                {
                    int i = Convert.ToInt32(Index);
                    if (i < 1 || i > list.Count) throw Application.Error("The requested member of the collection does not exist.");
                    return list[i - 1];
                }
                return d.FindStyle(Index);
            }
        }

        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Section
    {
        internal readonly XElement SectPr;
        internal Section(XElement sectPr) { SectPr = sectPr; }
        public PageSetup PageSetup => new PageSetup(SectPr);
    }

    public class Sections
    {
        private readonly Document d;
        private readonly List<Section> list;

        internal Sections(Document d, List<Section> only)
        {
            this.d = d;
            list = only ?? All(d);
        }

        internal static List<Section> All(Document d)
        {
            var all = d.Body.Blocks.OfType<Paragraph>().Where(p => p.SectPr != null).Select(p => new Section(p.SectPr)).ToList();
            all.Add(new Section(d.FinalSectPr));
            return all;
        }

        /// <summary>0-based number of the section that holds a paragraph.</summary>
        internal static int IndexOf(Document d, Paragraph p)
        {
            object top = p;
            while (top is Paragraph q && q.Owner?.Cell != null) top = q.Owner.Cell.Row.Table;
            int n = 0;
            foreach (var b in d.Body.Blocks)
            {
                if (b == top) return n;
                if (b is Paragraph x && x.SectPr != null) n++;
            }
            return n;
        }

        [IndexerName("Item")]
        public Section this[int Index] => Index >= 1 && Index <= list.Count ? list[Index - 1]
            : throw Application.Error("The requested member of the collection does not exist.");

        /// <summary>Ends the current last section at the end of the document (a next-page section break) and starts a new one.</summary>
        public Section Add()
        {
            var last = d.Body.Blocks.LastOrDefault() as Paragraph;
            if (last == null) { last = new Paragraph(d); d.Body.Add(last); }
            last.SectPr = new XElement(d.FinalSectPr);
            d.Body.Add(last.CloneFormat());
            return new Section(d.FinalSectPr);
        }
    }

    /// <summary>Page size and margins of a section, read from its w:sectPr (twentieths of a point).</summary>
    public class PageSetup
    {
        private readonly XElement s;
        internal PageSetup(XElement sectPr) { s = sectPr; }

        private float Get(string element, string attribute, float fallback)
        {
            var a = s?.Element(Ooxml.W + element)?.Attribute(Ooxml.W + attribute);
            return a != null && float.TryParse(a.Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out var v) ? v / 20f : fallback;
        }

        public float PageWidth => Get("pgSz", "w", 612);
        public float PageHeight => Get("pgSz", "h", 792);
        public float LeftMargin => Get("pgMar", "left", 72);
        public float RightMargin => Get("pgMar", "right", 72);
        public float TopMargin => Get("pgMar", "top", 72);
        public float BottomMargin => Get("pgMar", "bottom", 72);
    }
}
