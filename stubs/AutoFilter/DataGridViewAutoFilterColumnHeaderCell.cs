// Stands in for DataGridViewAutoFilterColumnHeaderCell (the header cell of the public "DataGridViewAutoFilter" sample, served by no package): a column header with a drop-down button that lists the column's distinct values; picking one filters the grid's bound BindingSource/DataView for real, "(All)" removes that column's filter.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

public class DataGridViewAutoFilterColumnHeaderCell : DataGridViewColumnHeaderCell
{
    const int Btn = 16;
    DataGridView grid;      // Mono does not tell a header cell put on a column which grid it is in
    string filter = "";     // this column's part of the row filter; "" = (All)
    ListBox list;
    object[] values;
    DataGridViewColumnSortMode sortMode;
    static readonly ConditionalWeakTable<DataGridView, object> hooked = new ConditionalWeakTable<DataGridView, object>();

    public DataGridViewAutoFilterColumnHeaderCell() { }

    public DataGridViewAutoFilterColumnHeaderCell(DataGridViewColumnHeaderCell old)
    {
        grid = old.DataGridView;
        if (grid != null) hooked.GetValue(grid, g => { g.MouseDown += GridMouseDown; return new object(); });
        Value = old.Value;
        Tag = old.Tag;
        ToolTipText = old.ToolTipText;
        ContextMenuStrip = old.ContextMenuStrip;
        if (old.HasStyle) Style = old.Style;
        if (old is DataGridViewAutoFilterColumnHeaderCell a) filter = a.filter;
    }

    DataGridView Grid => DataGridView ?? grid;
    DataGridViewColumn Column => Grid?.Columns.Cast<DataGridViewColumn>().FirstOrDefault(c => c.HeaderCell == this);

    static Rectangle ButtonIn(Rectangle cell) => new Rectangle(cell.Right - Btn - 2, cell.Y + (cell.Height - Btn) / 2, Btn, Btn);

    protected override void Paint(Graphics g, Rectangle clip, Rectangle bounds, int row, DataGridViewElementStates state, object value,
        object formatted, string error, DataGridViewCellStyle style, DataGridViewAdvancedBorderStyle border, DataGridViewPaintParts parts)
    {
        base.Paint(g, clip, bounds, row, state, value, formatted, error, style, border, parts);
        var b = ButtonIn(bounds);
        ControlPaint.DrawComboButton(g, b, filter == "" ? ButtonState.Normal : ButtonState.Pushed);
        if (filter != "") g.DrawRectangle(Pens.Blue, b.X, b.Y, b.Width - 1, b.Height - 1);  // marks a filtered column
    }

    // Mono's grid hands header clicks to no cell, so each grid gets one MouseDown handler for its filter buttons
    static void GridMouseDown(object sender, MouseEventArgs e)
    {
        var g = (DataGridView)sender;
        var hit = g.HitTest(e.X, e.Y);
        if (e.Button != MouseButtons.Left || hit.Type != DataGridViewHitTestType.ColumnHeader || hit.ColumnIndex < 0) return;
        var col = g.Columns[hit.ColumnIndex];
        var r = g.GetCellDisplayRectangle(col.Index, -1, false);
        if (col.HeaderCell is DataGridViewAutoFilterColumnHeaderCell cell && ButtonIn(r).Contains(e.Location)) cell.ShowList(g, col, r);
    }

    /// <summary>
    /// This stub also filters a grid bound straight to a DataTable, a DataSet member or a DataView.
    /// The sample's cell works only through a BindingSource that supports filtering, and throws
    /// NotSupportedException otherwise.
    /// </summary>
    static DataView ViewOf(DataGridView g)
    {
        object s = g.DataSource;
        if (s is BindingSource bs) return bs.List as DataView;
        if (s is DataSet ds) s = ds.Tables[g.DataMember];
        return s is DataTable t ? t.DefaultView : s as DataView;
    }

    static IEnumerable<DataGridViewAutoFilterColumnHeaderCell> Cells(DataGridView g) =>
        g.Columns.Cast<DataGridViewColumn>().Select(c => c.HeaderCell).OfType<DataGridViewAutoFilterColumnHeaderCell>();

    void ShowList(DataGridView g, DataGridViewColumn col, Rectangle r)
    {
        var view = ViewOf(g);
        string name = col.DataPropertyName;
        if (view == null || view.Table == null || !view.Table.Columns.Contains(name)) return;
        // the values the rows kept by the other columns' filters hold
        string others = string.Join(" AND ", Cells(g).Where(c => c != this && c.filter != "").Select(c => "(" + c.filter + ")"));
        values = new DataView(view.Table, others, "", DataViewRowState.CurrentRows).ToTable(true, name).Rows.Cast<DataRow>()
            .Select(x => x[0]).OrderBy(v => v, Comparer<object>.Create((a, b) => a is DBNull ? (b is DBNull ? 0 : -1) : b is DBNull ? 1 : Comparer.Default.Compare(a, b))).ToArray();
        string fmt = col.InheritedStyle.Format;
        list = new ListBox { IntegralHeight = false, Font = g.Font, BackColor = SystemColors.Window };
        list.Items.Add("(All)");
        foreach (var v in values)
            list.Items.Add(v is DBNull ? "(Blanks)" : v is IFormattable f && !string.IsNullOrEmpty(fmt) ? f.ToString(fmt, CultureInfo.CurrentCulture) : Convert.ToString(v, CultureInfo.CurrentCulture));
        int current = Array.FindIndex(values, v => Expression(name, v) == filter) + 1;
        int h = Math.Min(list.ItemHeight * list.Items.Count + 4, Math.Max(g.ClientSize.Height - r.Bottom, 3 * list.ItemHeight));
        list.Bounds = new Rectangle(Math.Max(0, Math.Min(r.X, g.ClientSize.Width - Math.Max(r.Width, 160))), r.Bottom, Math.Max(r.Width, 160), h);
        list.SelectedIndex = current;
        sortMode = col.SortMode;
        col.SortMode = DataGridViewColumnSortMode.Programmatic;  // the mouse-up of this click must not sort
        list.MouseClick += (s, e) => { if (list.IndexFromPoint(e.Location) >= 0) Pick(list.SelectedIndex, name); };
        list.PreviewKeyDown += (s, e) => e.IsInputKey |= e.KeyCode == Keys.Enter || e.KeyCode == Keys.Escape;  // not the grid's keys
        list.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) Pick(list.SelectedIndex, name); else if (e.KeyCode == Keys.Escape) Close(); };
        list.LostFocus += (s, e) => Close();
        g.Controls.Add(list);
        list.BringToFront();
        var shown = list;
        g.BeginInvoke(new MethodInvoker(() => { if (list == shown) shown.Focus(); }));  // after the grid's own mouse-down handling
    }

    void Close()
    {
        var l = list;
        list = null;
        if (l == null) return;
        l.Parent?.Controls.Remove(l);
        l.Dispose();
        if (Column is DataGridViewColumn col) col.SortMode = sortMode;
        Grid?.Focus();
    }

    void Pick(int index, string name)
    {
        filter = index <= 0 ? "" : Expression(name, values[index - 1]);
        Close();
        Apply(Grid);
    }

    // a DataColumn expression that keeps the rows whose column holds v
    static string Expression(string name, object v)
    {
        string c = "[" + name.Replace("\\", "\\\\").Replace("]", "\\]") + "]";
        switch (Convert.GetTypeCode(v))
        {
            case TypeCode.DBNull: return c + " IS NULL";
            case TypeCode.String: case TypeCode.Char: return c + " = '" + v.ToString().Replace("'", "''") + "'";
            case TypeCode.DateTime: return c + " = #" + ((DateTime)v).ToString("MM/dd/yyyy HH:mm:ss.fff", CultureInfo.InvariantCulture) + "#";
            case TypeCode.Boolean: return c + " = " + ((bool)v ? "true" : "false");
            case TypeCode.Double: return c + " = " + ((double)v).ToString("R", CultureInfo.InvariantCulture);
            case TypeCode.Single: return c + " = " + ((float)v).ToString("R", CultureInfo.InvariantCulture);
            case TypeCode.Object: return "Convert(" + c + ", 'System.String') = '" + v.ToString().Replace("'", "''") + "'";
            default: return c + " = " + Convert.ToString(v, CultureInfo.InvariantCulture);
        }
    }

    // sets on the grid's source the AND of all its columns' filters
    static void Apply(DataGridView g)
    {
        if (g == null) return;
        string f = string.Join(" AND ", Cells(g).Where(c => c.filter != "").Select(c => "(" + c.filter + ")"));
        if (g.DataSource is BindingSource bs) { if (bs.SupportsFiltering && (bs.Filter ?? "") != f) bs.Filter = f == "" ? null : f; }
        else if (ViewOf(g) is DataView v && v.RowFilter != f) v.RowFilter = f;
        g.Invalidate();
    }

    public static void RemoveFilter(DataGridView dataGridView)
    {
        foreach (var c in Cells(dataGridView)) c.filter = "";
        Apply(dataGridView);
    }
}
