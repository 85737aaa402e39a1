// Stand-in for Microsoft Word's InlineShapes, InlineShape, LinkFormat, Shape and WrapFormat objects
// (Microsoft.Office.Interop.Word): pictures and embedded objects read from files and kept in a paragraph.
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;

namespace Microsoft.Office.Interop.Word
{
    public class InlineShapes : IEnumerable
    {
        private readonly Document d;
        private readonly Range r;   // null: the whole document
        internal InlineShapes(Document d, Range r) { this.d = d; this.r = r; }

        private InlineShape[] List() =>
            (r != null ? r.Items() : d.AllParagraphs().SelectMany(p => p.Items)).OfType<InlineShape>().Where(s => !s.Floating).ToArray();

        public int Count => List().Length;

        [IndexerName("Item")]
        public InlineShape this[int Index] => List().ElementAtOrDefault(Index - 1)
            ?? throw Application.Error("The requested member of the collection does not exist (inline shape " + Index + ").");

        public IEnumerator GetEnumerator() => List().GetEnumerator();

        /// <summary>Inserts a picture read from a file at the start of the range (or of the document), at its own size.</summary>
        public InlineShape AddPicture(string FileName, object LinkToFile = null, object SaveWithDocument = null, object Range = null)
        {
            bool linked = Application.Given(LinkToFile) && Convert.ToBoolean(LinkToFile);
            var s = Picture(d, FileName, linked, !linked || !Application.Given(SaveWithDocument) || Convert.ToBoolean(SaveWithDocument));
            Place(s, Range);
            return s;
        }

        /// <summary>Reads a picture file; its size in points comes from its pixels and resolution.</summary>
        internal static InlineShape Picture(Document d, string file, bool linked, bool saveWith)
        {
            var s = new InlineShape(d, Read(file)) { Source = Path.GetFullPath(file), Linked = linked, SaveWith = saveWith };
            try
            {
                using (var img = Image.FromStream(new MemoryStream(s.Data)))
                {
                    var f = img.RawFormat.Guid;
                    (s.Extension, s.ContentType) =
                        f == ImageFormat.Png.Guid ? ("png", "image/png") : f == ImageFormat.Jpeg.Guid ? ("jpeg", "image/jpeg")
                        : f == ImageFormat.Gif.Guid ? ("gif", "image/gif") : f == ImageFormat.Bmp.Guid ? ("bmp", "image/bmp")
                        : f == ImageFormat.Tiff.Guid ? ("tiff", "image/tiff") : f == ImageFormat.Emf.Guid ? ("emf", "image/x-emf")
                        : f == ImageFormat.Wmf.Guid ? ("wmf", "image/x-wmf") : (null, null);
                    float dpiX = img.HorizontalResolution > 0 ? img.HorizontalResolution : 96, dpiY = img.VerticalResolution > 0 ? img.VerticalResolution : 96;
                    s.OriginalWidth = s.W = img.Width * 72f / dpiX;
                    s.OriginalHeight = s.H = img.Height * 72f / dpiY;
                }
            }
            catch (Exception) { }   // GDI+ reports unreadable files with several exception types
            if (s.Extension == null) throw Application.Error("Word cannot insert the picture " + file + ": the file is not a picture format it reads.");
            return s;
        }

        /// <summary>Embeds a file as an OLE object (its program identifier from ClassType or the file's extension).</summary>
        public InlineShape AddOLEObject(object ClassType = null, object FileName = null, object LinkToFile = null, object DisplayAsIcon = null,
            object IconFileName = null, object IconIndex = null, object IconLabel = null, object Range = null)
        {
            if (!Application.Given(FileName)) throw new NotSupportedException("This stand-in for Word embeds existing files only; give FileName.");
            if (Application.Given(LinkToFile) && Convert.ToBoolean(LinkToFile)) throw new NotSupportedException("This stand-in for Word cannot link OLE objects.");
            var file = FileName.ToString();
            var ext = Path.GetExtension(file).TrimStart('.').ToLowerInvariant();
            var known = new[] {
                ("xlsx", "Excel.Sheet.12"), ("xlsm", "Excel.SheetMacroEnabled.12"), ("xls", "Excel.Sheet.8"),
                ("docx", "Word.Document.12"), ("doc", "Word.Document.8"), ("pptx", "PowerPoint.Show.12"), ("ppt", "PowerPoint.Show.8") };
            var progId = Application.Given(ClassType) ? ClassType.ToString() : known.FirstOrDefault(k => k.Item1 == ext).Item2;
            if (progId == null) throw Application.Error("Word does not know which program makes the object in " + file + ".");
            // IconFileName, IconIndex and IconLabel are ignored in this stub; Word takes the icon
            // and the label shown under it from them when DisplayAsIcon is true.
            var s = new InlineShape(d, Read(file))
            {
                ProgId = progId, Icon = Application.Given(DisplayAsIcon) && Convert.ToBoolean(DisplayAsIcon), Extension = ext,
                // A 6 x 3 inch frame: this stand-in cannot ask the object's program for its size.
                OriginalWidth = 432, OriginalHeight = 216, W = 432, H = 216
            };
            Place(s, Range);
            return s;
        }

        private static byte[] Read(string file)
        {
            if (!File.Exists(file)) throw Application.Error("Word cannot find the file " + file + ".");
            return File.ReadAllBytes(file);
        }

        /// <summary>
        /// Word replaces a range that is not collapsed with the new picture or object; this stub
        /// inserts it at the range's start and leaves the range's contents in place.
        /// </summary>
        private void Place(InlineShape s, object range)
        {
            var target = range as Range ?? r ?? new Range(d);
            var p = target.Point(out int i);
            p.Items.Insert(i, s);
        }
    }

    public class InlineShape
    {
        private readonly Document d;
        internal readonly byte[] Data;
        internal string Extension, ContentType, Source, ProgId;
        internal float OriginalWidth, OriginalHeight, W, H;
        internal bool Linked, SaveWith = true, Floating, Icon;
        internal int Wrap;

        internal InlineShape(Document d, byte[] data) { this.d = d; Data = data; }

        public WdInlineShapeType Type => ProgId != null ? WdInlineShapeType.wdInlineShapeEmbeddedOLEObject
            : Linked ? WdInlineShapeType.wdInlineShapeLinkedPicture : WdInlineShapeType.wdInlineShapePicture;

        public Range Range => Range.Of(d, d.AllParagraphs().First(p => p.Items.Contains(this)), this);

        public LinkFormat LinkFormat => new LinkFormat(this);

        public float Width { get => W; set => W = value; }
        public float Height { get => H; set => H = value; }

        /// <summary>Percent of the original width/height.</summary>
        public float ScaleWidth { set => W = OriginalWidth * value / 100f; }
        public float ScaleHeight { set => H = OriginalHeight * value / 100f; }

        /// <summary>Makes the picture float at its place in the paragraph (square wrapping until WrapFormat says otherwise).</summary>
        public Shape ConvertToShape()
        {
            Floating = true;
            Wrap = 0;
            return new Shape(this);
        }
    }

    public class LinkFormat
    {
        private readonly InlineShape s;
        internal LinkFormat(InlineShape s) { this.s = s; }

        public bool SavePictureWithDocument { set => s.SaveWith = value || !s.Linked; }
    }

    public class Shape
    {
        private readonly InlineShape s;
        internal Shape(InlineShape s) { this.s = s; }

        public WrapFormat WrapFormat => new WrapFormat(s);
    }

    public class WrapFormat
    {
        private readonly InlineShape s;
        internal WrapFormat(InlineShape s) { this.s = s; }

        /// <summary>How text flows round the shape; wdWrapInline (7) puts it back in line with the text.</summary>
        public WdWrapType Type
        {
            set
            {
                s.Wrap = (int)value;
                s.Floating = s.Wrap != 7;
            }
        }
    }
}
