// Stand-in for Microsoft Word's object model (Microsoft.Office.Interop.Word): only the members that
// ACal's parts call. A document keeps its text (plain text, or the HTML of an Outlook item when it is
// made over one); SaveAs and ExportAsFixedFormat write that text to the file. Formatting, fields,
// tables and pictures are recorded but not laid out. Copy and Paste go through the Windows clipboard.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Windows.Forms;

namespace Microsoft.Office.Interop.Word
{
    /// <summary>A piece of text that ranges point into: a document's body, a footer, a table cell.</summary>
    internal class Story
    {
        private string text = string.Empty;
        private readonly Func<string> getText;
        private readonly Action<string> setText;

        internal Story() { }

        internal Story(Func<string> getText, Action<string> setText)
        {
            this.getText = getText;
            this.setText = setText;
        }

        internal string Text
        {
            get { return (getText != null ? getText() : text) ?? string.Empty; }
            set { if (setText != null) { setText(value); } else { text = value ?? string.Empty; } }
        }

        internal void Replace(int start, int end, string value)
        {
            string t = Text;
            start = Math.Max(0, Math.Min(start, t.Length));
            end = Math.Max(start, Math.Min(end, t.Length));
            Text = t.Substring(0, start) + (value ?? string.Empty) + t.Substring(end);
        }
    }

    public class Application
    {
        private readonly Documents documents;

        public Application()
        {
            documents = new Documents(this);
        }

        public bool Visible { get; set; }
        public Documents Documents { get => documents; }
        public Document ActiveDocument { get; internal set; }
        public Selection Selection { get => ActiveDocument?.ActiveWindow.Selection; }

        /// <summary>
        /// Word's Quit with no argument asks whether to save changed documents. This stub, and both
        /// overloads below (which ignore their arguments), only close every open document. Nothing
        /// is saved and no prompt is shown.
        /// </summary>
        public void Quit()
        {
            documents.CloseAll();
        }

        public void Quit(ref object SaveChanges, ref object OriginalFormat, ref object RouteDocument)
        {
            Quit();
        }

        public void Quit(WdSaveOptions SaveChanges)
        {
            Quit();
        }
    }

    public class Documents : IEnumerable
    {
        private readonly Application application;
        private readonly List<Document> open = new List<Document>();

        internal Documents(Application application)
        {
            this.application = application;
        }

        public Document Add()
        {
            DocumentClass doc = new DocumentClass();
            doc.Closed = () => open.Remove(doc);
            open.Add(doc);
            application.ActiveDocument = doc;
            return doc;
        }

        /// <summary>
        /// All four arguments are ignored, so the new document is always empty. Word bases it on
        /// the Template given.
        /// </summary>
        public Document Add(ref object Template, ref object NewTemplate, ref object DocumentType, ref object Visible)
        {
            return Add();
        }

        internal void CloseAll()
        {
            foreach (Document doc in open.ToArray()) { doc.Close(); }
        }

        public IEnumerator GetEnumerator() { return open.GetEnumerator(); }
    }

    public interface _Document
    {
        Range Content { get; }
        Range Range();
        Range Range(ref object Start, ref object End);
        Range Range(object Start, object End);
        Sections Sections { get; }
        Tables Tables { get; }
        Bookmarks Bookmarks { get; }
        Characters Characters { get; }
        Words Words { get; }
        Window ActiveWindow { get; }
        void SaveAs(object FileName, object FileFormat = null, object LockComments = null, object Password = null,
            object AddToRecentFiles = null, object WritePassword = null, object ReadOnlyRecommended = null,
            object EmbedTrueTypeFonts = null, object SaveNativePictureFormat = null, object SaveFormsData = null,
            object SaveAsAOCELetter = null, object Encoding = null, object InsertLineBreaks = null,
            object AllowSubstitutions = null, object LineEnding = null, object AddBiDiMarks = null);
        void SaveAs(ref object FileName);
        void ExportAsFixedFormat(string OutputFileName, WdExportFormat ExportFormat, bool OpenAfterExport = false,
            WdExportOptimizeFor OptimizeFor = WdExportOptimizeFor.wdExportOptimizeForPrint,
            WdExportRange Range = WdExportRange.wdExportAllDocument, int From = 1, int To = 1,
            WdExportItem Item = WdExportItem.wdExportDocumentContent, bool IncludeDocProps = false, bool KeepIRM = true,
            WdExportCreateBookmarks CreateBookmarks = WdExportCreateBookmarks.wdExportCreateWordBookmarks,
            bool DocStructureTags = true, bool BitmapMissingFonts = true, bool UseISO19005_1 = false);
        void ExportAsFixedFormat(string OutputFileName, WdExportFormat ExportFormat, bool OpenAfterExport,
            WdExportOptimizeFor OptimizeFor, WdExportRange Range, int From, int To, WdExportItem Item,
            bool IncludeDocProps, bool KeepIRM, WdExportCreateBookmarks CreateBookmarks, bool DocStructureTags,
            bool BitmapMissingFonts, bool UseISO19005_1, ref object FixedFormatExtClassPtr);
        void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null);
        void Close(ref object SaveChanges, ref object OriginalFormat, ref object RouteDocument);
    }

    public interface Document : _Document
    {
    }

    /// <summary>
    /// A Word document. Made by Documents.Add with its own text, or by the Outlook stand-in over an
    /// item's body with the item's getter and setter of its HTML (or plain) body.
    /// </summary>
    public class DocumentClass : Document
    {
        internal readonly Story Body;
        private readonly Window window;
        private readonly Sections sections;
        private readonly Tables tables = new Tables();
        private readonly Bookmarks bookmarks = new Bookmarks();
        internal Action Closed;

        public DocumentClass() : this(new Story()) { }

        public DocumentClass(Func<string> getHtmlOrText, Action<string> setHtmlOrText)
            : this(new Story(getHtmlOrText, setHtmlOrText)) { }

        private DocumentClass(Story body)
        {
            Body = body;
            sections = new Sections();
            window = new Window(this);
        }

        public Range Content { get => new Range(Body, 0, Body.Text.Length, this); }

        public Range Range() { return Content; }

        public Range Range(ref object Start, ref object End)
        {
            int length = Body.Text.Length;
            int start = Start is int s ? s : 0;
            int end = End is int e ? e : length;
            return new Range(Body, start, end, this);
        }

        public Range Range(object Start, object End)
        {
            return Range(ref Start, ref End);
        }

        public Sections Sections { get => sections; }
        public Tables Tables { get => tables; }
        public Bookmarks Bookmarks { get => bookmarks; }
        public Characters Characters { get => new Characters(this); }
        public Words Words { get => new Words(this); }
        public Window ActiveWindow { get => window; }

        /// <summary>
        /// Word writes the file in FileFormat, which defaults to its own document format. This stub
        /// always writes the body text plus the footer as plain characters. The only format it acts
        /// on is wdFormatHTML, where non-HTML text is wrapped in a pre block. Every other argument
        /// is ignored.
        /// </summary>
        public void SaveAs(object FileName, object FileFormat = null, object LockComments = null, object Password = null,
            object AddToRecentFiles = null, object WritePassword = null, object ReadOnlyRecommended = null,
            object EmbedTrueTypeFonts = null, object SaveNativePictureFormat = null, object SaveFormsData = null,
            object SaveAsAOCELetter = null, object Encoding = null, object InsertLineBreaks = null,
            object AllowSubstitutions = null, object LineEnding = null, object AddBiDiMarks = null)
        {
            string text = Body.Text;
            if (FileFormat is WdSaveFormat format && format == WdSaveFormat.wdFormatHTML && !LooksLikeHtml(text))
            {
                text = "<html><body><pre>" + WebUtility.HtmlEncode(text) + "</pre></body></html>";
            }
            File.WriteAllText(FileName.ToString(), text + FooterText());
        }

        public void SaveAs(ref object FileName)
        {
            SaveAs(FileName, null);
        }

        /// <summary>
        /// Word writes a real PDF or XPS file and honours the range, item and open-after-export
        /// options. This stub writes the body text plus the footer to OutputFileName and ignores
        /// every other argument.
        /// </summary>
        public void ExportAsFixedFormat(string OutputFileName, WdExportFormat ExportFormat, bool OpenAfterExport = false,
            WdExportOptimizeFor OptimizeFor = WdExportOptimizeFor.wdExportOptimizeForPrint,
            WdExportRange Range = WdExportRange.wdExportAllDocument, int From = 1, int To = 1,
            WdExportItem Item = WdExportItem.wdExportDocumentContent, bool IncludeDocProps = false, bool KeepIRM = true,
            WdExportCreateBookmarks CreateBookmarks = WdExportCreateBookmarks.wdExportCreateWordBookmarks,
            bool DocStructureTags = true, bool BitmapMissingFonts = true, bool UseISO19005_1 = false)
        {
            File.WriteAllText(OutputFileName, Body.Text + FooterText());
        }

        public void ExportAsFixedFormat(string OutputFileName, WdExportFormat ExportFormat, bool OpenAfterExport,
            WdExportOptimizeFor OptimizeFor, WdExportRange Range, int From, int To, WdExportItem Item,
            bool IncludeDocProps, bool KeepIRM, WdExportCreateBookmarks CreateBookmarks, bool DocStructureTags,
            bool BitmapMissingFonts, bool UseISO19005_1, ref object FixedFormatExtClassPtr)
        {
            ExportAsFixedFormat(OutputFileName, ExportFormat, OpenAfterExport, OptimizeFor, Range, From, To, Item,
                IncludeDocProps, KeepIRM, CreateBookmarks, DocStructureTags, BitmapMissingFonts, UseISO19005_1);
        }

        /// <summary>
        /// Word saves, discards or prompts according to SaveChanges. This stub ignores it and only
        /// drops the document from Documents, so nothing is written to disk.
        /// </summary>
        public void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            Closed?.Invoke();
        }

        public void Close(ref object SaveChanges, ref object OriginalFormat, ref object RouteDocument)
        {
            Close(SaveChanges);
        }

        private string FooterText()
        {
            string footer = sections[1].Footers[WdHeaderFooterIndex.wdHeaderFooterPrimary].Range.Text;
            return string.IsNullOrEmpty(footer) ? string.Empty : Environment.NewLine + footer;
        }

        internal static bool LooksLikeHtml(string text)
        {
            return text.TrimStart().StartsWith("<") && text.IndexOf("</", StringComparison.Ordinal) >= 0;
        }
    }

    public class Range
    {
        internal readonly Story Story;
        internal readonly DocumentClass Document;
        private int start;
        private int end;

        internal Range(Story story, int start, int end, DocumentClass document)
        {
            Story = story;
            Document = document;
            SetRange(start, end);
        }

        public int Start { get => start; }
        public int End { get => end; }

        public string Text
        {
            get
            {
                string t = Story.Text;
                int s = Math.Min(start, t.Length);
                return t.Substring(s, Math.Min(end, t.Length) - s);
            }
            set
            {
                Story.Replace(start, end, value);
                end = start + (value ?? string.Empty).Length;
            }
        }

        public Paragraphs Paragraphs { get => new Paragraphs(this); }
        public Fields Fields { get; } = new Fields();
        /// <summary>
        /// Paragraph format and font are held by this Range object only, not applied to the text as
        /// in Word. A new Range over the same text shows the defaults again.
        /// </summary>
        public ParagraphFormat ParagraphFormat { get; set; } = new ParagraphFormat();
        public Font Font { get; set; } = new Font();
        /// <summary>
        /// Each read returns a new empty collection, so a hyperlink added through it is not kept.
        /// In Word the link becomes part of the document.
        /// </summary>
        public Hyperlinks Hyperlinks { get => new Hyperlinks(); }
        public InlineShapes InlineShapes { get => new InlineShapes(this); }
        public object Style { get; private set; }

        public void set_Style(ref object prop)
        {
            Style = prop;
        }

        public void SetRange(int Start, int End)
        {
            start = Math.Max(0, Start);
            end = Math.Max(start, End);
        }

        public void Collapse()
        {
            end = start;
        }

        public void Collapse(ref object Direction)
        {
            if (Direction is WdCollapseDirection d && d == WdCollapseDirection.wdCollapseEnd) { start = end; } else { end = start; }
        }

        /// <summary>Inserts the text of the file after the range.</summary>
        public void InsertFile(string FileName, object Range = null, object ConfirmConversions = null, object Link = null, object Attachment = null)
        {
            InsertAfter(File.ReadAllText(FileName));
        }

        public void InsertFile(string FileName, ref object Range, ref object ConfirmConversions, ref object Link, ref object Attachment)
        {
            InsertFile(FileName);
        }

        internal void InsertAfter(string Text)
        {
            Story.Replace(end, end, Text);
            end += Text.Length;
        }

        public void InsertBefore(string Text)
        {
            Story.Replace(start, start, Text);
            end += Text.Length;
        }

        public void InsertParagraphAfter()
        {
            InsertAfter("\r");
        }

        /// <summary>
        /// Word replaces the range with the break and treats an omitted Type as a page break. This
        /// stub inserts after the range, and any Type other than wdPageBreak, including a missing
        /// one, gives a line break.
        /// </summary>
        public void InsertBreak(ref object Type)
        {
            InsertAfter(Type is WdBreakType t && t == WdBreakType.wdPageBreak ? "\f" : "\v");
        }

        public void Select()
        {
            Document?.ActiveWindow.Selection.SetTo(this);
        }

        /// <summary>Puts the range's text on the clipboard, as HTML when the story holds HTML.</summary>
        public void Copy()
        {
            string text = Text;
            if (string.IsNullOrEmpty(text)) { Clipboard.Clear(); return; }
            Clipboard.SetText(text, DocumentClass.LooksLikeHtml(text) ? TextDataFormat.Html : TextDataFormat.UnicodeText);
        }

        /// <summary>Replaces the range with the clipboard's HTML, else its text (RTF is read as text).</summary>
        public void Paste()
        {
            string pasted = string.Empty;
            if (Clipboard.ContainsText(TextDataFormat.Html))
            {
                pasted = HtmlFragment(Clipboard.GetText(TextDataFormat.Html));
            }
            else if (Clipboard.ContainsText(TextDataFormat.Rtf))
            {
                using (RichTextBox rtf = new RichTextBox())
                {
                    rtf.Rtf = Clipboard.GetText(TextDataFormat.Rtf);
                    pasted = rtf.Text;
                }
            }
            else if (Clipboard.ContainsText())
            {
                pasted = Clipboard.GetText();
            }
            Text = pasted;
        }

        public void PasteAndFormat(WdRecoveryType Type)
        {
            Paste();
        }

        private static string HtmlFragment(string clip)
        {
            int s = clip.IndexOf("<!--StartFragment-->", StringComparison.Ordinal);
            int e = clip.IndexOf("<!--EndFragment-->", StringComparison.Ordinal);
            if (s >= 0 && e > s) { return clip.Substring(s + 20, e - s - 20); }
            if (clip.StartsWith("Version:") && clip.IndexOf('<') > 0) { return clip.Substring(clip.IndexOf('<')); }
            return clip;
        }
    }

    public class Paragraphs : IEnumerable
    {
        private readonly Range owner;

        internal Paragraphs(Range owner)
        {
            this.owner = owner;
        }

        /// <summary>Adds an empty paragraph at the end of the range and returns it.</summary>
        public Paragraph Add()
        {
            if (owner.Text.Length > 0 && !owner.Text.EndsWith("\r")) { owner.InsertParagraphAfter(); }
            return new Paragraph(new Range(owner.Story, owner.End, owner.End, owner.Document));
        }

        public Paragraph Add(ref object Range)
        {
            return Add();
        }

        public IEnumerator GetEnumerator()
        {
            List<Paragraph> list = new List<Paragraph>();
            string text = owner.Text;
            int start = 0;
            for (int i = 0; i <= text.Length; i++)
            {
                if (i == text.Length || text[i] == '\r')
                {
                    if (i > start || i < text.Length)
                    {
                        list.Add(new Paragraph(new Range(owner.Story, owner.Start + start, owner.Start + Math.Min(i + 1, text.Length), owner.Document)));
                    }
                    start = i + 1;
                }
            }
            return list.GetEnumerator();
        }
    }

    public class Paragraph
    {
        private readonly Range range;

        internal Paragraph(Range range)
        {
            this.range = range;
        }

        public Range Range { get => range; }
        public ParagraphFormat Format { get => range.ParagraphFormat; set => range.ParagraphFormat = value; }
    }

    public class ParagraphFormat
    {
        public WdParagraphAlignment Alignment { get; set; }
        public float SpaceAfter { get; set; }
        public float SpaceBefore { get; set; }
        public WdLineSpacing LineSpacingRule { get; set; }
    }

    public class Font
    {
        public int Bold { get; set; }
        public WdColorIndex ColorIndex { get; set; }
        public string Name { get; set; }
        public float Size { get; set; }
    }

    public class Field
    {
        internal Field(object type) { Type = type; }
        public object Type { get; }
    }

    /// <summary>Fields are written into the text as their field code, e.g. "{ PAGE }".</summary>
    public class Fields : IEnumerable
    {
        private readonly List<Field> fields = new List<Field>();
        private readonly Selection selection;

        internal Fields(Selection selection = null)
        {
            this.selection = selection;
        }

        /// <summary>
        /// Word inserts a live field that updates, such as the page number. This stub writes the
        /// field code into the text as plain characters, so nothing is ever computed.
        /// </summary>
        public Field Add(Range Range, object Type = null, object Text = null, object PreserveFormatting = null)
        {
            Field field = new Field(Type);
            fields.Add(field);
            string code = Type is WdFieldType t ? t.ToString().Substring("wdField".Length).ToUpperInvariant() : Convert.ToString(Text);
            int at = Range.End;
            Range.InsertAfter("{ " + code + " }");
            selection?.MovePast(Range.Story, at, Range.End);
            return field;
        }

        public Field Add(Range Range, ref object Type, ref object Text, ref object PreserveFormatting)
        {
            return Add(Range, Type, Text, PreserveFormatting);
        }

        public IEnumerator GetEnumerator() { return fields.GetEnumerator(); }
    }

    public class Hyperlink
    {
        internal Hyperlink(string address) { Address = address; }
        public string Address { get; }
    }

    public class Hyperlinks
    {
        /// <summary>Makes the anchor show the text to display, and returns the link.</summary>
        public Hyperlink Add(object Anchor, ref object Address, ref object SubAddress, ref object ScreenTip, ref object TextToDisplay, ref object Target)
        {
            if (Anchor is Range range && TextToDisplay is string text) { range.Text = text; }
            return new Hyperlink(Convert.ToString(Address));
        }
    }

    public class InlineShape
    {
        internal InlineShape(string fileName) { FileName = fileName; }
        public string FileName { get; }
    }

    public class InlineShapes
    {
        private readonly Range owner;

        internal InlineShapes(Range owner) { this.owner = owner; }

        /// <summary>A picture is written into the text as a reference to its file.</summary>
        public InlineShape AddPicture(string FileName, ref object LinkToFile, ref object SaveWithDocument, ref object Range)
        {
            owner.InsertAfter("[picture: " + FileName + "]");
            return new InlineShape(FileName);
        }
    }

    public class Bookmark
    {
        internal Bookmark(string name, Range range) { Name = name; Range = range; }
        public string Name { get; }
        public Range Range { get; }
    }

    public class Bookmarks : IEnumerable
    {
        private readonly List<Bookmark> bookmarks = new List<Bookmark>();

        /// <summary>Like Word, refuses a name that does not start with a letter or holds other than letters, digits and '_'.</summary>
        public Bookmark Add(string Name, object Range = null)
        {
            if (string.IsNullOrEmpty(Name) || Name.Length > 40 || !char.IsLetter(Name[0]) || !Name.All(c => char.IsLetterOrDigit(c) || c == '_'))
            {
                throw new ArgumentException("Bad bookmark name.");
            }
            Bookmark bookmark = new Bookmark(Name, Range as Range);
            bookmarks.RemoveAll(b => b.Name == Name);
            bookmarks.Add(bookmark);
            return bookmark;
        }

        public IEnumerator GetEnumerator() { return bookmarks.GetEnumerator(); }
    }

    public class Characters
    {
        private readonly DocumentClass doc;

        internal Characters(DocumentClass doc) { this.doc = doc; }

        /// <summary>
        /// A Word document always ends with a paragraph mark, so Last is never empty there. Here it
        /// is the last character of the body text, and an empty range when the body is empty.
        /// </summary>
        public Range Last
        {
            get
            {
                int length = doc.Body.Text.Length;
                return new Range(doc.Body, Math.Max(0, length - 1), length, doc);
            }
        }
    }

    public class Words
    {
        private readonly DocumentClass doc;

        internal Words(DocumentClass doc) { this.doc = doc; }

        /// <summary>The last word, or the trailing white space when the text ends with it.</summary>
        public Range Last
        {
            get
            {
                string text = doc.Body.Text;
                int end = text.Length;
                int start = end;
                if (start > 0 && char.IsWhiteSpace(text[start - 1]))
                {
                    start--;
                }
                else
                {
                    while (start > 0 && !char.IsWhiteSpace(text[start - 1])) { start--; }
                }
                return new Range(doc.Body, start, end, doc);
            }
        }
    }

    public class Sections : IEnumerable
    {
        private readonly List<Section> sections = new List<Section> { new Section() };

        public Section this[int index] { get => sections[index - 1]; }

        public IEnumerator GetEnumerator() { return sections.GetEnumerator(); }
    }

    public class Section
    {
        public HeadersFooters Headers { get; } = new HeadersFooters();
        public HeadersFooters Footers { get; } = new HeadersFooters();
    }

    public class HeadersFooters
    {
        private readonly Dictionary<WdHeaderFooterIndex, HeaderFooter> items = new Dictionary<WdHeaderFooterIndex, HeaderFooter>();

        public HeaderFooter this[WdHeaderFooterIndex index]
        {
            get
            {
                if (!items.TryGetValue(index, out HeaderFooter item))
                {
                    item = new HeaderFooter();
                    items[index] = item;
                }
                return item;
            }
        }
    }

    public class HeaderFooter
    {
        internal readonly Story Story = new Story();
        private Range range;

        public Range Range
        {
            get
            {
                if (range == null) { range = new Range(Story, 0, Story.Text.Length, null); }
                range.SetRange(0, Story.Text.Length);
                return range;
            }
        }
    }

    public class Window
    {
        private readonly DocumentClass doc;
        private readonly Selection selection;

        internal Window(DocumentClass doc)
        {
            this.doc = doc;
            ActivePane = new Pane();
            selection = new Selection(this);
        }

        public Pane ActivePane { get; }
        public Selection Selection { get => selection; }

        /// <summary>The story the selection types into: the footer while the view shows it, else the body.</summary>
        internal Story CurrentStory
        {
            get
            {
                if (ActivePane.View.SeekView == WdSeekView.wdSeekCurrentPageFooter)
                {
                    return doc.Sections[1].Footers[WdHeaderFooterIndex.wdHeaderFooterPrimary].Story;
                }
                return doc.Body;
            }
        }

        internal DocumentClass Document { get => doc; }
    }

    public class Pane
    {
        public View View { get; } = new View();
    }

    public class View
    {
        public WdSeekView SeekView { get; set; } = WdSeekView.wdSeekMainDocument;
    }

    /// <summary>The insertion point or selected text of a window. It starts at the end of the story shown.</summary>
    public class Selection
    {
        private readonly Window window;
        private Story story;
        private int start = -1;
        private int end = -1;

        internal Selection(Window window)
        {
            this.window = window;
        }

        internal void SetTo(Range range)
        {
            story = range.Story;
            start = range.Start;
            end = range.End;
        }

        private Story CurrentStory()
        {
            Story current = window.CurrentStory;
            if (story != current)
            {
                story = current;
                start = end = current.Text.Length;
            }
            return story;
        }

        public Range Range
        {
            get
            {
                Story s = CurrentStory();
                return new Range(s, start, end, window.Document);
            }
        }

        public Fields Fields { get => new Fields(this); }

        /// <summary>A field put in at the insertion point leaves the insertion point after it.</summary>
        internal void MovePast(Story inserted, int from, int to)
        {
            if (inserted == story && start == from && end == from) { start = end = to; }
        }

        public void TypeText(string Text)
        {
            Story s = CurrentStory();
            s.Replace(start, end, Text);
            start = end = start + Text.Length;
        }

        public void Collapse()
        {
            CurrentStory();
            end = start;
        }

        public void Collapse(ref object Direction)
        {
            CurrentStory();
            if (Direction is WdCollapseDirection d && d == WdCollapseDirection.wdCollapseEnd) { start = end; } else { end = start; }
        }
    }

    public class Tables : IEnumerable
    {
        private readonly List<Table> tables = new List<Table>();

        /// <summary>
        /// Word places the table at Range in the document. This stub ignores Range and the
        /// behaviour arguments, so the table never appears in the body text. Each cell's text lives
        /// in the cell's own story and is not written by SaveAs or ExportAsFixedFormat.
        /// </summary>
        public Table Add(Range Range, int NumRows, int NumColumns, ref object DefaultTableBehavior, ref object AutoFitBehavior)
        {
            Table table = new Table(NumRows, NumColumns);
            tables.Add(table);
            return table;
        }

        public IEnumerator GetEnumerator() { return tables.GetEnumerator(); }
    }

    public class Table
    {
        internal Table(int rows, int columns)
        {
            for (int r = 1; r <= rows; r++) { Rows.Add(new Row(r, columns)); }
        }

        public Borders Borders { get; } = new Borders();
        public Rows Rows { get; } = new Rows();
    }

    public class Borders
    {
        public int Enable { get; set; }
    }

    public class Rows : IEnumerable
    {
        private readonly List<Row> rows = new List<Row>();

        internal void Add(Row row) { rows.Add(row); }
        public IEnumerator GetEnumerator() { return rows.GetEnumerator(); }
    }

    public class Row
    {
        internal Row(int rowIndex, int columns)
        {
            for (int c = 1; c <= columns; c++) { Cells.Add(new Cell(rowIndex, c)); }
        }

        public Cells Cells { get; } = new Cells();
    }

    public class Cells : IEnumerable
    {
        private readonly List<Cell> cells = new List<Cell>();

        internal void Add(Cell cell) { cells.Add(cell); }
        public IEnumerator GetEnumerator() { return cells.GetEnumerator(); }
    }

    public class Cell
    {
        private readonly Story story = new Story();

        internal Cell(int rowIndex, int columnIndex)
        {
            RowIndex = rowIndex;
            ColumnIndex = columnIndex;
            Range = new Range(story, 0, 0, null);
        }

        public int RowIndex { get; }
        public int ColumnIndex { get; }
        public Range Range { get; }
        public Shading Shading { get; } = new Shading();
        public WdCellVerticalAlignment VerticalAlignment { get; set; }
    }

    public class Shading
    {
        public WdColor BackgroundPatternColor { get; set; }
    }

    public enum WdHeaderFooterIndex { wdHeaderFooterPrimary }
    public enum WdFieldType { wdFieldPage, wdFieldNumPages }
    public enum WdParagraphAlignment { wdAlignParagraphCenter }
    public enum WdColorIndex { wdBlue, wdDarkRed }
    public enum WdColor { wdColorGray25 }
    public enum WdCellVerticalAlignment { wdCellAlignVerticalCenter }
    public enum WdSeekView { wdSeekMainDocument, wdSeekCurrentPageFooter }
    public enum WdCollapseDirection { wdCollapseEnd }
    public enum WdBreakType { wdPageBreak }
    public enum WdExportFormat { wdExportFormatPDF }
    public enum WdExportOptimizeFor { wdExportOptimizeForPrint }
    public enum WdExportRange { wdExportAllDocument }
    public enum WdExportItem { wdExportDocumentContent }
    public enum WdExportCreateBookmarks { wdExportCreateWordBookmarks }
    public enum WdSaveFormat { wdFormatHTML }
    public enum WdSaveOptions { wdDoNotSaveChanges }
    public enum WdRecoveryType { wdFormatOriginalFormatting }
    public enum WdLineSpacing { wdLineSpaceSingle }
}
