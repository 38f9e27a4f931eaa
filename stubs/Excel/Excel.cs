// Stand-in for Microsoft Excel and its interop library Microsoft.Office.Interop.Excel (COM): the members the programs call, kept in an EPPlus workbook and written as .xlsx.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using OfficeOpenXml;
using OfficeOpenXml.Style;

namespace Microsoft.Office.Interop.Excel
{
    public enum Constants { xlNone = -4142, xlAutomatic = -4105, xlCenter = -4108, xlContext = -5002, xlBottom = -4107, xlSolid = 1, xlGray16 = 17 }
    public enum XlBordersIndex { xlDiagonalDown = 5, xlDiagonalUp = 6, xlEdgeLeft = 7, xlEdgeTop = 8, xlEdgeBottom = 9, xlEdgeRight = 10, xlInsideVertical = 11, xlInsideHorizontal = 12 }
    public enum XlBorderWeight { xlThin = 2, xlMedium = -4138 }
    public enum XlCellType { xlCellTypeFormulas = -4123 }
    public enum XlColorIndex { xlColorIndexAutomatic = -4105 }
    public enum XlConsolidationFunction { xlSum = -4157 }
    public enum XlDirection { xlToLeft = -4159 }
    public enum XlLineStyle { xlContinuous = 1 }
    public enum XlUnderlineStyle { xlUnderlineStyleNone = -4142 }

    static class Xl
    {
        public const int MR = 1048576, MC = 16384;
        // Output folder for what a person would have seen on the screen: STUBS_OUTPUT, else ./output.
        public static string OutDir { get { var d = Environment.GetEnvironmentVariable("STUBS_OUTPUT"); if (string.IsNullOrEmpty(d)) d = "output"; Directory.CreateDirectory(d); return d; } }
        public static string P(object p) => Path.DirectorySeparatorChar == '/' ? Convert.ToString(p).Replace('\\', '/') : Convert.ToString(p);
        public static int I(object v) => Convert.ToInt32(v);
        public static bool B(object v) => v != null && Convert.ToBoolean(v);
        public static int Col(string s) { int c = 0; foreach (var ch in s.ToUpperInvariant()) c = c * 26 + ch - 'A' + 1; return c; }
        public static string ColName(int c) { var s = ""; for (; c > 0; c = (c - 1) / 26) s = (char)('A' + (c - 1) % 26) + s; return s; }
        static readonly Regex Part = new Regex(@"^\$?([A-Za-z]*)\$?(\d*)$");
        // "A1", "A1:B2", "A:C", "3:5" -> first row, first column, last row, last column
        public static int[] Parse(string a)
        {
            var parts = a.Trim().Split(':');
            var m1 = Part.Match(parts[0]); var m2 = Part.Match(parts[parts.Length - 1]);
            if (!m1.Success || !m2.Success) throw new COMException("Range: " + a);
            return new[] { m1.Groups[2].Length > 0 ? int.Parse(m1.Groups[2].Value) : 1, m1.Groups[1].Length > 0 ? Col(m1.Groups[1].Value) : 1,
                           m2.Groups[2].Length > 0 ? int.Parse(m2.Groups[2].Value) : MR, m2.Groups[1].Length > 0 ? Col(m2.Groups[1].Value) : MC };
        }
        static readonly Regex Num = new Regex(@"^\s*[-+]?(\d+([.,]\d*)?|[.,]\d+)([eE][-+]?\d+)?\s*$"), Date = new Regex(@"^\s*\d{1,4}[/.-]\d{1,2}[/.-]\d{1,4}\s*$"),
            R1C1 = new Regex(@"\[|(?<![A-Za-z])R\d*C\d*(?![A-Za-z(\d])", RegexOptions.IgnoreCase);
        // What Excel stores when a value is assigned: text that reads as a number or a date becomes one, "=..." a formula
        // (unless the value comes straight from a recordset, as text stays text there).
        public static void Put(ExcelRange c, object v, bool typed = true)
        {
            if (v is DBNull) v = null; else if (v is char ch) v = ch.ToString();
            if (v != null && !(v is string || v is bool || v is DateTime || v.GetType().IsPrimitive || v is decimal) && v.GetType().GetProperty("Value") != null)
                v = v.GetType().GetProperty("Value").GetValue(v); // a field object stands for its value
            if (v is DBNull) v = null;
            c.Formula = null;
            if (v is string s && typed)
            {
                if (s.Length > 1 && s[0] == '=') { if (R1C1.IsMatch(s)) c.FormulaR1C1 = s.Substring(1); else c.Formula = s.Substring(1); return; }
                var nf = CultureInfo.CurrentCulture.NumberFormat; // "2.180,45" too: groups of three after the first digits, as the culture writes them
                var grouped = Regex.IsMatch(s, @"^\s*[-+]?\d{1,3}(" + Regex.Escape(nf.NumberGroupSeparator) + @"\d{3})+(" + Regex.Escape(nf.NumberDecimalSeparator) + @"\d*)?\s*$");
                if ((grouped || Num.IsMatch(s)) && double.TryParse(s, grouped ? NumberStyles.Number : NumberStyles.Float, CultureInfo.CurrentCulture, out var d)) v = d;
                else if (Date.IsMatch(s) && DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, out var dt) && dt.Year >= 1900) v = dt; // Excel's dates start in 1900: earlier ones stay text
            }
            if (v is DateTime && c.Style.Numberformat.NumFmtID == 0) c.Style.Numberformat.Format = "mm-dd-yy"; // built-in short date
            if (v != null && (v.GetType().IsPrimitive && !(v is bool) || v is decimal)) v = Convert.ToDouble(v);
            c.Value = v;
        }
        // What Excel gives back: numbers as Double, date-formatted numbers as Date, empty cells as Nothing.
        public static object Get(ExcelRange c)
        {
            if (!string.IsNullOrEmpty(c.Formula)) c.Calculate();
            var v = c.Value;
            if (v == null || v is string || v is bool || v is DateTime || !(v.GetType().IsPrimitive || v is decimal)) return v;
            var f = Regex.Replace(c.Style.Numberformat.Format ?? "", "\"[^\"]*\"|\\[[^\\]]*\\]", "");
            var id = c.Style.Numberformat.NumFmtID;
            return (id >= 14 && id <= 22) || (id >= 164 && Regex.IsMatch(f, "[dy]", RegexOptions.IgnoreCase)) ? (object)DateTime.FromOADate(Convert.ToDouble(v)) : Convert.ToDouble(v);
        }
        public static readonly List<Application> Live = new List<Application>();
        static Xl() { AppDomain.CurrentDomain.ProcessExit += (s, e) => { foreach (var a in Live.ToArray()) a.Shown(); }; }
    }

    public class _Application { public Application Application => (Application)this; }

    [ProgId("Excel.Application")]
    public class Application : _Application
    {
        internal bool visible;
        public Application() { Workbooks = new Workbooks(this); Windows = new Windows(this); lock (Xl.Live) Xl.Live.Add(this); }
        internal Workbook Book;
        internal Worksheet Sheet => (Book ?? throw new COMException("No workbook is open")).Active;
        // While Excel is on the screen, each change of Visible (and Quit/Close/exit) writes the open workbooks to the output folder.
        internal void Shown() { if (visible) foreach (Workbook b in Workbooks) b.Snapshot(); }
        public bool Visible { get => visible; set { if (visible || value) { visible = true; Shown(); } visible = value; } }
        public Workbooks Workbooks { get; }
        public Windows Windows { get; }
        public Application Parent => this;
        public bool DisplayAlerts { get; set; } = true;
        public int SheetsInNewWorkbook { get; set; } = 1;
        public Workbook ActiveWorkbook => Book;
        public object ActiveSheet => Book?.Active;
        public Window ActiveWindow => Windows[1] as Window;
        public Range ActiveCell => Sheet.Act;
        public object Selection => Sheet.Sel;
        public Range Cells => Sheet.Cells;
        public Range Columns => Sheet.Columns;
        public Range Range(object Cell1, object Cell2 = null) => Sheet.Range(Cell1, Cell2);
        public Sheets Sheets => Book.Worksheets;
        public Sheets Worksheets => Book.Worksheets;
        /// <summary>
        /// Open workbooks are closed unsaved, with no prompt, whatever DisplayAlerts holds. Excel
        /// asks about unsaved changes when alerts are on.
        /// </summary>
        public void Quit() { foreach (Workbook b in Workbooks.ToList()) b.Close(false); lock (Xl.Live) Xl.Live.Remove(this); }
        // Called by the programs but not an Excel member: the real object model raises error 438 here too.
        public Border selectionBorders(XlBordersIndex Index) => throw new MissingMemberException("Application", "selectionBorders");
    }

    public class ApplicationClass : Application { }

    public class Workbooks : IEnumerable
    {
        readonly Application app; internal readonly List<Workbook> List = new List<Workbook>();
        internal Workbooks(Application a) { app = a; }
        internal List<Workbook> ToList() => List.ToList();
        public int Count => List.Count;
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
        // A template path starts a new workbook from that file; the file itself stays as it is.
        public Workbook Add(object Template = null) => new Workbook(app, Template as string, true);
        /// <summary>
        /// Only Filename is used. ReadOnly, Password and the other arguments change nothing here,
        /// whereas Excel opens such a workbook read-only or with that password.
        /// </summary>
        public Workbook Open(string Filename, object UpdateLinks = null, object ReadOnly = null, object Format = null, object Password = null, object WriteResPassword = null,
            object IgnoreReadOnlyRecommended = null, object Origin = null, object Delimiter = null, object Editable = null, object Notify = null, object Converter = null,
            object AddToMru = null, object Local = null, object CorruptLoad = null) => new Workbook(app, Filename, false);
    }

    public class Workbook
    {
        static int count;
        internal ExcelPackage Pkg; internal int Gen; internal readonly Application App; internal Worksheet Active;
        readonly string path; internal readonly Dictionary<string, Worksheet> sheets = new Dictionary<string, Worksheet>(StringComparer.OrdinalIgnoreCase);
        internal Workbook(Application app, string file, bool template)
        {
            App = app;
            if (file == null) { Pkg = new ExcelPackage(); for (int i = 1; i <= app.SheetsInNewWorkbook; i++) Pkg.Workbook.Worksheets.Add("Sheet" + i); Name = "Book" + ++count; }
            else
            {
                Pkg = new ExcelPackage(new MemoryStream(File.ReadAllBytes(Xl.P(file))));
                if (template) Name = Path.GetFileNameWithoutExtension(Xl.P(file)) + ++count; else { Name = Path.GetFileName(Xl.P(file)); path = Xl.P(file); }
            }
            app.Workbooks.List.Add(this); app.Book = this;
            Active = Sheet(Pkg.Workbook.Worksheets[Math.Max(1, Math.Min(Pkg.Workbook.View.ActiveTab + 1, Pkg.Workbook.Worksheets.Count))]);
        }
        internal Worksheet Sheet(ExcelWorksheet w) { if (!sheets.TryGetValue(w.Name, out var s)) sheets[w.Name] = s = new Worksheet(this, w.Name); return s; }
        internal void Drop(Worksheet s) { sheets.Remove(s.Key); if (Active == s) Active = Sheet(Pkg.Workbook.Worksheets[1]); }
        public string Name { get; }
        public Application Application => App; public Windows Windows => App.Windows;
        public Sheets Worksheets => new Sheets(this, null);
        public Names Names => new Names(this);
        public void Activate() => App.Book = this;
        internal void Snapshot() { if (Pkg.Workbook.Worksheets.Count > 0) Write(Path.Combine(Xl.OutDir, Path.GetFileNameWithoutExtension(Name) + ".xlsx")); }
        // EPPlus closes a package once saved, so the saved bytes are read back in to go on working.
        void Write(string file)
        {
            Pkg.Workbook.View.ActiveTab = Pkg.Workbook.Worksheets.ToList().IndexOf(Active.W); // the file opens on the active sheet
            var b = Pkg.GetAsByteArray();
            File.WriteAllBytes(file, b);
            Pkg = new ExcelPackage(new MemoryStream(b)); Gen++;
        }
        public void SaveCopyAs(object Filename = null) => Write(Xl.P(Filename));
        /// <summary>
        /// When SaveChanges is left out, nothing is saved and no one is asked. Excel asks whether
        /// to save a changed workbook in that case.
        /// </summary>
        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            if (App.visible) Snapshot();
            if (Xl.B(SaveChanges)) Write(Filename != null ? Xl.P(Filename) : path ?? Path.Combine(Xl.OutDir, Name + ".xlsx"));
            App.Workbooks.List.Remove(this);
            if (App.Book == this) App.Book = App.Workbooks.List.LastOrDefault();
        }
        // Called by the programs but not Workbook members: the real object model raises error 438 here too.
        public Workbook ActiveWorkbook => throw new MissingMemberException("Workbook", "ActiveWorkbook");
        public Range Cells => throw new MissingMemberException("Workbook", "Cells");
    }

    public class Sheets : IEnumerable
    {
        readonly Workbook wb; readonly List<Worksheet> only;
        internal Sheets(Workbook wb, List<Worksheet> only) { this.wb = wb; this.only = only; }
        List<Worksheet> All => only ?? wb.Pkg.Workbook.Worksheets.Select(wb.Sheet).ToList();
        public object this[object Index]
        {
            get
            {
                var all = All;
                if (Index is string n) return all.FirstOrDefault(s => string.Equals(s.Name, n, StringComparison.OrdinalIgnoreCase)) ?? throw new COMException("No sheet named " + n);
                int i = Xl.I(Index); if (i < 1 || i > all.Count) throw new COMException("Sheet index out of range"); return all[i - 1];
            }
        }
        public int Count => All.Count;
        public IEnumerator GetEnumerator() => All.GetEnumerator();
        public HPageBreaks HPageBreaks => new HPageBreaks(All[0]);
        // New sheets go before the active sheet unless Before/After says otherwise; the last one made becomes active.
        public object Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            Worksheet made = null;
            for (int k = 0; k < (Count == null ? 1 : Xl.I(Count)); k++)
            {
                int i = 1; var ws = wb.Pkg.Workbook.Worksheets;
                while (ws.Any(s => string.Equals(s.Name, "Sheet" + i, StringComparison.OrdinalIgnoreCase))) i++;
                var w = ws.Add("Sheet" + i);
                if (After is Worksheet a) ws.MoveAfter(w.Name, a.Name); else ws.MoveBefore(w.Name, ((Before as Worksheet) ?? wb.Active).Name);
                made = wb.Sheet(w);
            }
            made.Activate();
            return made;
        }
    }

    public class Worksheet
    {
        internal readonly Workbook Wb; internal string Key; internal Range Sel, Act;
        ExcelWorksheet w; int gen = -1;
        internal Worksheet(Workbook wb, string key) { Wb = wb; Key = key; Sel = Act = new Range(this, 1, 1, 1, 1); }
        internal ExcelWorksheet W { get { if (gen != Wb.Gen) { w = Wb.Pkg.Workbook.Worksheets[Key]; gen = Wb.Gen; } return w; } }
        public Application Application => Wb.App;
        public string Name { get => W.Name; set { W.Name = value; Wb.sheets.Remove(Key); Wb.sheets[Key = value] = this; } }
        public Range Cells => new Range(this, 1, 1, Xl.MR, Xl.MC);
        public Range Columns => new Range(this, 1, 1, Xl.MR, Xl.MC, 'l');
        public Range Range(object Cell1, object Cell2 = null)
        {
            int[] a = Cell1 is Range r ? new[] { r.R1, r.C1, r.R2, r.C2 } : Xl.Parse(Convert.ToString(Cell1));
            if (Cell2 != null) { var b = Range(Cell2); a = new[] { Math.Min(a[0], b.R1), Math.Min(a[1], b.C1), Math.Max(a[2], b.R2), Math.Max(a[3], b.C2) }; }
            return new Range(this, a[0], a[1], a[2], a[3]);
        }
        public void Activate() { Wb.Active = this; Wb.Activate(); }
        /// <summary>
        /// Replace is ignored and the sheet just becomes active. In Excel, Select(false) adds the
        /// sheet to the selected group instead of replacing it.
        /// </summary>
        public void Select(object Replace = null) => Activate();
        // Pastes the clipboard's text (tab-separated rows, as a grid copies them) at the active cell, as Excel reads typed text.
        public void Paste(object Destination = null, object Link = null)
        {
            var at = Destination as Range ?? Act;
            var rows = System.Windows.Forms.Clipboard.GetText().Replace("\r\n", "\n").TrimEnd('\n').Split('\n');
            int width = 1;
            for (int i = 0; i < rows.Length; i++)
            {
                var cells = rows[i].Split('\t'); width = Math.Max(width, cells.Length);
                for (int j = 0; j < cells.Length; j++) if (cells[j].Length > 0) Xl.Put(W.Cells[at.R1 + i, at.C1 + j], cells[j]);
            }
            Sel = new Range(this, at.R1, at.C1, at.R1 + rows.Length - 1, at.C1 + width - 1);
        }
        /// <summary>
        /// With neither Before nor After, Excel puts the copy in a new workbook. This stub adds it
        /// to the same workbook, named as Excel names a copy, and makes it active.
        /// </summary>
        public void Copy(object Before = null, object After = null)
        {
            var ws = Wb.Pkg.Workbook.Worksheets; int n = 2;
            while (ws.Any(s => string.Equals(s.Name, Name + " (" + n + ")", StringComparison.OrdinalIgnoreCase))) n++;
            var c = ws.Copy(Name, Name + " (" + n + ")");
            if (After is Worksheet a) ws.MoveAfter(c.Name, a.Name); else if (Before is Worksheet b) ws.MoveBefore(c.Name, b.Name);
            Wb.Sheet(c).Activate();
        }
        public void Delete() { Wb.Pkg.Workbook.Worksheets.Delete(W); Wb.Drop(this); }
        public PageSetup PageSetup => new PageSetup(this);
    }

    public class PageSetup
    {
        readonly Worksheet s; internal PageSetup(Worksheet s) { this.s = s; }
        public object PrintArea { get => s.W.PrinterSettings.PrintArea?.Address; set { var r = s.Range(value); s.W.PrinterSettings.PrintArea = s.W.Cells[r.R1, r.C1, r.R2, r.C2]; } }
    }

    public class Range : IEnumerable
    {
        internal readonly Worksheet S; internal readonly int R1, C1, R2, C2; readonly char mode; // c cells, l columns, r rows
        internal Range(Worksheet s, int r1, int c1, int r2, int c2, char mode = 'c') { S = s; R1 = r1; C1 = c1; R2 = r2; C2 = c2; this.mode = mode; }
        internal ExcelRange X => S.W.Cells[R1, C1, R2, C2];
        ExcelRange First => S.W.Cells[R1, C1];
        bool AllRows => R1 == 1 && R2 == Xl.MR;
        bool AllCols => C1 == 1 && C2 == Xl.MC;
        int LastRow => AllRows ? Math.Max(1, S.W.Dimension?.End.Row ?? 1) : R2;
        int LastCol => AllCols ? Math.Max(1, S.W.Dimension?.End.Column ?? 1) : C2;
        public Application Application => S.Wb.App;
        public object this[object RowIndex, object ColumnIndex = null]
        {
            get
            {
                if (ColumnIndex != null)
                {
                    int c = ColumnIndex is string cs ? Xl.Col(cs) : Xl.I(ColumnIndex);
                    return new Range(S, R1 + Xl.I(RowIndex) - 1, C1 + c - 1, R1 + Xl.I(RowIndex) - 1, C1 + c - 1);
                }
                if (RowIndex is string a)
                {
                    var p = Xl.Parse(a);
                    if (mode == 'l') return new Range(S, R1, C1 + p[1] - 1, R2, C1 + p[3] - 1, 'l');
                    if (mode == 'r') return new Range(S, R1 + p[0] - 1, C1, R1 + p[2] - 1, C2, 'r');
                    return new Range(S, R1 + p[0] - 1, C1 + p[1] - 1, Math.Min(Xl.MR, R1 + p[2] - 1), Math.Min(Xl.MC, C1 + p[3] - 1));
                }
                int i = Xl.I(RowIndex);
                if (mode == 'l') return new Range(S, R1, C1 + i - 1, R2, C1 + i - 1, 'l');
                if (mode == 'r') return new Range(S, R1 + i - 1, C1, R1 + i - 1, C2, 'r');
                int w = C2 - C1 + 1;
                return new Range(S, R1 + (i - 1) / w, C1 + (i - 1) % w, R1 + (i - 1) / w, C1 + (i - 1) % w);
            }
            set => ((Range)this[RowIndex, ColumnIndex]).Value = value;
        }
        IEnumerable<Range> Items()
        {
            if (mode == 'l') for (int c = C1; c <= LastCol; c++) yield return new Range(S, R1, c, R2, c, 'l');
            else if (mode == 'r') for (int r = R1; r <= LastRow; r++) yield return new Range(S, r, C1, r, C2, 'r');
            else for (int r = R1; r <= LastRow; r++) for (int c = C1; c <= LastCol; c++) yield return new Range(S, r, c, r, c);
        }
        public IEnumerator GetEnumerator() => Items().GetEnumerator();
        public int Count => mode == 'l' ? C2 - C1 + 1 : mode == 'r' ? R2 - R1 + 1 : (R2 - R1 + 1) * (C2 - C1 + 1);
        public Range Cells => new Range(S, R1, C1, R2, C2);
        public Range Columns => new Range(S, R1, C1, R2, C2, 'l');
        public Range Rows => new Range(S, R1, C1, R2, C2, 'r');
        public Range EntireColumn => new Range(S, 1, C1, Xl.MR, C2, 'l');
        public Range EntireRow => new Range(S, R1, 1, R2, Xl.MC, 'r');
        public object Value
        {
            get
            {
                if (R1 == R2 && C1 == C2) return Xl.Get(First);
                var a = Array.CreateInstance(typeof(object), new[] { LastRow - R1 + 1, LastCol - C1 + 1 }, new[] { 1, 1 });
                for (int r = R1; r <= LastRow; r++) for (int c = C1; c <= LastCol; c++) a.SetValue(Xl.Get(S.W.Cells[r, c]), r - R1 + 1, c - C1 + 1);
                return a;
            }
            // The assigned value goes as it stands into every cell of the range. Excel spreads an
            // assigned array over the cells, one element per cell; this stub does not.
            set { for (int r = R1; r <= LastRow; r++) for (int c = C1; c <= LastCol; c++) Xl.Put(S.W.Cells[r, c], value); }
        }
        public object Formula { get => string.IsNullOrEmpty(First.Formula) ? Convert.ToString(First.Value) : "=" + First.Formula; set => Value = value; }
        public object FormulaR1C1 { get => string.IsNullOrEmpty(First.Formula) ? Convert.ToString(First.Value) : "=" + First.FormulaR1C1; set => Value = value; }
        public object NumberFormat { get => First.Style.Numberformat.Format; set => X.Style.Numberformat.Format = Convert.ToString(value); }
        public Font Font => new Font(this);
        public Interior Interior => new Interior(this);
        public Borders Borders => new Borders(this);
        public object ColumnWidth
        {
            get => S.W.Column(C1).Width;
            set { if (AllRows && AllCols) S.W.DefaultColWidth = Convert.ToDouble(value); else for (int c = C1; c <= LastCol; c++) S.W.Column(c).Width = Convert.ToDouble(value); }
        }
        public object RowHeight
        {
            get => S.W.Row(R1).Height;
            set { if (AllRows && AllCols) S.W.DefaultRowHeight = Convert.ToDouble(value); else for (int r = R1; r <= LastRow; r++) S.W.Row(r).Height = Convert.ToDouble(value); }
        }
        public object AutoFit()
        {
            if (AllRows) { if (S.W.Dimension != null) S.W.Cells[1, C1, LastRow, Math.Min(C2, LastCol)].AutoFitColumns(); }
            else for (int r = R1; r <= Math.Min(R2, LastRow); r++) S.W.Row(r).CustomHeight = false; // Excel sizes such rows when it opens the file
            return true;
        }
        public object Select() { S.Activate(); S.Sel = this; S.Act = new Range(S, R1, C1, R1, C1); return true; }
        public object Activate()
        {
            var s = S.Sel;
            if (S.Wb.Active == S && R1 >= s.R1 && R1 <= s.R2 && C1 >= s.C1 && C1 <= s.C2) S.Act = new Range(S, R1, C1, R1, C1); else Select();
            return true;
        }
        /// <summary>
        /// Shift is ignored. Excel also deletes part of a row or column by moving the neighbouring
        /// cells up or left, which this stub refuses with NotSupportedException.
        /// </summary>
        public object Delete(object Shift = null)
        {
            if (AllRows) S.W.DeleteColumn(C1, C2 - C1 + 1);
            else if (AllCols) S.W.DeleteRow(R1, R2 - R1 + 1);
            else throw new NotSupportedException("Delete of part of a row or column");
            return true;
        }
        /// <summary>
        /// Across is ignored, so the whole block always becomes one merged area. Excel with Across
        /// true merges each row of the range on its own.
        /// </summary>
        public void Merge(object Across = null) => X.Merge = true;
        public object MergeCells { get => First.Merge; set => X.Merge = Xl.B(value); }
        static readonly Dictionary<int, ExcelHorizontalAlignment> HA = new Dictionary<int, ExcelHorizontalAlignment> {
            { 1, ExcelHorizontalAlignment.General }, { -4131, ExcelHorizontalAlignment.Left }, { -4108, ExcelHorizontalAlignment.Center }, { -4152, ExcelHorizontalAlignment.Right },
            { 5, ExcelHorizontalAlignment.Fill }, { -4130, ExcelHorizontalAlignment.Justify }, { 7, ExcelHorizontalAlignment.CenterContinuous } };
        static readonly Dictionary<int, ExcelVerticalAlignment> VA = new Dictionary<int, ExcelVerticalAlignment> {
            { -4160, ExcelVerticalAlignment.Top }, { -4108, ExcelVerticalAlignment.Center }, { -4107, ExcelVerticalAlignment.Bottom }, { -4130, ExcelVerticalAlignment.Justify } };
        public object HorizontalAlignment { get => HA.First(p => p.Value == First.Style.HorizontalAlignment).Key; set => X.Style.HorizontalAlignment = HA[Xl.I(value)]; }
        public object VerticalAlignment { get => VA.First(p => p.Value == First.Style.VerticalAlignment).Key; set => X.Style.VerticalAlignment = VA[Xl.I(value)]; }
        public object WrapText { get => First.Style.WrapText; set => X.Style.WrapText = Xl.B(value); }
        public object Orientation { get => First.Style.TextRotation; set => X.Style.TextRotation = Xl.I(value) < 0 ? 90 - Xl.I(value) : Xl.I(value); }
        public object AddIndent { get => false; set { } } // not kept in an .xlsx cell format
        public object IndentLevel { get => First.Style.Indent; set => X.Style.Indent = Xl.I(value); }
        public object ShrinkToFit { get => First.Style.ShrinkToFit; set => X.Style.ShrinkToFit = Xl.B(value); }
        public object ReadingOrder
        {
            get => First.Style.ReadingOrder == ExcelReadingOrder.LeftToRight ? -5003 : First.Style.ReadingOrder == ExcelReadingOrder.RightToLeft ? -5004 : -5002;
            set => X.Style.ReadingOrder = Xl.I(value) == -5003 ? ExcelReadingOrder.LeftToRight : Xl.I(value) == -5004 ? ExcelReadingOrder.RightToLeft : ExcelReadingOrder.ContextDependent;
        }
        /// <summary>
        /// ReferenceStyle, External and RelativeTo are ignored, so only the A1 form comes back.
        /// Excel would give R1C1 or sheet-qualified addresses when asked.
        /// </summary>
        public string Address(object RowAbsolute = null, object ColumnAbsolute = null, object ReferenceStyle = null, object External = null, object RelativeTo = null)
        {
            string rd = RowAbsolute == null || Xl.B(RowAbsolute) ? "$" : "", cd = ColumnAbsolute == null || Xl.B(ColumnAbsolute) ? "$" : "";
            Func<int, int, string> a = (r, c) => cd + Xl.ColName(c) + rd + r;
            return R1 == R2 && C1 == C2 ? a(R1, C1) : a(R1, C1) + ":" + a(R2, C2);
        }
        public object Name
        {
            get => S.Wb.Names.Cast<Name>().First(n => n.RefersToRange.Address() == Address());
            set => S.Wb.Pkg.Workbook.Names.Add(Convert.ToString(value), X);
        }
        // The block of filled cells around this cell, bounded by empty rows and columns.
        public Range CurrentRegion
        {
            get
            {
                int r1 = R1, c1 = C1, r2 = R1, c2 = C1; bool grew = true;
                Func<int, int, bool> full = (r, c) => r >= 1 && c >= 1 && S.W.Cells[r, c].Value != null;
                while (grew)
                {
                    grew = false;
                    if (Enumerable.Range(c1 - 1, c2 - c1 + 3).Any(c => full(r1 - 1, c))) { r1--; grew = true; }
                    if (Enumerable.Range(c1 - 1, c2 - c1 + 3).Any(c => full(r2 + 1, c))) { r2++; grew = true; }
                    if (Enumerable.Range(r1 - 1, r2 - r1 + 3).Any(r => full(r, c1 - 1))) { c1--; grew = true; }
                    if (Enumerable.Range(r1 - 1, r2 - r1 + 3).Any(r => full(r, c2 + 1))) { c2++; grew = true; }
                }
                return new Range(S, r1, c1, r2, c2);
            }
        }
        // Writes the rows from the recordset's current position to its end, without a header row.
        public int CopyFromRecordset(object Data, object MaxRows = null, object MaxColumns = null)
        {
            var rs = (ADODB.Recordset)Data; int n = 0, cols = rs.Fields.Count;
            if (MaxColumns != null) cols = Math.Min(cols, Xl.I(MaxColumns));
            for (; !rs.EOF && (MaxRows == null || n < Xl.I(MaxRows)); n++, rs.MoveNext())
                for (int j = 0; j < cols; j++) Xl.Put(S.W.Cells[R1 + n, C1 + j], ((ADODB.Field)rs.Fields[j]).Value, false);
            return n;
        }
        // Inserts a total row under each group of equal values in column GroupBy and one grand total at the end. The range's first
        // row is its header, whatever it holds. Rows that already hold totals (an earlier call's) end a group, so a second call
        // nests its totals in the first one's; the Selection grows by the rows inserted, as Excel's does, and the next call sees them.
        public object Subtotal(int GroupBy, object Function, object TotalList, object Replace = null, object PageBreaks = null, object SummaryBelowData = null)
        {
            // Excel accepts every consolidation function; this stub throws for all but xlSum.
            // SummaryBelowData is ignored, and totals always go below their group.
            if (Xl.I(Function) != (int)XlConsolidationFunction.xlSum) throw new NotSupportedException("Subtotal function " + Function);
            var w = S.W; int top = R1, last = LastRow, cEnd = LastCol, gc = C1 + GroupBy - 1, last0;
            Func<int, bool> empty = r => Enumerable.Range(C1, cEnd - C1 + 1).All(c => w.Cells[r, c].Value == null && string.IsNullOrEmpty(w.Cells[r, c].Formula));
            Func<int, bool> sum = r => Enumerable.Range(C1, cEnd - C1 + 1).Any(c => (w.Cells[r, c].Formula ?? "").StartsWith("SUBTOTAL(", StringComparison.OrdinalIgnoreCase));
            while (last > top && empty(last)) last--;
            last0 = last;
            if (Xl.B(Replace)) for (int r = last; r > top; r--) if (sum(r)) { w.DeleteRow(r); last--; }
            var cols = ((IEnumerable)TotalList).Cast<object>().Select(o => C1 + Xl.I(o) - 1).ToList();
            Action<int, int, int, string> total = (at, from, to, label) =>
            {
                if (label != null) { w.InsertRow(at, 1); w.Cells[at, gc].Value = label; w.Cells[at, gc].Style.Font.Bold = true; }
                foreach (var c in cols) w.Cells[at, c].Formula = "SUBTOTAL(9," + Xl.ColName(c) + from + ":" + Xl.ColName(c) + to + ")";
            };
            int start = -1, row = top + 1; string key = null;
            while (true)
            {
                bool end = row > last || sum(row);
                string k = end ? null : Convert.ToString(w.Cells[row, gc].Value, CultureInfo.CurrentCulture);
                if (start > 0 && (end || k != key))
                {
                    total(row, start, row - 1, key + " Total"); // the group's next row moves down to row + 1
                    if (Xl.B(PageBreaks)) w.Row(row).PageBreak = true;
                    last++; row++; start = -1;
                    continue;
                }
                if (row > last) break;
                if (!end && start < 0) { start = row; key = k; }
                row++;
            }
            // An earlier call's grand total, at the bottom, takes in the rows above it; else one is added under the list.
            if (last > top && Enumerable.Range(C1, cEnd - C1 + 1).Any(c => Convert.ToString(w.Cells[last, c].Value) == "Grand Total")) total(last, top + 1, last - 1, null);
            else { total(last + 1, top + 1, last, "Grand Total"); last++; }
            if (ReferenceEquals(S.Sel, this) && !AllRows) S.Sel = new Range(S, R1, C1, R2 + last - last0, C2);
            return true;
        }
    }

    public class Font
    {
        readonly Range r; internal Font(Range r) { this.r = r; }
        ExcelFont F => r.X.Style.Font;
        ExcelFont F0 => r.S.W.Cells[r.R1, r.C1].Style.Font;
        public object Bold { get => F0.Bold; set => F.Bold = Xl.B(value); }
        public object Name { get => F0.Name; set => F.Name = Convert.ToString(value); }
        public object Size { get => (double)F0.Size; set => F.Size = Convert.ToSingle(value); }
        public object Color { get => Bgr(F0.Color.Rgb); set => Rgb(F.Color, value); }
        public object ColorIndex { get => F0.Color.Indexed - 7; set => F.Color.Indexed = Xl.I(value) > 0 ? Xl.I(value) + 7 : 64; } // 64: automatic
        public object Underline
        {
            get => F0.UnderLineType == ExcelUnderLineType.Single ? 2 : F0.UnderLineType == ExcelUnderLineType.Double ? -4119 : -4142;
            set { int v = Xl.I(value); if (v == 2 || v == -4119) F.UnderLineType = v == 2 ? ExcelUnderLineType.Single : ExcelUnderLineType.Double; else F.UnderLine = false; }
        }
        public object Strikethrough { get => F0.Strike; set => F.Strike = Xl.B(value); }
        public object Superscript { get => F0.VerticalAlign == ExcelVerticalAlignmentFont.Superscript; set => Script(value, ExcelVerticalAlignmentFont.Superscript); }
        public object Subscript { get => F0.VerticalAlign == ExcelVerticalAlignmentFont.Subscript; set => Script(value, ExcelVerticalAlignmentFont.Subscript); }
        void Script(object on, ExcelVerticalAlignmentFont a) { if (Xl.B(on)) F.VerticalAlign = a; else if (F0.VerticalAlign == a) F.VerticalAlign = ExcelVerticalAlignmentFont.None; }
        // Outline and shadow fonts are Macintosh-only in Excel; the programs only switch them off.
        public object OutlineFont { get => false; set { } }
        public object Shadow { get => false; set { } }
        internal static void Rgb(ExcelColor c, object bgr) { int v = Xl.I(bgr); c.SetColor(255, v & 255, (v >> 8) & 255, (v >> 16) & 255); }
        internal static object Bgr(string argb) { if (string.IsNullOrEmpty(argb)) return 0; int v = Convert.ToInt32(argb.Substring(argb.Length - 6), 16); return (v >> 16 & 255) | (v & 0xff00) | (v & 255) << 16; }
    }

    public class Interior
    {
        readonly Range r; internal Interior(Range r) { this.r = r; }
        ExcelFill F => r.X.Style.Fill;
        ExcelFill F0 => r.S.W.Cells[r.R1, r.C1].Style.Fill;
        void Solid() { if (F0.PatternType == ExcelFillStyle.None) { F.PatternType = ExcelFillStyle.Solid; F.BackgroundColor.SetColor(System.Drawing.Color.White); } }
        public object ColorIndex
        {
            get => F0.PatternType == ExcelFillStyle.None ? (int)Constants.xlNone : F0.BackgroundColor.Indexed - 7;
            set { int v = Xl.I(value); if (v < 0) F.PatternType = ExcelFillStyle.None; else { Solid(); F.BackgroundColor.Indexed = v + 7; } }
        }
        public object Color { get => Font.Bgr(F0.BackgroundColor.Rgb); set { Solid(); Font.Rgb(F.BackgroundColor, value); } }
        public object Pattern
        {
            get => F0.PatternType == ExcelFillStyle.None ? (int)Constants.xlNone : F0.PatternType == ExcelFillStyle.Gray125 ? (int)Constants.xlGray16 : (int)Constants.xlSolid;
            // Every pattern other than xlNone and xlGray16 becomes a solid fill here, where Excel
            // keeps each of its patterns.
            set { int v = Xl.I(value); if (v == (int)Constants.xlNone) F.PatternType = ExcelFillStyle.None; else { Solid(); if (v == (int)Constants.xlGray16) F.PatternType = ExcelFillStyle.Gray125; } }
        }
        public object PatternColorIndex { get => F0.PatternColor.Indexed - 7; set { if (Xl.I(value) > 0) F.PatternColor.Indexed = Xl.I(value) + 7; } }
        public object TintAndShade { get => (double)F0.BackgroundColor.Tint; set => Tint(F0.BackgroundColor, F.BackgroundColor, value); }
        public object PatternTintAndShade { get => (double)F0.PatternColor.Tint; set => Tint(F0.PatternColor, F.PatternColor, value); }
        // A tint only means something on a colour that is set.
        static void Tint(ExcelColor now, ExcelColor c, object v) { if (now.Indexed > 0 || !string.IsNullOrEmpty(now.Rgb) || !string.IsNullOrEmpty(now.Theme)) c.Tint = Convert.ToDecimal(v); }
    }

    public class Borders
    {
        readonly Range r; internal Borders(Range r) { this.r = r; }
        public Border this[object Index] => new Border(r, Xl.I(Index));
    }

    public class Border
    {
        readonly Range r; readonly int i; int line, weight;
        internal Border(Range r, int i)
        {
            this.r = r; this.i = i;
            var s = Items().FirstOrDefault()?.Style ?? ExcelBorderStyle.None;
            line = s == ExcelBorderStyle.None ? -4142 : s == ExcelBorderStyle.Dashed || s == ExcelBorderStyle.MediumDashed ? -4115 : s == ExcelBorderStyle.Dotted ? -4118 : s == ExcelBorderStyle.Double ? -4119 : 1;
            weight = s == ExcelBorderStyle.Hair ? 1 : s == ExcelBorderStyle.Medium || s == ExcelBorderStyle.MediumDashed ? -4138 : s == ExcelBorderStyle.Thick ? 4 : 2;
        }
        // The cells' sides that make up this border of the range.
        IEnumerable<ExcelBorderItem> Items()
        {
            var w = r.S.W; int r1 = r.R1, c1 = r.C1, r2 = r.R2, c2 = r.C2;
            switch (i)
            {
                case (int)XlBordersIndex.xlEdgeLeft: yield return w.Cells[r1, c1, r2, c1].Style.Border.Left; break;
                case (int)XlBordersIndex.xlEdgeRight: yield return w.Cells[r1, c2, r2, c2].Style.Border.Right; break;
                case (int)XlBordersIndex.xlEdgeTop: yield return w.Cells[r1, c1, r1, c2].Style.Border.Top; break;
                case (int)XlBordersIndex.xlEdgeBottom: yield return w.Cells[r2, c1, r2, c2].Style.Border.Bottom; break;
                case (int)XlBordersIndex.xlInsideVertical: if (c2 > c1) { yield return w.Cells[r1, c1, r2, c2 - 1].Style.Border.Right; yield return w.Cells[r1, c1 + 1, r2, c2].Style.Border.Left; } break;
                case (int)XlBordersIndex.xlInsideHorizontal: if (r2 > r1) { yield return w.Cells[r1, c1, r2 - 1, c2].Style.Border.Bottom; yield return w.Cells[r1 + 1, c1, r2, c2].Style.Border.Top; } break;
                case (int)XlBordersIndex.xlDiagonalDown: case (int)XlBordersIndex.xlDiagonalUp: yield return w.Cells[r1, c1, r2, c2].Style.Border.Diagonal; break;
                default: throw new COMException("Border index " + i);
            }
        }
        void Apply()
        {
            var s = line == -4142 ? ExcelBorderStyle.None : line == -4115 ? (weight == -4138 ? ExcelBorderStyle.MediumDashed : ExcelBorderStyle.Dashed)
                : line == -4118 ? ExcelBorderStyle.Dotted : line == -4119 ? ExcelBorderStyle.Double
                : weight == 1 ? ExcelBorderStyle.Hair : weight == -4138 ? ExcelBorderStyle.Medium : weight == 4 ? ExcelBorderStyle.Thick : ExcelBorderStyle.Thin;
            if (i == (int)XlBordersIndex.xlDiagonalDown || i == (int)XlBordersIndex.xlDiagonalUp)
            {
                var b = r.X.Style.Border; if (s != ExcelBorderStyle.None) b.Diagonal.Style = s;
                if (i == (int)XlBordersIndex.xlDiagonalDown) b.DiagonalDown = s != ExcelBorderStyle.None; else b.DiagonalUp = s != ExcelBorderStyle.None;
            }
            else foreach (var b in Items()) b.Style = s;
        }
        public object LineStyle { get => line; set { line = Xl.I(value); Apply(); } }
        public object Weight { get => weight; set { weight = Xl.I(value); if (line == -4142) line = 1; Apply(); } }
        public object ColorIndex { get => Items().First().Color.Indexed - 7; set { foreach (var b in Items()) b.Color.Indexed = Xl.I(value) > 0 ? Xl.I(value) + 7 : 64; } }
        public object TintAndShade { get => 0; set { } } // the programs set 0 on automatic colours
    }

    public class Windows
    {
        readonly Application app; internal Windows(Application a) { app = a; }
        /// <summary>
        /// Any index gives a window of the application. Excel raises an error for an index with no
        /// window.
        /// </summary>
        public object this[object Index] => new Window(app);
    }

    public class Window
    {
        readonly Application app; internal Window(Application a) { app = a; }
        public bool Visible { get => app.Visible; set => app.Visible = value; }
        public Sheets SelectedSheets => new Sheets(app.ActiveWorkbook, new List<Worksheet> { app.ActiveWorkbook.Active });
        public bool FreezePanes
        {
            get => app.ActiveWorkbook.Active.W.View.Panes.Length > 1;
            set { var s = app.ActiveWorkbook.Active; if (value) s.W.View.FreezePanes(s.Act.R1, s.Act.C1); else s.W.View.UnFreezePanes(); }
        }
    }

    public class HPageBreaks
    {
        readonly Worksheet s; internal HPageBreaks(Worksheet s) { this.s = s; }
        public object Add(object Before) { var r = (Range)Before; if (r.R1 > 1) s.W.Row(r.R1 - 1).PageBreak = true; return null; }
    }

    public class Names : IEnumerable
    {
        readonly Workbook wb; internal Names(Workbook wb) { this.wb = wb; }
        List<Name> All => wb.Pkg.Workbook.Names.Select(n => new Name(wb, n.Name)).ToList();
        public Name this[object Index] => Index is string s ? All.First(n => string.Equals(n.NameLocal, s, StringComparison.OrdinalIgnoreCase)) : All[Xl.I(Index) - 1];
        public IEnumerator GetEnumerator() => All.GetEnumerator();
    }

    public class Name
    {
        readonly Workbook wb; internal Name(Workbook wb, string n) { this.wb = wb; NameLocal = n; }
        public string NameLocal { get; }
        public Range RefersToRange
        {
            get { var n = wb.Pkg.Workbook.Names[NameLocal]; return new Range(wb.Sheet(n.Worksheet), n.Start.Row, n.Start.Column, n.End.Row, n.End.Column); }
        }
        public void Delete() => wb.Pkg.Workbook.Names.Remove(NameLocal);
    }
}
