// Stand-in for WMI (System.Management; Mono's own throws NotImplementedException): the one object the
// programs read, Win32_LogicalDisk.DeviceID="X:", with its VolumeSerialNumber, taken from the file
// system that holds the drive's folder (the working folder's X:/, else the working folder).
using System;
using System.IO;
using System.Runtime.InteropServices;

namespace System.Management
{
    public class ManagementObject
    {
        readonly string path;
        string serial;

        public ManagementObject(string path) { this.path = path; }

        public void Get()
        {
            const string prefix = "Win32_LogicalDisk.DeviceID=\"";
            if (!path.StartsWith(prefix, StringComparison.OrdinalIgnoreCase))
                throw new ManagementException("Invalid object path");
            var drive = path.Substring(prefix.Length).TrimEnd('"');
            var folder = Directory.Exists(drive + "/") ? drive + "/" : ".";
            var buf = new byte[256];
            if (statvfs(folder, buf) != 0) throw new ManagementException("Not found");
            // f_fsid, the file system's id, at offset 64 of struct statvfs on 64-bit Linux
            serial = BitConverter.ToUInt32(buf, 64).ToString("X8");
        }

        public object this[string property] =>
            string.Equals(property, "VolumeSerialNumber", StringComparison.OrdinalIgnoreCase)
                ? serial ?? throw new ManagementException("Not found")
                : throw new ManagementException("Not found");

        [DllImport("libc", SetLastError = true)]
        static extern int statvfs(string path, byte[] buf);
    }

    public class ManagementException : Exception
    {
        public ManagementException(string message) : base(message) { }
    }
}
