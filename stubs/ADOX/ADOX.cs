// Stand-in for ADOX (Microsoft ADO Ext. for DDL and Security, COM): there is no Access database engine here, so a catalog lists no tables; the connection and the link strings the programs set are recorded in access.log in the output folder.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace ADOX
{
    public class Catalog
    {
        object conn;
        // Output folder: STUBS_OUTPUT, else ./output.
        internal static void Log(params object[] what)
        {
            var d = Environment.GetEnvironmentVariable("STUBS_OUTPUT"); if (string.IsNullOrEmpty(d)) d = "output";
            Directory.CreateDirectory(d);
            File.AppendAllText(Path.Combine(d, "access.log"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\t" + string.Join("\t", what) + Environment.NewLine);
        }
        public object ActiveConnection
        {
            get => conn;
            set { conn = value; Log("ADOX.Catalog", value as string ?? value?.GetType().GetProperty("ConnectionString")?.GetValue(value)); }
        }
        public Tables Tables { get; } = new Tables();
    }

    public class Tables : IEnumerable
    {
        readonly List<Table> list = new List<Table>();
        public int Count => list.Count;
        public void Refresh() { }
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Table
    {
        public Table() { Properties = new Properties(this); }
        public string Name { get; set; }
        public string Type { get; internal set; } = "TABLE";
        public Properties Properties { get; }
    }

    public class Properties
    {
        readonly Table t; readonly Dictionary<string, Property> list = new Dictionary<string, Property>();
        internal Properties(Table t) { this.t = t; }
        public Property this[object Item] { get { var k = Convert.ToString(Item); if (!list.TryGetValue(k, out var p)) list[k] = p = new Property(t, k); return p; } }
        public void Refresh() { }
    }

    public class Property
    {
        readonly Table t; readonly string name; object value;
        internal Property(Table t, string name) { this.t = t; this.name = name; }
        public object Value { get => value; set { this.value = value; Catalog.Log("ADOX.Table", t.Name, "property " + name + "=" + value); } }
    }
}
