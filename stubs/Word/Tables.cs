// Stand-in for Microsoft Word's table objects (Microsoft.Office.Interop.Word): Tables, Table, Rows, Row,
// Cells, Cell, Columns, Column, Shading, Borders and TablesOfContents, kept in the document model and
// written out as w:tbl / a TOC field.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

namespace Microsoft.Office.Interop.Word
{
    public class Tables
    {
        private readonly Document d;
        internal Tables(Document d) { this.d = d; }

        /// <summary>Puts a table of equal-width columns in front of the range's paragraph, replacing the range's
        /// text; the paragraph stays after the table. Cells start with that paragraph's formatting.</summary>
        public Table Add(Range Range, int NumRows, int NumColumns)
        {
            if (NumRows < 1 || NumColumns < 1) throw Application.Error("The number of rows and columns must be at least 1.");
            var p = Range.Point(out _);
            if (p.Owner.Cell != null) throw new NotSupportedException("This stand-in for Word does not nest tables.");
            foreach (var x in Range.Items().ToList()) p.Items.Remove(x);
            var t = new Table(d);
            float width = d.TextWidth / NumColumns;
            for (int r = 0; r < NumRows; r++)
            {
                var row = new Row(t);
                for (int c = 0; c < NumColumns; c++)
                {
                    var cell = new Cell(row) { Width = width };
                    cell.Body.Add(p.CloneFormat());
                    row.CellList.Add(cell);
                }
                t.RowList.Add(row);
            }
            p.Owner.InsertBefore(p, t);
            return t;
        }
    }

    public class Table
    {
        internal readonly Document Doc;
        internal Story Owner;
        internal readonly List<Row> RowList = new List<Row>();
        internal string StyleId;
        internal int? WidthType;
        internal float Width;
        internal int? OutsideStyle, InsideStyle, OutsideColor, InsideColor;

        internal Table(Document d) { Doc = d; }

        public Rows Rows => new Rows(this);
        public Columns Columns => new Columns(this);
        public Range Range => new Range(Doc, RowList.SelectMany(r => r.CellList));
        public Borders Borders => new Borders(this);
        public WdPreferredWidthType PreferredWidthType { set => WidthType = (int)value; }
        public float PreferredWidth { set => Width = value; }
        public object Style { set => Range.Style = value; }
    }

    public class Rows
    {
        private readonly Table t;
        internal Rows(Table t) { this.t = t; }

        [IndexerName("Item")]
        public Row this[int Index] => Index >= 1 && Index <= t.RowList.Count ? t.RowList[Index - 1]
            : throw Application.Error("The requested member of the collection does not exist (row " + Index + ").");

        /// <summary>Adds a row at the end, formatted like the last row (height, indent, cell widths, shading, text formatting).</summary>
        public Row Add()
        {
            var last = t.RowList[t.RowList.Count - 1];
            var row = new Row(t) { Height = last.Height, HeightRule = last.HeightRule, Indent = last.Indent };
            foreach (var c in last.CellList)
            {
                var cell = new Cell(row) { Width = c.Width, VAlign = c.VAlign, Fill = c.Fill };
                cell.Body.Add(((Paragraph)c.Body.AllParagraphs().First()).CloneFormat());
                row.CellList.Add(cell);
            }
            t.RowList.Add(row);
            return row;
        }

        /// <summary>Moves the rows' left edge to LeftIndent points; wdAdjustNone keeps the cell widths.</summary>
        public void SetLeftIndent(float LeftIndent, WdRulerStyle RulerStyle)
        {
            if (RulerStyle != WdRulerStyle.wdAdjustNone)
                throw new NotSupportedException("This stand-in for Word indents rows with wdAdjustNone only.");
            foreach (var r in t.RowList) r.Indent = LeftIndent;
        }
    }

    public class Row
    {
        internal readonly Table Table;
        internal readonly List<Cell> CellList = new List<Cell>();
        internal float? Height;
        internal int HeightRule;
        internal float Indent;

        internal Row(Table t) { Table = t; }

        public Cells Cells => new Cells(CellList);
        public Range Range => new Range(Table.Doc, CellList);
        public Shading Shading => new Shading(CellList);

        public void SetHeight(float RowHeight, WdRowHeightRule HeightRule)
        {
            Height = RowHeight;
            this.HeightRule = (int)HeightRule;
        }
    }

    public class Cells : IEnumerable
    {
        private readonly List<Cell> list;
        internal Cells(List<Cell> list) { this.list = list; }

        [IndexerName("Item")]
        public Cell this[int Index] => Index >= 1 && Index <= list.Count ? list[Index - 1]
            : throw Application.Error("The requested member of the collection does not exist (cell " + Index + ").");

        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Cell
    {
        internal readonly Row Row;
        internal readonly Story Body;
        internal float? Width;          // null: fitted to the content
        internal int? VAlign, Fill;

        internal Cell(Row row) { Row = row; Body = new Story(this); }

        /// <summary>Empties the cell down to its first paragraph, which keeps its formatting.</summary>
        internal void Reset()
        {
            var first = Body.AllParagraphs().First();
            first.Items.Clear();
            Body.Blocks.Clear();
            Body.Add(first);
        }

        public Range Range => new Range(Row.Table.Doc, new[] { this });
        public WdCellVerticalAlignment VerticalAlignment { set => VAlign = (int)value; }

        /// <summary>Sets this cell's width in points. wdAdjustSameWidth then shares the rest of the row's
        /// former width equally among the cells to its right (when all widths are set), so the right edge stays where it was.</summary>
        public void SetWidth(float ColumnWidth, WdRulerStyle RulerStyle)
        {
            var cells = Row.CellList;
            int i = cells.IndexOf(this);
            float rowWidth = cells.Sum(c => c.Width ?? 0);
            Width = ColumnWidth;
            if (RulerStyle == WdRulerStyle.wdAdjustSameWidth && i < cells.Count - 1 && cells.All(c => c.Width != null))
            {
                float rest = Math.Max(0, rowWidth - cells.Take(i + 1).Sum(c => c.Width ?? 0)) / (cells.Count - i - 1);
                foreach (var c in cells.Skip(i + 1)) c.Width = rest;
            }
            else if (RulerStyle != WdRulerStyle.wdAdjustNone && RulerStyle != WdRulerStyle.wdAdjustSameWidth)
                throw new NotSupportedException("This stand-in for Word sets cell widths with wdAdjustNone or wdAdjustSameWidth only.");
        }
    }

    public class Columns
    {
        private readonly Table t;
        internal Columns(Table t) { this.t = t; }

        [IndexerName("Item")]
        public Column this[int Index] => Index >= 1 && t.RowList.Any(r => r.CellList.Count >= Index) ? new Column(t, Index - 1)
            : throw Application.Error("The requested member of the collection does not exist (column " + Index + ").");
    }

    public class Column
    {
        private readonly Table t;
        private readonly int index;
        internal Column(Table t, int index) { this.t = t; this.index = index; }

        /// <summary>Lets the column's width follow its content.</summary>
        public void AutoFit()
        {
            foreach (var r in t.RowList)
                if (index < r.CellList.Count) r.CellList[index].Width = null;
        }
    }

    public class Shading
    {
        private readonly List<Cell> cells;
        internal Shading(List<Cell> cells) { this.cells = cells; }

        public WdColor BackgroundPatternColor
        {
            set { foreach (var c in cells) c.Fill = (int)value; }
        }
    }

    public class Borders
    {
        private readonly Table t;
        internal Borders(Table t) { this.t = t; }

        public WdLineStyle OutsideLineStyle { set => t.OutsideStyle = (int)value; }
        public WdLineStyle InsideLineStyle { set => t.InsideStyle = (int)value; }
        public WdColor OutsideColor { set => t.OutsideColor = (int)value; }
        public WdColor InsideColor { set => t.InsideColor = (int)value; }
    }

    public class TablesOfContents
    {
        /// <summary>Inserts a table-of-contents field (headings 1 to 9) at the start of the range. Its entries are
        /// worked out from the heading paragraphs when the document is saved.</summary>
        public void Add(Range Range)
        {
            var p = Range.Point(out int i);
            p.Items.Insert(i, new TocField());
        }
    }
}
