// Stands in for Microsoft's ADO library (ADODB): Recordset and Fields. A recordset reads its rows into a
// DataTable, moves over them, and writes AddNew/Update/Delete back to its base table as INSERT/UPDATE/DELETE.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using Microsoft.VisualBasic.CompilerServices;

namespace ADODB
{
    public class Recordset
    {
        Connection conn;
        object source;
        string sql, baseTable, filter = "";
        SqlParameter[] sqlParams;
        DataTable table;
        List<DataRow> view;
        string[] names;
        int visible, hidden;   // the columns the program sees; the table's key columns read beside them
        List<string> primaryKey;   // read at Open for those, and kept for the first write
        Dictionary<string, int> ordinals;
        int pos, prevPos;
        bool deleted;          // the current row was deleted and nothing has moved since
        int edit;              // 0 none, 1 editing the current row, 2 adding a row
        object[] original;
        readonly HashSet<int> changed = new HashSet<int>();
        HashSet<string> baseColumns;   // write-back metadata, read at the first write
        string identity;
        List<int> keys;

        public Recordset() { Fields = new Fields(this); }

        public Fields Fields { get; }
        /// <summary>
        /// Neither this nor CursorLocation changes how rows are read: every recordset reads all its
        /// rows at Open and sees no later change made by others until Requery, unlike ADO's
        /// server-side keyset and dynamic cursors.
        /// </summary>
        public CursorTypeEnum CursorType { get; set; } = CursorTypeEnum.adOpenForwardOnly;
        public LockTypeEnum LockType { get; set; } = LockTypeEnum.adLockReadOnly;
        public CursorLocationEnum CursorLocation { get; set; } = CursorLocationEnum.adUseServer;
        public int State => table is null ? (int)ObjectStateEnum.adStateClosed : (int)ObjectStateEnum.adStateOpen;
        public object ActiveConnection { get => conn; set => let_ActiveConnection(value); }

        Connection own;   // opened from a connection string: the recordset's own, closed with it
        public void let_ActiveConnection(object pvar)
        {
            if (own != null && own.State == (int)ObjectStateEnum.adStateOpen) own.Close();
            own = null;
            if (pvar is string s) { var c = new Connection(); c.Open(s); conn = own = c; }
            else conn = pvar as Connection;
        }

        public object this[object Index] { get => Fields[Index]; set => Fields[Index] = value; }

        public void Open(object Source = null, object ActiveConnection = null, CursorTypeEnum CursorType = CursorTypeEnum.adOpenUnspecified,
            LockTypeEnum LockType = LockTypeEnum.adLockUnspecified, int Options = -1)
        {
            if (table != null) throw Ado.IsOpen();
            if (!Ado.Missing(Source)) source = Source;
            if (!Ado.Missing(ActiveConnection)) let_ActiveConnection(ActiveConnection);
            if (CursorType != CursorTypeEnum.adOpenUnspecified) this.CursorType = CursorType;
            if (LockType != LockTypeEnum.adLockUnspecified) this.LockType = LockType;
            SqlParameter[] ps = null;
            string text;
            if (source is Command cmd)
            {
                text = cmd.Sql(out ps);
                if (conn is null) conn = cmd.ActiveConnection as Connection;
                if (Options == -1) Options = (int)cmd.CommandType;
            }
            else text = source as string ?? throw Ado.Err(3001, "Arguments are of the wrong type, are out of acceptable range, or are in conflict with one another.");
            if (conn is null) throw Ado.Err(3709, "The connection cannot be used to perform this operation. It is either closed or invalid in this context.");
            if (conn == own && own.State == (int)ObjectStateEnum.adStateClosed) own.Open();   // reopened from the same string after Close
            text = text.Trim();
            baseTable = null; hidden = 0; primaryKey = null;
            if (Options == (int)CommandTypeEnum.adCmdStoredProc) text = "EXEC " + text;
            else if (Options == (int)CommandTypeEnum.adCmdTable || Options == (int)CommandTypeEnum.adCmdTableDirect
                     || Regex.IsMatch(text, @"^(\[[^\]]+\]|[\w#]+)(\.(\[[^\]]+\]|[\w#]+))*$"))
            { baseTable = text; text = "SELECT * FROM " + text; }
            else
            {
                var m = Regex.Match(text, @"^\s*select\b.*?(?<f>\bfrom\s+)(?<t>(\[[^\]]+\]|[\w#]+)(\.(\[[^\]]+\]|[\w#]+))*)", RegexOptions.IgnoreCase | RegexOptions.Singleline);
                if (m.Success) baseTable = m.Groups["t"].Value;
                // As ADO's keyset, an updatable recordset finds its rows by the table's key even where the
                // program doesn't select it: the key columns are read too, after the selected ones, hidden.
                int f = m.Groups["f"].Index;
                if (m.Success && this.LockType != LockTypeEnum.adLockReadOnly && !Regex.IsMatch(text.Substring(0, f), @"\(\s*select\b|\b(count|sum|min|max|avg)\s*\(", RegexOptions.IgnoreCase)
                    && !Regex.IsMatch(text.Substring(m.Index + m.Length), @"^\s*(as\s+)?\w*\s*,")
                    && !Regex.IsMatch(text, @"\b(join|distinct|union|group\s+by)\b|^\s*select\s+(top\s+\S+\s+)?\*", RegexOptions.IgnoreCase))
                {
                    primaryKey = PrimaryKey(conn, baseTable);
                    var key = primaryKey.ToList();
                    if (key.Count == 0)
                        try { if (Columns(conn, baseTable).ident is string id) key.Add(id); } catch (SqlException) { }
                    hidden = key.Count;
                    if (hidden > 0) text = text.Insert(f, ", " + string.Join(", ", key.Select(Quote)) + " ");
                }
            }
            sql = text;
            sqlParams = ps;
            filter = "";
            Load(conn, sql, ps);
        }

        // Runs the text and keeps its first result set; a batch with none leaves the recordset closed.
        internal int Load(Connection c, string text, SqlParameter[] ps)
        {
            conn = c;
            if (sql is null) sql = text;
            using (var cmd = c.Command(text))
            {
                if (ps != null) foreach (var p in ps) cmd.Parameters.Add(((ICloneable)p).Clone());
                try
                {
                    using (var r = cmd.ExecuteReader())
                    {
                        // Result sets with no columns, such as an UPDATE's count, are skipped, and
                        // any result sets after the first one with columns are discarded, unlike
                        // ADO, which returns the first result even when it is only a count and
                        // gives the rest through NextRecordset.
                        while (r.FieldCount == 0 && r.NextResult()) { }
                        if (r.FieldCount == 0) { table = null; return r.RecordsAffected; }
                        var t = new DataTable { CaseSensitive = false, Locale = CultureInfo.CurrentCulture };
                        names = new string[r.FieldCount];
                        ordinals = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                        for (int i = 0; i < r.FieldCount; i++)
                        {
                            names[i] = r.GetName(i);
                            if (!ordinals.ContainsKey(names[i])) ordinals[names[i]] = i;
                            var colName = names[i].Length == 0 || t.Columns.Contains(names[i]) ? names[i] + "~" + i : names[i];
                            t.Columns.Add(colName, r.GetFieldType(i));
                        }
                        visible = names.Length - hidden;
                        t.BeginLoadData();
                        var values = new object[r.FieldCount];
                        while (r.Read()) { r.GetValues(values); t.LoadDataRow(values, true); }
                        t.EndLoadData();
                        while (r.NextResult()) { }
                        table = t;
                        Reset();
                        return r.RecordsAffected;
                    }
                }
                catch (Exception e) { throw Ado.Wrap(e); }
            }
        }

        void Reset()
        {
            view = filter.Length == 0 ? table.Rows.Cast<DataRow>().ToList()
                : new DataView(table, RowFilter(filter), "", DataViewRowState.CurrentRows).Cast<DataRowView>().Select(v => v.Row).ToList();
            pos = 0; deleted = false; edit = 0; changed.Clear();
        }

        // ADO's #date# literals are read in the user's locale; a DataView reads them invariant.
        static string RowFilter(string f) => Regex.Replace(f, "#([^#]+)#", m =>
            DateTime.TryParse(m.Groups[1].Value, CultureInfo.CurrentCulture, DateTimeStyles.None, out var d)
                ? "#" + d.ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) + "#" : m.Value);

        void Live() { if (table is null) throw Ado.Closed(); }
        internal bool OnRow => table != null && !deleted && pos >= 0 && pos < view.Count;
        DataRow Current => OnRow ? view[pos] : throw Ado.NoRecord();

        public bool EOF { get { Live(); return pos >= view.Count; } }
        public bool BOF { get { Live(); return pos < 0 || view.Count == 0; } }
        /// <summary>
        /// The number of rows is given for every cursor type, unlike ADO, which gives -1 where the
        /// cursor cannot tell, as with a forward-only one.
        /// </summary>
        public int RecordCount { get { Live(); return view.Count; } }

        public object Filter
        {
            get => filter.Length == 0 ? (object)0 : filter;
            // Only a string criterion filters here; any other value, such as an ADO
            // FilterGroupEnum constant or an array of bookmarks, clears the filter, where ADO
            // would apply it.
            set { Live(); if (edit != 0) Update(); filter = value as string ?? ""; Reset(); }
        }

        void Moving() { Live(); if (edit != 0) Update(); }
        public void MoveFirst() { Moving(); if (view.Count == 0) throw Ado.NoRecord(); pos = 0; deleted = false; }
        public void MoveLast() { Moving(); if (view.Count == 0) throw Ado.NoRecord(); pos = view.Count - 1; deleted = false; }
        public void MoveNext()
        {
            Moving();
            if (deleted) { deleted = false; return; }   // the row after the deleted one already sits at pos
            if (pos >= view.Count) throw Ado.NoRecord();
            pos++;
        }

        public void Requery(int Options = -1)
        {
            Moving();
            Load(conn, sql, sqlParams);
        }

        public void Close()
        {
            Live();
            // A pending AddNew or edit is dropped without a write, unlike ADO, which raises an
            // error when Close is called during an edit in immediate update mode.
            table = null; view = null; edit = 0; changed.Clear(); baseColumns = null; keys = null; identity = null;
            if (own != null && own.State == (int)ObjectStateEnum.adStateOpen) own.Close();
        }

        internal int FieldCount { get { Live(); return visible; } }
        internal string Name(int i) => names[i];
        internal object Get(int i) => edit == 2 && !changed.Contains(i) ? (OnRow ? null : Current[i]) : Current[i];   // a new row's field reads Empty until set

        internal int Ordinal(object index)
        {
            Live();
            if (index is Field f) index = f.Name;
            if (index is string s) { if (ordinals.TryGetValue(s, out var i) && i < visible) return i; }
            else if (index != null && int.TryParse(Convert.ToString(index, CultureInfo.InvariantCulture), out var n) && n >= 0 && n < visible) return n;
            throw Ado.Err(3265, "Item cannot be found in the collection corresponding to the requested name or ordinal.");
        }

        internal void Set(int i, object value)
        {
            var row = Current;
            if (value is Field f) value = f.Snapshot;
            object v = value is null || value is DBNull ? DBNull.Value : value;
            var type = table.Columns[i].DataType;
            if (!(v is DBNull) && type != typeof(object) && !type.IsInstanceOfType(v))
            {
                try { v = Conversions.ChangeType(v, type); }
                catch (Exception) { throw new COMException("Multiple-step operation generated errors. Check each status value.", -2147217887); }
            }
            if (Equals(row[i], v) && edit != 2) return;
            if (LockType == LockTypeEnum.adLockReadOnly) throw Ado.ReadOnly();
            if (edit == 0) { original = row.ItemArray; changed.Clear(); edit = 1; }
            row[i] = v;
            changed.Add(i);
        }

        /// <summary>
        /// FieldList and Values are ignored, unlike ADO, where they set those fields of the new row
        /// and save it at once.
        /// </summary>
        public void AddNew(object FieldList = null, object Values = null)
        {
            Live();
            if (LockType == LockTypeEnum.adLockReadOnly) throw Ado.ReadOnly();
            if (edit != 0) Update();
            var row = table.NewRow();
            table.Rows.Add(row);
            view.Add(row);
            prevPos = pos;
            pos = view.Count - 1;
            deleted = false; edit = 2; changed.Clear();
        }

        /// <summary>
        /// Only a single field name or ordinal works as Fields here; arrays of names and values,
        /// which ADO accepts, fail the field lookup with 3265.
        /// </summary>
        public void Update(object Fields = null, object Values = null)
        {
            Live();
            if (!Ado.Missing(Fields)) this.Fields[Fields] = Values;
            if (edit == 0) return;
            var row = view[pos];
            // No UpdateBatch is defined on this class, so edits and new rows in this lock mode
            // stay in the in-memory rows and never reach the server, while Delete still writes to
            // the server at once, unlike ADO's batch mode.
            if (LockType == LockTypeEnum.adLockBatchOptimistic) { edit = 0; changed.Clear(); return; }   // kept until UpdateBatch
            Meta();
            var cols = changed.Where(i => baseColumns.Contains(names[i])).OrderBy(i => i).ToList();
            using (var cmd = conn.Command(null))
            {
                try
                {
                    if (edit == 2)
                    {
                        cmd.CommandText = cols.Count == 0 ? "INSERT INTO " + baseTable + " DEFAULT VALUES"
                            : "INSERT INTO " + baseTable + " (" + string.Join(", ", cols.Select(i => Quote(names[i]))) + ") VALUES ("
                              + string.Join(", ", cols.Select(i => Param(cmd, row[i]))) + ")";
                        if (identity is null) cmd.ExecuteNonQuery();
                        else
                        {
                            cmd.CommandText += "; SELECT SCOPE_IDENTITY()";
                            var id = cmd.ExecuteScalar();
                            if (id != null && !(id is DBNull)) Refresh(row, id);
                        }
                    }
                    else if (cols.Count > 0)
                    {
                        cmd.CommandText = "UPDATE " + baseTable + " SET " + string.Join(", ", cols.Select(i => Quote(names[i]) + " = " + Param(cmd, row[i])))
                                          + " WHERE " + Where(cmd, original);
                        if (cmd.ExecuteNonQuery() == 0)
                            throw new COMException("Row cannot be located for updating. Some values may have been changed since it was last read.", -2147217864);
                    }
                }
                catch (Exception e) { throw Ado.Wrap(e); }
            }
            edit = 0; changed.Clear(); original = null;
            row.AcceptChanges();
        }

        /// <summary>
        /// After Delete this reads adEditNone, where ADO gives adEditDelete.
        /// </summary>
        public EditModeEnum EditMode { get { Live(); return (EditModeEnum)edit; } }

        // The pending AddNew or edit is thrown away: the new row goes, the edited row takes back its values.
        public void CancelUpdate()
        {
            Live();
            if (edit == 2) { table.Rows.Remove(view[pos]); view.RemoveAt(pos); pos = prevPos; }
            else if (edit == 1) view[pos].ItemArray = original;
            edit = 0; changed.Clear(); original = null;
        }

        // After an INSERT: the new IDENTITY value, and the defaults the server filled in, go into the row.
        void Refresh(DataRow row, object id)
        {
            using (var cmd = conn.Command(null))
            {
                cmd.CommandText = "SELECT * FROM " + baseTable + " WHERE " + Quote(identity) + " = " + Param(cmd, id);
                using (var r = cmd.ExecuteReader())
                {
                    int idk = ordinals.TryGetValue(identity, out var x) ? x : -1;
                    if (!r.Read()) { if (idk >= 0) row[idk] = Conversions.ChangeType(id, table.Columns[idk].DataType); return; }
                    for (int j = 0; j < r.FieldCount; j++)
                        if (ordinals.TryGetValue(r.GetName(j), out var k) && (k == idk || !changed.Contains(k)))
                        {
                            var v = r.GetValue(j);
                            row[k] = v is DBNull || table.Columns[k].DataType.IsInstanceOfType(v) ? v : Conversions.ChangeType(v, table.Columns[k].DataType);
                        }
                }
            }
        }

        public void Delete(AffectEnum AffectRecords = AffectEnum.adAffectCurrent)
        {
            Live();
            if (LockType == LockTypeEnum.adLockReadOnly) throw Ado.ReadOnly();
            var row = Current;
            if (edit == 2) { table.Rows.Remove(row); view.RemoveAt(pos); pos = prevPos; edit = 0; changed.Clear(); return; }
            if (edit == 1) { row.ItemArray = original; edit = 0; changed.Clear(); }
            Meta();
            using (var cmd = conn.Command(null))
            {
                try
                {
                    cmd.CommandText = "DELETE FROM " + baseTable + " WHERE " + Where(cmd, row.ItemArray);
                    if (cmd.ExecuteNonQuery() == 0)
                        throw new COMException("Row cannot be located for updating. Some values may have been changed since it was last read.", -2147217864);
                }
                catch (Exception e) { throw Ado.Wrap(e); }
            }
            table.Rows.Remove(row);
            view.RemoveAt(pos);
            deleted = true;
        }

        // The base table's columns and identity, and the columns that find a row: its primary key, else its
        // identity column, else every base-table column the recordset holds (compared with the values as read).
        void Meta()
        {
            if (baseColumns != null) return;
            if (baseTable is null) throw new COMException("Insufficient base table information for updating or refreshing.", Ado.E_FAIL);
            HashSet<string> cols;
            string ident;
            List<string> pk;
            try
            {
                (cols, ident) = Columns(conn, baseTable);
                pk = primaryKey ?? PrimaryKey(conn, baseTable);
            }
            catch (Exception e) { throw Ado.Wrap(e); }
            baseColumns = cols;
            identity = ident;
            keys = pk.Count > 0 && pk.All(ordinals.ContainsKey) ? pk.Select(n => ordinals[n]).ToList()
                : ident != null && ordinals.ContainsKey(ident) ? new List<int> { ordinals[ident] }
                : Enumerable.Range(0, names.Length).Where(i => cols.Contains(names[i]) && ordinals[names[i]] == i
                                                              && table.Columns[i].DataType != typeof(byte[])).ToList();
        }

        // The key, as the ODBC driver's SQLPrimaryKeys reads it.
        static List<string> PrimaryKey(Connection c, string table)
        {
            var pk = new List<string>();
            using (var cmd = c.Command("sp_pkeys"))
            {
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.Parameters.AddWithValue("@table_name", table.Split('.').Last().Trim('[', ']'));
                try { using (var r = cmd.ExecuteReader()) while (r.Read()) pk.Add((string)r["COLUMN_NAME"]); }
                catch (SqlException) { pk.Clear(); }
            }
            return pk;
        }

        // The table's columns and its identity column.
        static (HashSet<string> cols, string ident) Columns(Connection c, string table)
        {
            var cols = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            string ident = null;
            using (var cmd = c.Command("SELECT * FROM " + table + " WHERE 1 = 0"))
            using (var r = cmd.ExecuteReader())
                foreach (DataRow x in r.GetSchemaTable().Rows)
                {
                    var n = (string)x["ColumnName"];
                    cols.Add(n);
                    if (ident is null && (Flag(x, "IsIdentity") || Flag(x, "IsAutoIncrement"))) ident = n;
                }
            return (cols, ident);
        }

        static bool Flag(DataRow c, string column) => c.Table.Columns.Contains(column) && c[column] is bool b && b;

        string Where(SqlCommand cmd, object[] values) =>
            string.Join(" AND ", keys.Select(i => values[i] is DBNull ? Quote(names[i]) + " IS NULL" : Quote(names[i]) + " = " + Param(cmd, values[i])));

        static string Quote(string name) => "[" + name.Replace("]", "]]") + "]";

        static string Param(SqlCommand cmd, object value)
        {
            var name = "@p" + cmd.Parameters.Count;
            cmd.Parameters.AddWithValue(name, value ?? DBNull.Value);
            return name;
        }
    }

    public class RecordsetClass : Recordset { }

    public class Fields
    {
        readonly Recordset rs;
        internal Fields(Recordset owner) { rs = owner; }
        public int Count => rs.FieldCount;
        public object this[object Index]
        {
            get => new Field(rs, rs.Ordinal(Index));
            set => rs.Set(rs.Ordinal(Index), value);
        }
    }

    // One column of the current row. rs!x and rs("x") give a Field too (so that .Value works on them); used as
    // a value, it acts as the value it held when it was taken: VB's conversions, operators and Format see that.
    [System.Reflection.DefaultMember("Value")]
    public sealed class Field : IConvertible, IFormattable, IComparable
    {
        readonly Recordset rs;
        readonly int index;
        readonly bool onRow;
        readonly object snapshot;

        internal Field(Recordset owner, int i)
        {
            rs = owner; index = i; onRow = owner.OnRow;
            snapshot = onRow ? owner.Get(i) : null;
        }

        public string Name => rs.Name(index);
        public object Value { get => rs.Get(index); set => rs.Set(index, value); }
        internal object Snapshot => onRow ? snapshot : throw Ado.NoRecord();

        static object V(object o) => o is Field f ? f.Snapshot : o;
        IConvertible C => Snapshot as IConvertible ?? throw new InvalidCastException();

        public override string ToString() => onRow && !(snapshot is DBNull) ? Conversions.ToString(snapshot) : "";
        public override bool Equals(object obj) => Equals(Snapshot, V(obj));
        public override int GetHashCode() => snapshot?.GetHashCode() ?? 0;
        public string ToString(string format, IFormatProvider provider) => Snapshot is IFormattable f ? f.ToString(format, provider) : ToString();
        public int CompareTo(object obj) => Operators.CompareObject(Snapshot, V(obj), false);

        // An Empty value (a new row's unset field) converts as Nothing does.
        public TypeCode GetTypeCode() => Snapshot is null ? TypeCode.String : Convert.GetTypeCode(Snapshot);
        public bool ToBoolean(IFormatProvider p) => C.ToBoolean(p);
        public char ToChar(IFormatProvider p) => C.ToChar(p);
        public sbyte ToSByte(IFormatProvider p) => C.ToSByte(p);
        public byte ToByte(IFormatProvider p) => C.ToByte(p);
        public short ToInt16(IFormatProvider p) => C.ToInt16(p);
        public ushort ToUInt16(IFormatProvider p) => C.ToUInt16(p);
        public int ToInt32(IFormatProvider p) => C.ToInt32(p);
        public uint ToUInt32(IFormatProvider p) => C.ToUInt32(p);
        public long ToInt64(IFormatProvider p) => C.ToInt64(p);
        public ulong ToUInt64(IFormatProvider p) => C.ToUInt64(p);
        public float ToSingle(IFormatProvider p) => C.ToSingle(p);
        public double ToDouble(IFormatProvider p) => C.ToDouble(p);
        public decimal ToDecimal(IFormatProvider p) => C.ToDecimal(p);
        public DateTime ToDateTime(IFormatProvider p) => C.ToDateTime(p);
        public string ToString(IFormatProvider p) => Snapshot is null ? null : C.ToString(p);
        public object ToType(Type t, IFormatProvider p) => C.ToType(t, p);

        // Widening conversions that VB's late binder uses to pick an overload (UCase, Math.Round ...).
        public static implicit operator string(Field f) => Conversions.ToString(f.Snapshot);
        public static implicit operator double(Field f) => Conversions.ToDouble(f.Snapshot);

        // VB's operators on the held value (late-bound Object operands reach these).
        public static object operator +(Field a, object b) => Operators.AddObject(a.Snapshot, V(b));
        public static object operator +(object a, Field b) => Operators.AddObject(a, b.Snapshot);
        public static object operator +(Field a, Field b) => Operators.AddObject(a.Snapshot, b.Snapshot);
        public static object operator -(Field a, object b) => Operators.SubtractObject(a.Snapshot, V(b));
        public static object operator -(object a, Field b) => Operators.SubtractObject(a, b.Snapshot);
        public static object operator -(Field a, Field b) => Operators.SubtractObject(a.Snapshot, b.Snapshot);
        public static object operator *(Field a, object b) => Operators.MultiplyObject(a.Snapshot, V(b));
        public static object operator *(object a, Field b) => Operators.MultiplyObject(a, b.Snapshot);
        public static object operator *(Field a, Field b) => Operators.MultiplyObject(a.Snapshot, b.Snapshot);
        public static object operator /(Field a, object b) => Operators.DivideObject(a.Snapshot, V(b));
        public static object operator /(object a, Field b) => Operators.DivideObject(a, b.Snapshot);
        public static object operator /(Field a, Field b) => Operators.DivideObject(a.Snapshot, b.Snapshot);
        public static object operator %(Field a, object b) => Operators.ModObject(a.Snapshot, V(b));
        public static object operator %(object a, Field b) => Operators.ModObject(a, b.Snapshot);
        public static object operator %(Field a, Field b) => Operators.ModObject(a.Snapshot, b.Snapshot);
        public static object operator &(Field a, object b) => Operators.AndObject(a.Snapshot, V(b));
        public static object operator &(object a, Field b) => Operators.AndObject(a, b.Snapshot);
        public static object operator &(Field a, Field b) => Operators.AndObject(a.Snapshot, b.Snapshot);
        public static object operator |(Field a, object b) => Operators.OrObject(a.Snapshot, V(b));
        public static object operator |(object a, Field b) => Operators.OrObject(a, b.Snapshot);
        public static object operator |(Field a, Field b) => Operators.OrObject(a.Snapshot, b.Snapshot);
        public static object operator ^(Field a, object b) => Operators.XorObject(a.Snapshot, V(b));
        public static object operator ^(object a, Field b) => Operators.XorObject(a, b.Snapshot);
        public static object operator ^(Field a, Field b) => Operators.XorObject(a.Snapshot, b.Snapshot);
        public static object operator ==(Field a, object b) => Operators.CompareObjectEqual(a.Snapshot, V(b), false);
        public static object operator ==(object a, Field b) => Operators.CompareObjectEqual(a, b.Snapshot, false);
        public static object operator ==(Field a, Field b) => Operators.CompareObjectEqual(a.Snapshot, b.Snapshot, false);
        public static object operator ==(Field a, string b) => Operators.CompareObjectEqual(a.Snapshot, b, false);   // before String's own =
        public static object operator ==(string a, Field b) => Operators.CompareObjectEqual(a, b.Snapshot, false);
        public static object operator !=(Field a, string b) => Operators.CompareObjectNotEqual(a.Snapshot, b, false);
        public static object operator !=(string a, Field b) => Operators.CompareObjectNotEqual(a, b.Snapshot, false);
        public static object operator !=(Field a, object b) => Operators.CompareObjectNotEqual(a.Snapshot, V(b), false);
        public static object operator !=(object a, Field b) => Operators.CompareObjectNotEqual(a, b.Snapshot, false);
        public static object operator !=(Field a, Field b) => Operators.CompareObjectNotEqual(a.Snapshot, b.Snapshot, false);
        public static object operator <(Field a, object b) => Operators.CompareObjectLess(a.Snapshot, V(b), false);
        public static object operator <(object a, Field b) => Operators.CompareObjectLess(a, b.Snapshot, false);
        public static object operator <(Field a, Field b) => Operators.CompareObjectLess(a.Snapshot, b.Snapshot, false);
        public static object operator >(Field a, object b) => Operators.CompareObjectGreater(a.Snapshot, V(b), false);
        public static object operator >(object a, Field b) => Operators.CompareObjectGreater(a, b.Snapshot, false);
        public static object operator >(Field a, Field b) => Operators.CompareObjectGreater(a.Snapshot, b.Snapshot, false);
        public static object operator <=(Field a, object b) => Operators.CompareObjectLessEqual(a.Snapshot, V(b), false);
        public static object operator <=(object a, Field b) => Operators.CompareObjectLessEqual(a, b.Snapshot, false);
        public static object operator <=(Field a, Field b) => Operators.CompareObjectLessEqual(a.Snapshot, b.Snapshot, false);
        public static object operator >=(Field a, object b) => Operators.CompareObjectGreaterEqual(a.Snapshot, V(b), false);
        public static object operator >=(object a, Field b) => Operators.CompareObjectGreaterEqual(a, b.Snapshot, false);
        public static object operator >=(Field a, Field b) => Operators.CompareObjectGreaterEqual(a.Snapshot, b.Snapshot, false);
        public static object operator -(Field a) => Operators.NegateObject(a.Snapshot);
        public static object operator +(Field a) => Operators.PlusObject(a.Snapshot);
        public static object operator ~(Field a) => Operators.NotObject(a.Snapshot);
        [System.Runtime.CompilerServices.SpecialName] public static object op_Concatenate(object a, object b) => Operators.ConcatenateObject(V(a), V(b));
        [System.Runtime.CompilerServices.SpecialName] public static object op_IntegerDivision(object a, object b) => Operators.IntDivideObject(V(a), V(b));
        [System.Runtime.CompilerServices.SpecialName] public static object op_Exponent(object a, object b) => Operators.ExponentObject(V(a), V(b));
        [System.Runtime.CompilerServices.SpecialName] public static object op_Like(object a, object b) => LikeOperator.LikeObject(V(a), V(b), Microsoft.VisualBasic.CompareMethod.Binary);
    }
}
