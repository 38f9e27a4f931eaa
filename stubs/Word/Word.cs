// Stand-in for Microsoft Word and its interop library Microsoft.Office.Interop.Word (COM): the members the programs call, on a document kept as text with paragraph marks, tables, fields and bookmarks, written as .docx.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;
using WRange = Microsoft.Office.Interop.Word.Range;

namespace Microsoft.Office.Interop.Word
{
    /// <summary>
    /// Keeps a Word document in memory as one string with a parallel list of bold and underline
    /// flags, where private-use characters stand for tables, merge fields and pictures. Every Range
    /// not tied to a cell is registered with its document and shifted whenever text is inserted or
    /// removed. Selection, Font, Find, Paragraphs, Tables and MailMergeFields all edit through the
    /// document's Insert and Remove, so the insertion point and bookmarks move with the text. Write
    /// turns the string into .docx paragraphs, runs, bookmarks and tables, and Read does the
    /// reverse for a template.
    /// </summary>
    public enum WdAutoFitBehavior { wdAutoFitContent = 1 }
    public enum WdBreakType { wdPageBreak = 7 }
    public enum WdConstants { wdToggle = 9999998 }
    public enum WdDefaultTableBehavior { wdWord9TableBehavior = 1 }
    public enum WdGoToItem { wdGoToBookmark = -1 }
    public enum WdUnits { wdLine = 5 }
    public enum WdWindowState { wdWindowStateNormal = 0 }

    static class Wd
    {
        public const int Story = 6, Line = 5, Toggle = 9999998;
        public const byte Bold = 1, Under = 2;
        // Output folder for what a person would have seen on the screen: STUBS_OUTPUT, else ./output.
        public static string OutDir { get { var d = Environment.GetEnvironmentVariable("STUBS_OUTPUT"); if (string.IsNullOrEmpty(d)) d = "output"; Directory.CreateDirectory(d); return d; } }
        public static string P(object p) => Path.DirectorySeparatorChar == '/' ? Convert.ToString(p).Replace('\\', '/') : Convert.ToString(p);
        public static int I(object v, int dflt) => v == null ? dflt : Convert.ToInt32(v);
        public static readonly List<Application> Live = new List<Application>();
        static Wd() { AppDomain.CurrentDomain.ProcessExit += (s, e) => { foreach (var a in Live.ToArray()) a.Shown(); }; }
    }

    public class _Application { public Application Application => (Application)this; }

    [ProgId("Word.Application")]
    public class Application : _Application
    {
        internal bool visible; internal Document Active;
        public Application() { Documents = new Documents(this); lock (Wd.Live) Wd.Live.Add(this); }
        // While Word is on the screen, each change of Visible (and Quit/exit) writes the open documents to the output folder.
        internal void Shown() { if (visible) foreach (var d in Documents.List) d.Write(Path.Combine(Wd.OutDir, d.Name + ".docx")); }
        public bool Visible { get => visible; set { if (visible || value) { visible = true; Shown(); } visible = value; } }
        public Documents Documents { get; }
        public Document ActiveDocument => Active ?? throw new COMException("No document is open");
        public Selection Selection => ActiveDocument.Sel;
        public WdWindowState WindowState { get; set; }
        public object Parent => this;
        public Windows Windows => new Windows(this);
        public void Quit(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            // SaveChanges is ignored in this stub, so no document is saved to its own file, unlike
            // Word, which saves open documents when told to.
            Shown(); Documents.List.Clear(); Active = null; lock (Wd.Live) Wd.Live.Remove(this);
        }
        // Called by the programs but not a Word Application member: the real object model raises error 438 here too.
        public void Close(object SaveChanges = null) => throw new MissingMemberException("Application", "Close");
    }

    public class ApplicationClass : Application { }

    public class Windows
    {
        readonly Application app; internal Windows(Application a) { app = a; }
        /// <summary>
        /// Any index gives a window here, unlike Word, which raises an error for an index with no
        /// window.
        /// </summary>
        public Window this[object Index] => new Window(app);
    }

    public class Window
    {
        readonly Application app; internal Window(Application a) { app = a; }
        public bool Visible { get => app.Visible; set => app.Visible = value; }
    }

    public class Documents
    {
        readonly Application app; internal readonly List<Document> List = new List<Document>();
        internal Documents(Application a) { app = a; }
        // A template path starts the new document from that file's text, tables and bookmarks; the file stays as it is.
        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null) => new Document(app, Template as string);
    }

    public class Document
    {
        static int count;
        internal readonly Application App;
        internal readonly StringBuilder T = new StringBuilder();   // text; '\r' ends a paragraph, '\f' is a page break
        internal readonly List<byte> F = new List<byte>();          // per character: Wd.Bold | Wd.Under
        internal readonly Dictionary<char, object> Obj = new Dictionary<char, object>(); // private-use characters standing for tables, fields and pictures
        internal readonly Dictionary<string, Range> Marks = new Dictionary<string, Range>(StringComparer.OrdinalIgnoreCase);
        readonly List<Range> ranges = new List<Range>();
        char next = '\uE000';
        internal readonly Selection Sel;
        public string Name { get; }

        internal Document(Application app, string template)
        {
            App = app;
            Name = (template == null ? "Document" : Path.GetFileNameWithoutExtension(Wd.P(template))) + ++count;
            if (template != null) Read(Wd.P(template));
            if (T.Length == 0 || T[T.Length - 1] != '\r') Insert(T.Length, "\r", 0);
            Sel = new Selection(this);
            app.Documents.List.Add(this); app.Active = this;
        }
        internal Range Track(Range r) { ranges.Add(r); return r; }
        internal char Anchor(object o) { var c = next++; Obj[c] = o; return c; }
        // Every range of the document follows the text it covers when text is added or taken away before it.
        internal void Insert(int at, string s, byte f)
        {
            T.Insert(at, s); F.InsertRange(at, Enumerable.Repeat(f, s.Length));
            foreach (var r in ranges) { if (r.Start > at) r.Start += s.Length; if (r.End > at) r.End += s.Length; }
        }
        internal void Remove(int a, int b)
        {
            b = Math.Min(b, T.Length - 1); if (b <= a) return;
            T.Remove(a, b - a); F.RemoveRange(a, b - a);
            foreach (var r in ranges) { r.Start = r.Start >= b ? r.Start - (b - a) : Math.Min(r.Start, a); r.End = r.End >= b ? r.End - (b - a) : Math.Min(r.End, a); }
        }
        internal int ParaStart(int p) => p == 0 ? 0 : T.ToString().LastIndexOf('\r', p - 1) + 1;
        internal int ParaEnd(int p) => T.ToString().IndexOf('\r', Math.Min(p, T.Length - 1));

        public Application Application => App;
        public Range Content => new Range(this, 0, T.Length);
        public Tables Tables => new Tables(this, Obj.Where(o => o.Value is Table && T.ToString().IndexOf(o.Key) >= 0).OrderBy(o => T.ToString().IndexOf(o.Key)).Select(o => (Table)o.Value).ToList());
        public MailMerge MailMerge { get; } = new MailMerge();
        public void Activate() => App.Active = this;
        /// <summary>
        /// FileFormat and the other options are ignored, so the file is always written as .docx,
        /// unlike Word, which saves in the format asked for.
        /// </summary>
        public void SaveAs2(object FileName = null, object FileFormat = null, object LockComments = null, object Password = null, object AddToRecentFiles = null,
            object WritePassword = null, object ReadOnlyRecommended = null, object EmbedTrueTypeFonts = null, object SaveNativePictureFormat = null, object SaveFormsData = null,
            object SaveAsAOCELetter = null, object Encoding = null, object InsertLineBreaks = null, object AllowSubstitutions = null, object LineEnding = null,
            object AddBiDiMarks = null, object CompatibilityMode = null) => Write(Wd.P(FileName));

        void Read(string file)
        {
            using (var d = WordprocessingDocument.Open(file, false))
                foreach (var e in d.MainDocumentPart.Document.Body.ChildElements)
                    if (e is W.Table t)
                    {
                        var rows = t.Elements<W.TableRow>().Select(r => r.Elements<W.TableCell>().Select(c => string.Join("\r", c.Elements<W.Paragraph>().Select(p => p.InnerText))).ToList()).ToList();
                        var tab = new Table(rows.Count, rows.Max(r => r.Count));
                        for (int i = 0; i < rows.Count; i++) for (int j = 0; j < rows[i].Count; j++) tab.Cells[i, j] = rows[i][j];
                        Insert(T.Length, Anchor(tab) + "\r", 0);
                    }
                    else if (e is W.Paragraph p)
                    {
                        var open = new Dictionary<string, string>();
                        foreach (var x in p.Descendants())
                        {
                            var rp = x.Ancestors<W.Run>().FirstOrDefault()?.RunProperties;
                            byte f = (byte)((rp?.Bold != null && (rp.Bold.Val == null || rp.Bold.Val) ? Wd.Bold : 0)
                                | (rp?.Underline != null && rp.Underline.Val != W.UnderlineValues.None ? Wd.Under : 0));
                            if (x is W.Text tx) Insert(T.Length, tx.Text, f);
                            else if (x is W.TabChar) Insert(T.Length, "\t", f);
                            else if (x is W.Break br) Insert(T.Length, br.Type != null && br.Type == W.BreakValues.Page ? "\f" : "\v", f);
                            else if (x is W.BookmarkStart bs) { open[bs.Id] = bs.Name; Marks[bs.Name] = new Range(this, T.Length, T.Length); }
                            else if (x is W.BookmarkEnd be && open.ContainsKey(be.Id)) Marks[open[be.Id]].End = T.Length;
                        }
                        Insert(T.Length, "\r", 0);
                    }
        }

        internal void Write(string file)
        {
            using (var d = WordprocessingDocument.Create(file, WordprocessingDocumentType.Document))
            {
                var main = d.AddMainDocumentPart(); var body = new W.Body(); main.Document = new W.Document(body);
                var p = new W.Paragraph(); var ids = Marks.Keys.ToList();
                for (int i = 0; i <= T.Length; i++)
                {
                    foreach (var m in Marks.Where(m => m.Value.Start == i)) p.Append(new W.BookmarkStart { Name = m.Key, Id = ids.IndexOf(m.Key).ToString() });
                    foreach (var m in Marks.Where(m => m.Value.End == i)) p.Append(new W.BookmarkEnd { Id = ids.IndexOf(m.Key).ToString() });
                    if (i == T.Length) break;
                    char ch = T[i];
                    if (ch == '\r') { body.Append(p); p = new W.Paragraph(); continue; }
                    if (Obj.TryGetValue(ch, out var o))
                    {
                        if (o is Table tab) { if (p.HasChildren) body.Append(p); p = new W.Paragraph(); body.Append(tab.Xml()); if (i + 1 < T.Length && T[i + 1] == '\r') i++; }
                        else if (o is MailMergeField mf) p.Append(new W.SimpleField(new W.Run(new W.Text("«" + mf.Name + "»"))) { Instruction = " MERGEFIELD " + mf.Name + " " });
                        else if (o is InlineShape pic) p.Append(pic.Xml(main));
                        continue;
                    }
                    var run = new W.Run();
                    if (F[i] != 0) run.Append(new W.RunProperties(new OpenXmlElement[] { (F[i] & Wd.Bold) != 0 ? new W.Bold() : null, (F[i] & Wd.Under) != 0 ? new W.Underline { Val = W.UnderlineValues.Single } : null }.Where(x => x != null)));
                    if (ch == '\f') run.Append(new W.Break { Type = W.BreakValues.Page });
                    else if (ch == '\v') run.Append(new W.Break());
                    else if (ch == '\t') run.Append(new W.TabChar());
                    else
                    {
                        int j = i; while (j + 1 < T.Length && F[j + 1] == F[i] && "\r\f\v\t".IndexOf(T[j + 1]) < 0 && !Obj.ContainsKey(T[j + 1]) && !Marks.Values.Any(m => m.Start == j + 1 || m.End == j + 1)) j++;
                        run.Append(new W.Text(T.ToString(i, j - i + 1)) { Space = SpaceProcessingModeValues.Preserve }); i = j;
                    }
                    p.Append(run);
                }
                if (!(body.LastChild is W.Paragraph)) body.Append(new W.Paragraph());
            }
        }
    }

    public class Range
    {
        internal readonly Document D; internal int Start, End; readonly Cell cell;
        internal Range(Document d, int start, int end, Cell cell = null) { D = d; Start = start; End = end; this.cell = cell; if (cell == null) d.Track(this); }
        public string Text
        {
            get => cell != null ? cell.Text : D.T.ToString(Start, End - Start);
            set
            {
                value = (value ?? "").Replace("\r\n", "\r").Replace('\n', '\r');
                if (cell != null) { cell.Text = value; return; }
                byte f = D.F[Math.Min(Start, D.F.Count - 1)];
                D.Remove(Start, End); int at = Start; D.Insert(at, value, f); Start = at; End = at + value.Length;
            }
        }
        public Font Font => new Font(D, this, null);
        public Find Find => new Find(this);
        public Paragraphs Paragraphs => new Paragraphs(this);
        public void Select() { D.Sel.Start = Start; D.Sel.End = End; }
        /// <summary>
        /// Unit and Count are ignored here, so a collapsed range deletes nothing and returns 0,
        /// unlike Word, which deletes the next character by default.
        /// </summary>
        public int Delete(object Unit = null, object Count = null) { int n = End - Start; D.Remove(Start, End); return n; }
        public void InsertParagraphAfter() { D.Insert(End, "\r", 0); End++; }
        public void InsertParagraphBefore() { int e = End; D.Insert(Start, "\r", 0); End = e + 1; }
    }

    public class Selection
    {
        readonly Document d; readonly Range r; byte typing;
        internal Selection(Document d) { this.d = d; r = new Range(d, 0, 0); }
        internal int Start { get => r.Start; set => r.Start = value; }
        internal int End { get => r.End; set => r.End = value; }
        // Moving the insertion point takes up the formatting of the character before it.
        int To(int p) { p = Math.Max(0, Math.Min(p, d.T.Length - 1)); int moved = Math.Abs(p - Start); Start = End = p; typing = p > 0 && d.T[p - 1] != '\r' ? d.F[p - 1] : d.F[p]; return moved; }
        internal byte Typing { get => Start == End ? typing : d.F[Start]; set { typing = value; } }
        public Range Range => new Range(d, Start, End);
        public Font Font => new Font(d, r, this);
        public Tables Tables => new Tables(d, d.Tables.List.Where(t => { int p = d.T.ToString().IndexOf(t.Anchor(d)); return p >= d.ParaStart(Start) && p < Math.Max(End, Start + 1); }).ToList());
        public InlineShapes InlineShapes => new InlineShapes(d, Range);
        public void TypeText(string Text)
        {
            byte f = Typing; d.Remove(Start, End);
            Text = Text.Replace("\r\n", "\r").Replace('\n', '\r');
            int at = Start; d.Insert(at, Text, f); Start = End = at + Text.Length; typing = f;
        }
        public void TypeParagraph() => TypeText("\r");
        /// <summary>
        /// Only type 6, a line break, gives a line break in this stub, and every other type, such
        /// as a column or section break, becomes a page break, unlike Word, which inserts the kind
        /// asked for.
        /// </summary>
        public void InsertBreak(object Type = null) => TypeText(Wd.I(Type, (int)WdBreakType.wdPageBreak) == 6 ? "\v" : "\f");
        /// <summary>
        /// Extend is ignored here and in EndKey, so the selection always collapses to the new
        /// point, unlike Word, where wdExtend stretches the selection.
        /// </summary>
        public int HomeKey(object Unit = null, object Extend = null) => To(Wd.I(Unit, Wd.Line) == Wd.Story ? 0 : d.ParaStart(Start));
        public int EndKey(object Unit = null, object Extend = null) => To(Wd.I(Unit, Wd.Line) == Wd.Story ? d.T.Length - 1 : d.ParaEnd(End));
        // A line here is a paragraph: the insertion point goes to the same column of the next or previous one.
        public int MoveDown(object Unit = null, object Count = null, object Extend = null) { int n = 0; for (int k = Wd.I(Count, 1); k > 0; k--) n += Line(d.ParaEnd(End) + 1); return n; }
        public int MoveUp(object Unit = null, object Count = null, object Extend = null) { int n = 0; for (int k = Wd.I(Count, 1); k > 0; k--) n += d.ParaStart(Start) == 0 ? 0 : Line(d.ParaStart(d.ParaStart(Start) - 1)); return n; }
        int Line(int start)
        {
            if (start >= d.T.Length || start < 0) return 0;
            int col = Start - d.ParaStart(Start);
            To(Math.Min(start + col, d.ParaEnd(start))); return 1;
        }
        public int Move(object Unit = null, object Count = null)
        {
            int n = Wd.I(Count, 1);
            if (Wd.I(Unit, 1) == Wd.Line) return n >= 0 ? MoveDown(null, n) : MoveUp(null, -n);
            return To((n >= 0 ? End : Start) + n) > 0 ? n : 0;
        }
        public int MoveEnd(object Unit = null, object Count = null) { int e = Math.Max(Start, Math.Min(End + Wd.I(Count, 1), d.T.Length)); int n = e - End; End = e; return n; }
        public Range GoTo(object What = null, object Which = null, object Count = null, object Name = null)
        {
            // Only bookmarks are supported in this stub, and any other target throws, unlike Word,
            // which can also go to pages, lines and other items.
            if (Wd.I(What, 0) != (int)WdGoToItem.wdGoToBookmark) throw new NotSupportedException("GoTo " + What);
            if (!d.Marks.TryGetValue(Convert.ToString(Name), out var m)) throw new COMException("The bookmark does not exist.");
            Start = m.Start; End = m.End; return Range;
        }
    }

    public class Font
    {
        readonly Document d; readonly Range r; readonly Selection sel;
        internal Font(Document d, Range r, Selection sel) { this.d = d; this.r = r; this.sel = sel; }
        int Get(byte bit)
        {
            if (r.Start == r.End) return ((sel != null ? sel.Typing : d.F[Math.Min(r.Start, d.F.Count - 1)]) & bit) != 0 ? 1 : 0;
            int on = Enumerable.Range(r.Start, r.End - r.Start).Count(i => (d.F[i] & bit) != 0);
            return on == r.End - r.Start ? 1 : on == 0 ? 0 : 9999999; // wdUndefined when mixed
        }
        void Set(byte bit, int v)
        {
            bool on = v == Wd.Toggle ? Get(bit) != 1 : v != 0;
            for (int i = r.Start; i < r.End; i++) d.F[i] = (byte)(on ? d.F[i] | bit : d.F[i] & ~bit);
            if (sel != null) sel.Typing = (byte)(on ? sel.Typing | bit : sel.Typing & ~bit);
        }
        public int Bold { get => Get(Wd.Bold) == 1 ? -1 : Get(Wd.Bold); set => Set(Wd.Bold, value); }
        /// <summary>
        /// Any non-zero value is stored as single underline in this stub, unlike Word, which keeps
        /// the underline style it is given.
        /// </summary>
        public object Underline { get => Get(Wd.Under); set => Set(Wd.Under, Convert.ToInt32(value)); }
    }

    public class Find
    {
        readonly Range r; internal Find(Range r) { this.r = r; }
        // Finds the text inside the range; when found the range becomes the match.
        public bool Execute(object FindText = null, object MatchCase = null, object MatchWholeWord = null, object MatchWildcards = null, object MatchSoundsLike = null,
            object MatchAllWordForms = null, object Forward = null, object Wrap = null, object Format = null, object ReplaceWith = null, object Replace = null,
            object MatchKashida = null, object MatchDiacritics = null, object MatchAlefHamza = null, object MatchControl = null)
        {
            // ReplaceWith, Replace, MatchWholeWord, MatchWildcards, Forward and Wrap are ignored
            // here, so nothing is ever replaced, unlike Word, which replaces matches when Replace
            // asks for it.
            var s = Convert.ToString(FindText); if (string.IsNullOrEmpty(s)) return false;
            int p = r.D.T.ToString(r.Start, r.End - r.Start).IndexOf(s, MatchCase != null && Convert.ToBoolean(MatchCase) ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase);
            if (p < 0) return false;
            r.Start += p; r.End = r.Start + s.Length; return true;
        }
    }

    public class Paragraphs
    {
        readonly Range r; internal Paragraphs(Range r) { this.r = r; }
        // A new empty paragraph before Range, or else at the end of this range.
        public Paragraph Add(object Range = null)
        {
            var d = r.D; int at = Range is WRange b ? b.Start : Math.Min(r.End, d.T.Length - 1);
            d.Insert(at, "\r", d.F[Math.Max(0, at - 1)]);
            int s = Range is WRange ? at : at + 1;
            return new Paragraph(new Range(d, s, d.ParaEnd(s) + 1));
        }
    }

    public class Paragraph
    {
        internal Paragraph(Range r) { Range = r; }
        public Range Range { get; }
    }

    public class Tables : IEnumerable
    {
        readonly Document d; internal readonly List<Table> List;
        internal Tables(Document d, List<Table> list) { this.d = d; List = list; }
        public Table this[int Index] => Index >= 1 && Index <= List.Count ? List[Index - 1] : throw new COMException("The requested member of the collection does not exist.");
        public int Count => List.Count;
        public IEnumerator GetEnumerator() => List.GetEnumerator();
        // The table goes in before the paragraph of Range; the insertion point moves into its first cell.
        public Table Add(Range Range, int NumRows, int NumColumns, object DefaultTableBehavior = null, object AutoFitBehavior = null)
        {
            // The behavior arguments are ignored, and a range that covers text keeps that text,
            // unlike Word, where the new table replaces a non-collapsed range.
            var t = new Table(NumRows, NumColumns); int at = d.ParaStart(Range.Start);
            d.Insert(at, t.Anchor(d) + "\r", 0);
            d.Sel.Start = d.Sel.End = at;
            return t;
        }
    }

    public class Table
    {
        internal readonly string[,] Cells; char anchor;
        internal Table(int rows, int cols) { Cells = new string[rows, cols]; }
        internal char Anchor(Document d) => anchor != '\0' ? anchor : anchor = d.Anchor(this);
        public Cell Cell(int Row, int Column) => Row >= 1 && Column >= 1 && Row <= Cells.GetLength(0) && Column <= Cells.GetLength(1) ? new Cell(this, Row - 1, Column - 1) : throw new COMException("The requested member of the collection does not exist.");
        public bool ApplyStyleHeadingRows { get; set; } = true;
        public bool ApplyStyleLastRow { get; set; }
        public bool ApplyStyleFirstColumn { get; set; } = true;
        public bool ApplyStyleLastColumn { get; set; }
        public bool ApplyStyleRowBands { get; set; } = true;
        public bool ApplyStyleColumnBands { get; set; }
        internal W.Table Xml()
        {
            var line = new Func<OpenXmlElement, OpenXmlElement>(b => { ((W.BorderType)b).Val = W.BorderValues.Single; ((W.BorderType)b).Size = 4; return b; });
            var t = new W.Table(new W.TableProperties(
                new W.TableBorders(line(new W.TopBorder()), line(new W.LeftBorder()), line(new W.BottomBorder()), line(new W.RightBorder()), line(new W.InsideHorizontalBorder()), line(new W.InsideVerticalBorder())),
                new W.TableLook { FirstRow = ApplyStyleHeadingRows, LastRow = ApplyStyleLastRow, FirstColumn = ApplyStyleFirstColumn, LastColumn = ApplyStyleLastColumn, NoHorizontalBand = !ApplyStyleRowBands, NoVerticalBand = !ApplyStyleColumnBands }));
            for (int i = 0; i < Cells.GetLength(0); i++)
                t.Append(new W.TableRow(Enumerable.Range(0, Cells.GetLength(1)).Select(j =>
                    new W.TableCell((Cells[i, j] ?? "").Split('\r').Select(s => new W.Paragraph(new W.Run(new W.Text(s) { Space = SpaceProcessingModeValues.Preserve })))))));
            return t;
        }
    }

    public class Cell
    {
        readonly Table t; readonly int r, c;
        internal Cell(Table t, int r, int c) { this.t = t; this.r = r; this.c = c; }
        internal string Text { get => (t.Cells[r, c] ?? "") + "\r\a"; set => t.Cells[r, c] = value; }
        public Range Range => new Range(null, 0, 0, this);
    }

    public class MailMerge
    {
        public object MainDocumentType { get; set; }
        public MailMergeFields Fields => new MailMergeFields();
        internal string Source;
        /// <summary>
        /// Only the name and the SQL statement are recorded here, and no data source is opened or
        /// read, unlike Word.
        /// </summary>
        public void OpenDataSource(string Name, object Format = null, object ConfirmConversions = null, object ReadOnly = null, object LinkToSource = null, object AddToRecentFiles = null,
            object PasswordDocument = null, object PasswordTemplate = null, object Revert = null, object WritePasswordDocument = null, object WritePasswordTemplate = null,
            object Connection = null, object SQLStatement = null, object SQLStatement1 = null, object OpenExclusive = null, object SubType = null) => Source = Name + " " + SQLStatement;
    }

    public class MailMergeFields
    {
        // The merge field replaces the range; a range that is the insertion point ends up after it.
        public MailMergeField Add(Range Range, string Name)
        {
            var f = new MailMergeField(Name); var d = Range.D;
            d.Remove(Range.Start, Range.End); int at = Range.Start; bool sel = d.Sel.Start == at && d.Sel.End == at;
            d.Insert(at, d.Anchor(f).ToString(), d.Sel.Typing);
            if (sel) d.Sel.Start = d.Sel.End = at + 1;
            return f;
        }
    }

    public class MailMergeField { internal MailMergeField(string n) { Name = n; } internal string Name; }

    public class InlineShapes
    {
        readonly Document d; readonly Range at; internal InlineShapes(Document d, Range at) { this.d = d; this.at = at; }
        public InlineShape AddPicture(string FileName, object LinkToFile = null, object SaveWithDocument = null, object Range = null)
        {
            // LinkToFile and SaveWithDocument are ignored in this stub, so the picture is always
            // embedded, unlike Word, which can link to the file instead.
            var s = new InlineShape(File.ReadAllBytes(Wd.P(FileName))); var r = Range as WRange ?? at;
            d.Remove(r.Start, r.End); d.Insert(r.Start, d.Anchor(s).ToString(), 0);
            return s;
        }
    }

    public class InlineShape
    {
        readonly byte[] data; internal InlineShape(byte[] b) { data = b; }
        // The picture at its own size (96 dpi), embedded in the .docx.
        internal W.Run Xml(MainDocumentPart main)
        {
            var part = main.AddImagePart(ImagePartType.Png); using (var img = System.Drawing.Image.FromStream(new MemoryStream(data))) using (var png = new MemoryStream())
            {
                img.Save(png, System.Drawing.Imaging.ImageFormat.Png); png.Position = 0; part.FeedData(png);
                long cx = img.Width * 9525L, cy = img.Height * 9525L; var id = main.GetIdOfPart(part);
                return new W.Run(new W.Drawing("<w:drawing xmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"><wp:inline xmlns:wp=\"http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing\">" +
                    $"<wp:extent cx=\"{cx}\" cy=\"{cy}\"/><wp:docPr id=\"{data.Length % 100000 + 1}\" name=\"Picture\"/><a:graphic xmlns:a=\"http://schemas.openxmlformats.org/drawingml/2006/main\"><a:graphicData uri=\"http://schemas.openxmlformats.org/drawingml/2006/picture\">" +
                    "<pic:pic xmlns:pic=\"http://schemas.openxmlformats.org/drawingml/2006/picture\"><pic:nvPicPr><pic:cNvPr id=\"0\" name=\"Picture\"/><pic:cNvPicPr/></pic:nvPicPr>" +
                    $"<pic:blipFill><a:blip r:embed=\"{id}\" xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"/><a:stretch><a:fillRect/></a:stretch></pic:blipFill>" +
                    $"<pic:spPr><a:xfrm><a:off x=\"0\" y=\"0\"/><a:ext cx=\"{cx}\" cy=\"{cy}\"/></a:xfrm><a:prstGeom prst=\"rect\"/></pic:spPr></pic:pic></a:graphicData></a:graphic></wp:inline></w:drawing>"));
            }
        }
    }
}
