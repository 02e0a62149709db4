// Stands in for WMI's Win32_Process class through System.Management (Mono's throws
// NotImplementedException): lists the machine's processes from /proc under the names Windows gives
// them, the executable's file name with ".exe"; a process of the Mono runtime is named after the
// assembly it runs ("mono Vdesktop.exe" is "Vdesktop.exe"). The listing is read at once and holds
// no handle, so Dispose has nothing to release.
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;

namespace System.Management
{
    public class ManagementClass : IDisposable
    {
        private readonly string path;

        public ManagementClass(string path) { this.path = path; }

        public ManagementObjectCollection GetInstances()
        {
            if (path != "Win32_Process")
                throw new NotSupportedException("Invalid class " + path);
            var processes = new List<ManagementObject>();
            foreach (string dir in Directory.GetDirectories("/proc"))
            {
                int pid;
                if (!int.TryParse(Path.GetFileName(dir), out pid))
                    continue;
                try
                {
                    // A zombie has ended; only its exit status is left.
                    string stat = File.ReadAllText(dir + "/stat");
                    if (stat[stat.LastIndexOf(')') + 2] != 'Z')
                        processes.Add(new ManagementObject(Name(dir)));
                }
                catch (IOException)
                {
                    // The process ended while it was read.
                }
            }
            return new ManagementObjectCollection(processes);
        }

        public void Dispose() { }

        private static string Name(string dir)
        {
            var buffer = new byte[4096];
            long length = readlink(dir + "/exe", buffer, buffer.Length);
            string name = length > 0 ? Path.GetFileName(Encoding.UTF8.GetString(buffer, 0, (int)length)) : File.ReadAllText(dir + "/comm").Trim();
            if (name == "mono" || name.StartsWith("mono-"))
            {
                string assembly = File.ReadAllText(dir + "/cmdline").Split('\0').Skip(1).FirstOrDefault(a => a != "" && !a.StartsWith("-"));
                if (assembly != null)
                    name = Path.GetFileName(assembly);
            }
            return name.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) ? name : name + ".exe";
        }

        [DllImport("libc")]
        private static extern long readlink(string path, byte[] buffer, long size);
    }

    public class ManagementObjectCollection : IEnumerable, IDisposable
    {
        private readonly List<ManagementObject> objects;

        internal ManagementObjectCollection(List<ManagementObject> objects) { this.objects = objects; }

        public IEnumerator GetEnumerator() { return objects.GetEnumerator(); }

        public void Dispose() { }
    }

    public class ManagementObject : IDisposable
    {
        private readonly string name;

        internal ManagementObject(string name) { this.name = name; }

        public object this[string propertyName]
        {
            get
            {
                if (propertyName != "Name")
                    throw new NotSupportedException("Not found: " + propertyName);
                return name;
            }
        }

        public void Dispose() { }
    }
}
