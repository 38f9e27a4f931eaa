// Stand-in for Microsoft Access and its interop library Microsoft.Office.Interop.Access (COM): there is no Access here, so the database and report calls are recorded in access.log in the output folder; the rows a report would show are in the views the programs build.
using System;
using System.IO;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Access
{
    public enum AcView { acViewPreview = 2 }

    [ProgId("Access.Application")]
    public class Application
    {
        internal string Db; internal Report Report;
        public Application() { DoCmd = new DoCmd(this); Screen = new Screen(this); }
        // Output folder for what a person would have seen: STUBS_OUTPUT, else ./output.
        internal static void Log(params object[] what)
        {
            var d = Environment.GetEnvironmentVariable("STUBS_OUTPUT"); if (string.IsNullOrEmpty(d)) d = "output";
            Directory.CreateDirectory(d);
            File.AppendAllText(Path.Combine(d, "access.log"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\t" + string.Join("\t", what) + Environment.NewLine);
        }
        public void OpenCurrentDatabase(string filepath, bool Exclusive = false, string bstrPassword = "") { Db = filepath; Log("OpenCurrentDatabase", filepath, Exclusive ? "exclusive" : "shared"); }
        public bool Visible { get; set; }
        public DoCmd DoCmd { get; }
        public Screen Screen { get; }
    }

    public class DoCmd
    {
        readonly Application app; internal DoCmd(Application a) { app = a; }
        public void OpenReport(object ReportName, AcView View = 0, object FilterName = null, object WhereCondition = null, object WindowMode = null, object OpenArgs = null)
        {
            Application.Log("OpenReport", app.Db, ReportName, "view=" + View, "filter=" + FilterName, "where=" + WhereCondition);
            app.Report = new Report();
        }
        public void Maximize() { }
    }

    public class Screen
    {
        readonly Application app; internal Screen(Application a) { app = a; }
        public Report ActiveReport => app.Report ?? throw new COMException("There is no active report.");
    }

    public class Report { public object Visible { get; set; } = true; }
}
