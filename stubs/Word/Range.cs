// Stand-in for Microsoft Word's Range, Font, ParagraphFormat and Find objects
// (Microsoft.Office.Interop.Word): a range is a paragraph, part of one, an insertion point, a set of table
// cells or the whole body, and edits the document model in place.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace Microsoft.Office.Interop.Word
{
    public class Range
    {
        internal readonly Document Doc;
        private List<Paragraph> ps;      // paragraph ranges
        private List<Cell> cells;        // cell, row and table ranges
        private bool content;            // the whole body
        private List<object> span;       // only these items of ps[0]
        private bool collapsed;          // an insertion point in ps[0] ...
        private object at;               // ... before this item (null: at its end)

        internal Range(Document d, Paragraph p) { Doc = d; ps = new List<Paragraph> { p }; }
        internal Range(Document d, IEnumerable<Cell> cells) { Doc = d; this.cells = cells.ToList(); }
        internal Range(Document d) { Doc = d; content = true; }
        internal static Range Of(Document d, Paragraph p, object item) => new Range(d, p) { span = new List<object> { item } };

        internal List<Paragraph> Paras() =>
            cells != null ? cells.SelectMany(c => c.Body.AllParagraphs()).ToList() : content ? Doc.AllParagraphs().ToList() : ps;

        internal IEnumerable<object> Items() =>
            collapsed ? Enumerable.Empty<object>() : span ?? Paras().SelectMany(p => p.Items);

        /// <summary>Character formatting reached by the range: its runs, and for whole paragraphs their marks.</summary>
        internal IEnumerable<Fmt> Formats() =>
            collapsed ? Enumerable.Empty<Fmt>()
            : span != null ? span.OfType<TextRun>().Select(r => r.F)
            : Paras().SelectMany(p => p.Items.OfType<TextRun>().Select(r => r.F).Concat(new[] { p.Mark }));

        /// <summary>Where text goes when it is inserted at the start of the range.</summary>
        internal Paragraph Point(out int index)
        {
            var p = Paras()[0];
            var first = collapsed ? at : span?.FirstOrDefault();
            index = collapsed && at == null ? p.Items.Count : Math.Max(0, first == null ? 0 : p.Items.IndexOf(first));
            return p;
        }

        /// <summary>Deletes what the range holds, as typing over it would, and returns where new content goes.</summary>
        private Paragraph Clear(out int index)
        {
            if (cells != null)
            {
                foreach (var c in cells) c.Reset();
                index = 0;
                return (Paragraph)cells[0].Body.Blocks[0];
            }
            if (content) throw new NotSupportedException("This stand-in for Word cannot replace the whole document's content.");
            if (collapsed) return Point(out index);
            var p = ps[0];
            if (span != null)
            {
                index = Math.Max(0, p.Items.IndexOf(span.FirstOrDefault()));
                foreach (var x in span) p.Items.Remove(x);
                return p;
            }
            foreach (var q in ps.Skip(1)) q.Owner.Blocks.Remove(q);
            p.Items.Clear();
            index = 0;
            // A whole paragraph includes its mark. Deleting it joins what follows to the next paragraph,
            // except at the end of the document or cell, and before a table, where Word keeps the mark.
            var blocks = p.Owner.Blocks;
            int i = blocks.IndexOf(p);
            if (i + 1 < blocks.Count && blocks[i + 1] is Paragraph next && p.SectPr == null)
            {
                blocks.RemoveAt(i);
                return next;
            }
            return p;
        }

        /// <summary>Replaces the range's text; the range then spans the new text.</summary>
        public string Text
        {
            set
            {
                var p = Clear(out int index);
                var paras = InsertText(p, index, value ?? "", out var runs);
                if (cells != null) return;
                content = false;
                ps = paras;
                collapsed = paras.Count == 1 && runs.Count == 0;
                at = collapsed && index < p.Items.Count ? p.Items[index] : null;
                span = paras.Count == 1 && runs.Count > 0 ? runs : null;
            }
        }

        /// <summary>Inserts text at a position; each CR or LF ends a paragraph, as a paragraph mark does in Word.</summary>
        internal static List<Paragraph> InsertText(Paragraph p, int index, string text, out List<object> runs)
        {
            var lines = text.Replace("\r\n", "\r").Replace('\n', '\r').Split('\r');
            var f = (index > 0 ? p.Items[index - 1] as TextRun : null)?.F
                    ?? p.Items.Skip(index).OfType<TextRun>().FirstOrDefault()?.F ?? p.Mark;
            var paras = new List<Paragraph>();
            for (int k = 0; k < lines.Length - 1; k++)
            {
                var np = p.CloneFormat();
                np.Items.AddRange(p.Items.Take(index));
                p.Items.RemoveRange(0, index);
                index = 0;
                if (lines[k].Length > 0) np.Items.Add(new TextRun(lines[k], f));
                p.Owner.InsertBefore(p, np);
                paras.Add(np);
            }
            paras.Add(p);
            runs = new List<object>();
            if (lines[lines.Length - 1].Length > 0)
            {
                var r = new TextRun(lines[lines.Length - 1], f);
                p.Items.Insert(index, r);
                runs.Add(r);
            }
            return paras;
        }

        public Font Font => new Font(this);
        public ParagraphFormat ParagraphFormat => new ParagraphFormat(this);
        public InlineShapes InlineShapes => new InlineShapes(Doc, this);
        public Find Find => new Find(this);

        /// <summary>The sections the range lies in.</summary>
        public Sections Sections
        {
            get
            {
                var all = Sections.All(Doc);
                var paras = Paras();
                int a = Sections.IndexOf(Doc, paras[0]), b = Sections.IndexOf(Doc, paras[paras.Count - 1]);
                return new Sections(Doc, all.GetRange(a, b - a + 1));
            }
        }

        /// <summary>Applies a style by name (or Style object): paragraph and linked styles to the paragraphs,
        /// character styles to the text, table styles to the range's table.</summary>
        public object Style
        {
            set
            {
                var s = Doc.FindStyle(value);
                if (s.Type == WdStyleType.wdStyleTypeCharacter) foreach (var f in Formats()) f.StyleId = s.Id;
                else if (s.Type == WdStyleType.wdStyleTypeTable && cells != null) cells[0].Row.Table.StyleId = s.Id;
                else if (s.Type == WdStyleType.wdStyleTypeParagraph || s.Type == WdStyleType.wdStyleTypeLinked) foreach (var p in Paras()) p.StyleId = s.Id;
                else throw Application.Error("The style \"" + s.NameLocal + "\" cannot be applied to this range.");
            }
        }

        /// <summary>Inserts a paragraph mark at the start of the range; a paragraph range grows to include the new paragraph.</summary>
        public void InsertParagraphBefore()
        {
            var p = Point(out int i);
            var np = p.CloneFormat();
            np.Items.AddRange(p.Items.Take(i));
            p.Items.RemoveRange(0, i);
            p.Owner.InsertBefore(p, np);
            if (cells == null && !content && !collapsed && span == null) ps.Insert(0, np);
        }

        /// <summary>Collapses to the start (wdCollapseStart, the default) or the end (0) of the range.</summary>
        public void Collapse(object Direction = null)
        {
            if (collapsed) return;
            bool start = !Application.Given(Direction) || Convert.ToInt32(Direction) == 1;
            Paragraph p;
            object a;
            if (span != null && span.Count > 0)
            {
                p = ps[0];
                int i = p.Items.IndexOf(span[span.Count - 1]) + 1;
                a = start ? span[0] : i < p.Items.Count ? p.Items[i] : null;
            }
            else
            {
                var all = Paras();
                p = start ? all[0] : all[all.Count - 1];
                a = start ? p.Items.FirstOrDefault() : null;
            }
            ps = new List<Paragraph> { p };
            cells = null;
            content = false;
            span = null;
            collapsed = true;
            at = a;
        }

        /// <summary>Replaces the range with a break; only page breaks (wdPageBreak) are supported.</summary>
        public void InsertBreak(object Type = null)
        {
            if (Application.Given(Type) && Convert.ToInt32(Type) != (int)WdBreakType.wdPageBreak)
                throw new NotSupportedException("This stand-in for Word inserts only page breaks (wdPageBreak).");
            var p = Clear(out int i);
            p.Items.Insert(i, new PageBreak());
            if (cells != null) return;
            ps = new List<Paragraph> { p };
            content = false;
            span = null;
            collapsed = true;
            at = i + 1 < p.Items.Count ? p.Items[i + 1] : null;
        }

        /// <summary>Inserts the paragraphs of a .docx/.dotx package, the text of an HTML file or of a plain
        /// text file at the start of the range.</summary>
        public void InsertFile(string FileName, object Range = null, object ConfirmConversions = null, object Link = null, object Attachment = null)
        {
            if (Application.Given(Range) && Range.ToString().Length > 0)
                throw new NotSupportedException("This stand-in for Word inserts whole files only, not a bookmarked part.");
            if (Application.Given(Link) && Convert.ToBoolean(Link))
                throw new NotSupportedException("This stand-in for Word cannot insert a file as a link.");
            var p = Point(out int i);
            var paras = Ooxml.ReadInsertedFile(Doc, FileName, p);
            if (paras.Count == 0) return;
            paras[0].Items.InsertRange(0, p.Items.Take(i));
            p.Items.RemoveRange(0, i);
            foreach (var q in paras) p.Owner.InsertBefore(p, q);
        }

        internal static bool FindReplace(List<Paragraph> paras, string find, string repl, int mode, StringComparison cmp)
        {
            bool found = false;
            foreach (var seg in Segments(paras).ToList())
            {
                var toks = new List<Tok>();
                foreach (var p in seg)
                {
                    foreach (var it in p.Items)
                        if (it is TextRun tr) foreach (var ch in tr.Text) toks.Add(new Tok(ch, tr, p));
                        else toks.Add(new Tok('\uFFFC', it, p));
                    if (!EndsWithBarrier(p, seg)) toks.Add(new Tok('\r', null, p));
                }
                var s = new string(toks.Select(t => t.C).ToArray());
                var hits = new List<int>();
                for (int h = s.IndexOf(find, cmp); h >= 0; h = s.IndexOf(find, h + find.Length, cmp))
                {
                    hits.Add(h);
                    if (mode != (int)WdReplace.wdReplaceAll) break;
                }
                if (hits.Count == 0) continue;
                found = true;
                if (mode == 0) return true;
                var result = new List<Tok>();
                int pos = 0;
                foreach (var h in hits)
                {
                    result.AddRange(toks.GetRange(pos, h - pos));
                    var run = toks.Skip(h).Take(find.Length).Select(t => t.Item).OfType<TextRun>().FirstOrDefault();
                    foreach (var ch in repl) result.Add(new Tok(ch, ch == '\r' ? null : run, toks[h].Para));
                    pos = h + find.Length;
                }
                result.AddRange(toks.Skip(pos));
                Rebuild(seg, result);
                if (mode == 1) break;
            }
            return found;
        }

        private struct Tok
        {
            internal readonly char C;
            internal readonly object Item;   // the run or object; null for a paragraph mark
            internal readonly Paragraph Para;
            internal Tok(char c, object item, Paragraph para) { C = c; Item = item; Para = para; }
            internal bool IsMark => C == '\r' && Item == null;
        }

        /// <summary>The last paragraph of a cell, and one that ends a section, end in a cell or section mark, not a paragraph mark.</summary>
        private static bool EndsWithBarrier(Paragraph p, List<Paragraph> seg) =>
            p == seg[seg.Count - 1] && (p.SectPr != null || (p.Owner.Cell != null && p.Owner.Blocks[p.Owner.Blocks.Count - 1] == p));

        /// <summary>Runs of consecutive paragraphs in one story, the stretches that text can flow through.</summary>
        private static IEnumerable<List<Paragraph>> Segments(List<Paragraph> paras)
        {
            var seg = new List<Paragraph>();
            foreach (var p in paras)
            {
                if (seg.Count > 0)
                {
                    var prev = seg[seg.Count - 1];
                    if (prev.Owner != p.Owner || prev.SectPr != null || p.Owner.Blocks.IndexOf(p) != p.Owner.Blocks.IndexOf(prev) + 1)
                    {
                        yield return seg;
                        seg = new List<Paragraph>();
                    }
                }
                seg.Add(p);
            }
            if (seg.Count > 0) yield return seg;
        }

        /// <summary>Turns an edited character stream back into paragraphs; a paragraph mark carries its paragraph's formatting.</summary>
        private static void Rebuild(List<Paragraph> seg, List<Tok> toks)
        {
            var owner = seg[0].Owner;
            int at = owner.Blocks.IndexOf(seg[0]);
            var last = seg[seg.Count - 1];
            var sect = last.SectPr;
            bool barrier = EndsWithBarrier(last, seg);
            var used = new HashSet<Paragraph>();
            var result = new List<Paragraph>();
            var items = new List<object>();
            StringBuilder text = null;
            object key = null;
            Fmt fmt = null;

            void Flush()
            {
                if (text != null) items.Add(new TextRun(text.ToString(), fmt));
                text = null;
                key = null;
            }
            void Close(Paragraph source)
            {
                Flush();
                var p = used.Add(source) ? source : source.CloneFormat();
                p.Items.Clear();
                p.Items.AddRange(items);
                p.SectPr = null;
                result.Add(p);
                items = new List<object>();
            }

            foreach (var t in toks)
            {
                if (t.IsMark) Close(t.Para);
                else if (t.Item is TextRun || t.Item == null)
                {
                    var k = t.Item ?? t.Para;
                    if (text == null || k != key)
                    {
                        Flush();
                        text = new StringBuilder();
                        key = k;
                        fmt = (t.Item as TextRun)?.F ?? t.Para.Mark;
                    }
                    text.Append(t.C);
                }
                else
                {
                    Flush();
                    items.Add(t.Item);
                }
            }
            if (items.Count > 0 || text != null || result.Count == 0 || barrier) Close(last);
            result[result.Count - 1].SectPr = sect;
            owner.Blocks.RemoveRange(at, seg.Count);
            for (int i = 0; i < result.Count; i++) owner.Insert(at + i, result[i]);
        }
    }

    public class Font
    {
        private readonly Range r;
        internal Font(Range r) { this.r = r; }

        private void Set(Action<Fmt> change)
        {
            foreach (var f in r.Formats()) change(f);
        }

        public float Size { set => Set(f => f.Size = value); }
        public int Bold { set => Set(f => f.Bold = value != 0); }
        public int Italic { set => Set(f => f.Italic = value != 0); }
        public int StrikeThrough { set => Set(f => f.Strike = value != 0); }
        public WdUnderline Underline { set => Set(f => f.Underline = (int)value); }
        public WdColor Color { set => Set(f => f.Color = (int)value); }
    }

    public class ParagraphFormat
    {
        private readonly Range r;
        internal ParagraphFormat(Range r) { this.r = r; }

        public WdParagraphAlignment Alignment
        {
            set { foreach (var p in r.Paras()) p.Align = (int)value; }
        }

        /// <summary>Space before and after the paragraphs, in points.</summary>
        public float SpaceBefore { set { foreach (var p in r.Paras()) p.Before = value; } }
        public float SpaceAfter { set { foreach (var p in r.Paras()) p.After = value; } }
    }

    public class Find
    {
        private readonly Range r;
        internal Find(Range r) { this.r = r; }

        /// <summary>Finds text in the range (^p is a paragraph mark, ^t a tab, ^^ a caret) and, with Replace
        /// wdReplaceOne (1) or wdReplaceAll (2), replaces it. True when the text was found.</summary>
        public bool Execute(object FindText = null, object MatchCase = null, object MatchWholeWord = null, object MatchWildcards = null,
            object MatchSoundsLike = null, object MatchAllWordForms = null, object Forward = null, object Wrap = null,
            object Format = null, object ReplaceWith = null, object Replace = null)
        {
            foreach (var option in new[] { MatchWholeWord, MatchWildcards, MatchSoundsLike, MatchAllWordForms, Format })
                if (Application.Given(option) && Convert.ToBoolean(option))
                    throw new NotSupportedException("This stand-in for Word finds plain text only.");
            var find = Codes(Application.Given(FindText) ? FindText.ToString() : "");
            if (find.Length == 0) throw Application.Error("There is no text to find.");
            var repl = Codes(Application.Given(ReplaceWith) ? ReplaceWith.ToString() : "");
            int mode = Application.Given(Replace) ? Convert.ToInt32(Replace) : 0;
            var cmp = Application.Given(MatchCase) && Convert.ToBoolean(MatchCase) ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            return Range.FindReplace(r.Paras(), find, repl, mode, cmp);
        }

        private static string Codes(string s) =>
            s.Replace("^^", "\u0001").Replace("^p", "\r").Replace("^t", "\t").Replace("\u0001", "^");
    }
}
