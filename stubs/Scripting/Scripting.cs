// Stand-in for the Scripting runtime's FileSystemObject (scrrun.dll, COM): the members the programs call, on the real file system.
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace Scripting
{
    [ProgId("Scripting.FileSystemObject")]
    public class FileSystemObject
    {
        // Unicode writes UTF-16, else the ANSI code page (1252).
        public TextStream CreateTextFile(string FileName, bool Overwrite = true, bool Unicode = false)
        {
            var path = Path.DirectorySeparatorChar == '/' ? FileName.Replace('\\', '/') : FileName;
            if (!Overwrite && File.Exists(path)) throw new IOException("File already exists");
            return new TextStream(new StreamWriter(path, false, Unicode ? Encoding.Unicode : Encoding.GetEncoding(1252)));
        }
    }

    public class TextStream
    {
        readonly StreamWriter w; internal TextStream(StreamWriter w) { this.w = w; }
        public void Write(string Text) => w.Write(Text);
        public void Close() => w.Close();
    }
}
