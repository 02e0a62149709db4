// Stands in for the Windows service control manager behind System.ServiceProcess.ServiceController
// (Mono's throws NotImplementedException). The installed services are the keys under
// HKLM\SYSTEM\CurrentControlSet\Services that ServiceInstaller writes, as the manager records them on
// Windows; a service runs under mono-service, whose lock file <temp>/<name>.lock holds its PID, and is
// running once that process catches SIGTERM (mono-service's stop signal).
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using Microsoft.Win32;

namespace System.ServiceProcess
{
    public class ServiceController : Component
    {
        internal const string ServicesKey = @"SYSTEM\CurrentControlSet\Services\";
        private ServiceControllerStatus? status;

        public ServiceController() { }
        public ServiceController(string name) { ServiceName = name; }

        public string ServiceName { get; set; }

        public static ServiceController[] GetServices()
        {
            using (RegistryKey services = Registry.LocalMachine.CreateSubKey(ServicesKey))
                return services.GetSubKeyNames().Select(name => new ServiceController(name)).ToArray();
        }

        // Read once, then kept until Refresh, as on Windows.
        public ServiceControllerStatus Status
        {
            get
            {
                ImagePath();
                if (status == null)
                    status = Query();
                return status.Value;
            }
        }

        public void Refresh() { status = null; }

        public void Start()
        {
            string image = ImagePath();
            if (Query() != ServiceControllerStatus.Stopped)
                throw new InvalidOperationException("An instance of the service is already running.");
            var info = new ProcessStartInfo("mono-service", "\"-l:" + LockFile + "\" \"-d:" + Path.GetDirectoryName(image) + "\" \"" + image + "\"") { UseShellExecute = false };
            info.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process host = Process.Start(info))
                host.WaitForExit();
            for (int wait = 0; wait < 100 && Query() != ServiceControllerStatus.Running; wait++)
                System.Threading.Thread.Sleep(100);
            status = null;
        }

        public void Stop()
        {
            ImagePath();
            int pid = Pid();
            if (Query() != ServiceControllerStatus.Running || kill(pid, 15) != 0)
                throw new InvalidOperationException("Cannot stop " + ServiceName + " service on computer '.'.");
            status = null;
        }

        private string LockFile => Path.Combine(Path.GetTempPath(), ServiceName + ".lock");

        private string ImagePath()
        {
            using (RegistryKey key = Registry.LocalMachine.OpenSubKey(ServicesKey + ServiceName))
            {
                if (key == null)
                    throw new InvalidOperationException("Service " + ServiceName + " was not found on computer '.'.");
                return key.GetValue("ImagePath").ToString().Trim('"');
            }
        }

        private int Pid()
        {
            int pid;
            return File.Exists(LockFile) && int.TryParse(File.ReadAllText(LockFile).Trim(), out pid) && Directory.Exists("/proc/" + pid) ? pid : 0;
        }

        private ServiceControllerStatus Query()
        {
            try
            {
                string caught = File.ReadAllLines("/proc/" + Pid() + "/status").First(line => line.StartsWith("SigCgt:")).Substring(7).Trim();
                return (Convert.ToUInt64(caught, 16) & (1UL << 14)) != 0 ? ServiceControllerStatus.Running : ServiceControllerStatus.StartPending;
            }
            catch (IOException)
            {
                return ServiceControllerStatus.Stopped;
            }
        }

        [DllImport("libc")]
        private static extern int kill(int pid, int signal);
    }
}
