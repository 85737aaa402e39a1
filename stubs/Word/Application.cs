// Stand-in for Microsoft Word's Application, Documents and Document objects
// (Microsoft.Office.Interop.Word): a document is made from a template package on disk, edited in memory
// through the object model and saved as a .docx package.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Xml.Linq;

namespace Microsoft.Office.Interop.Word
{
    [ProgId("Word.Application")]
    public class Application
    {
        internal bool HasQuit;
        internal int DocumentCounter;
        internal readonly List<Document> Open = new List<Document>();

        public Documents Documents => new Documents(this);

        /// <summary>The Word version this stand-in imitates (Word 2016 and later report "16.0").</summary>
        public string Version => "16.0";

        public float InchesToPoints(float Inches) => Inches * 72f;

        /// <summary>Closes every open document (saving only when asked to) and ends this instance.</summary>
        public void Quit(object SaveChanges = null)
        {
            foreach (var d in Open.ToList()) d.Close(SaveChanges);
            HasQuit = true;
        }

        internal static bool Given(object o) => o != null && !(o is Missing);

        internal static COMException Error(string message) => new COMException(message, unchecked((int)0x800A175D));
    }

    public class Documents
    {
        private readonly Application app;
        internal Documents(Application app) { this.app = app; }

        /// <summary>Makes a new document from a .dotx/.docx package: its parts, styles and body are copied.</summary>
        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        {
            if (app.HasQuit) throw new COMException("The object invoked has disconnected from its clients.", unchecked((int)0x80010108));
            if (!Application.Given(Template)) throw Application.Error("No template was given for the new document.");
            var d = new Document(app, Template.ToString());
            app.Open.Add(d);
            return d;
        }
    }

    public class Document
    {
        internal readonly Application App;
        internal readonly Dictionary<string, byte[]> Parts;
        internal readonly string MainPart;
        internal readonly XElement TemplateRoot;
        internal readonly Story Body = new Story(null);
        internal XElement FinalSectPr;
        internal readonly List<Style> StyleList;
        private string path, name, savedSnapshot;
        private bool closed;

        internal Document(Application app, string template)
        {
            App = app;
            name = "Document" + (++app.DocumentCounter);
            Parts = Ooxml.ReadPackage(template);
            MainPart = Ooxml.MainPartName(Parts);
            TemplateRoot = Ooxml.ReadXml(Parts, MainPart)?.Root;
            if (TemplateRoot == null) throw Application.Error("The file " + template + " is not a Word document or template.");
            StyleList = Ooxml.ReadStyles(this);
            Ooxml.ReadBody(this, TemplateRoot.Element(Ooxml.W + "body"));
        }

        public Styles Styles => new Styles(this);
        public Sections Sections => new Sections(this, null);
        public Paragraphs Paragraphs => new Paragraphs(this);
        public Tables Tables => new Tables(this);
        public TablesOfContents TablesOfContents => new TablesOfContents();
        public InlineShapes InlineShapes => new InlineShapes(this, null);
        public Range Content => new Range(this);
        public string FullName => path ?? name;

        /// <summary>True when the document has been saved and not changed since.</summary>
        public bool Saved => savedSnapshot != null && savedSnapshot == Ooxml.Snapshot(this);

        /// <summary>Word lays the pages out again here; this stand-in keeps no page layout, so there is nothing to redo.</summary>
        public void Repaginate() { }

        public void Save()
        {
            if (path == null) throw Application.Error("The document has not been saved yet; use SaveAs2 to give it a file name.");
            Write(path);
        }

        public void SaveAs(object FileName = null, object FileFormat = null) => SaveTo(FileName, FileFormat);

        public void SaveAs2000(object FileName = null, object FileFormat = null) => SaveTo(FileName, FileFormat);

        public void SaveAs2(object FileName = null, object FileFormat = null, object LockComments = null, object Password = null,
            object AddToRecentFiles = null, object WritePassword = null, object ReadOnlyRecommended = null,
            object EmbedTrueTypeFonts = null, object SaveNativePictureFormat = null, object SaveFormsData = null,
            object SaveAsAOCELetter = null, object Encoding = null, object InsertLineBreaks = null,
            object AllowSubstitutions = null, object LineEnding = null, object AddBiDiMarks = null, object CompatibilityMode = null)
            => SaveTo(FileName, FileFormat);

        private void SaveTo(object fileName, object fileFormat)
        {
            // Only the Word XML document format can be written: wdFormatXMLDocument (12) and
            // wdFormatDocumentDefault (16). The binary .doc format (wdFormatDocument) is not written.
            if (Application.Given(fileFormat) && Convert.ToInt32(fileFormat) != 12 && Convert.ToInt32(fileFormat) != 16)
                throw Application.Error("This stand-in for Word saves only .docx documents (wdFormatDocumentDefault), not format " + fileFormat + ".");
            Write(Application.Given(fileName) ? fileName.ToString() : FullName);
        }

        private void Write(string file)
        {
            CheckOpen();
            try { Ooxml.Save(this, file); }
            catch (IOException e) { throw Application.Error("Word could not save " + file + ": " + e.Message); }
            catch (UnauthorizedAccessException e) { throw Application.Error("Word could not save " + file + ": " + e.Message); }
            path = Path.GetFullPath(file);
            savedSnapshot = Ooxml.Snapshot(this);
        }

        /// <summary>Closes the document; wdSaveChanges (-1) saves it first, anything else discards changes.</summary>
        public void Close(object SaveChanges = null)
        {
            CheckOpen();
            if (Application.Given(SaveChanges) && Convert.ToInt32(SaveChanges) == -1) Save();
            closed = true;
            App.Open.Remove(this);
        }

        private void CheckOpen()
        {
            if (closed) throw Application.Error("The document has been closed.");
        }

        internal Style FindStyle(object nameOrStyle)
        {
            if (nameOrStyle is Style s) return s;
            var n = nameOrStyle?.ToString();
            return StyleList.FirstOrDefault(x => string.Equals(x.NameLocal, n, StringComparison.OrdinalIgnoreCase))
                ?? StyleList.FirstOrDefault(x => string.Equals(x.XmlName, n, StringComparison.OrdinalIgnoreCase) || x.Id == n)
                ?? throw Application.Error("The requested member of the collection does not exist (style \"" + n + "\").");
        }

        internal IEnumerable<Paragraph> AllParagraphs() => Body.AllParagraphs();

        /// <summary>Usable width between the margins of the last section, in points.</summary>
        internal float TextWidth
        {
            get { var p = new PageSetup(FinalSectPr); return p.PageWidth - p.LeftMargin - p.RightMargin; }
        }
    }
}
