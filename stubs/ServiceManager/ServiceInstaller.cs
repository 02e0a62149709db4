// Stands in for System.ServiceProcess.ServiceInstaller and ServiceProcessInstaller (Mono's Install
// throws NotImplementedException): installing records the service where the Windows service manager
// keeps it, HKLM\SYSTEM\CurrentControlSet\Services\<name>; uninstalling removes it.
using System.Collections;
using System.ComponentModel;
using System.Configuration.Install;
using System.Linq;
using Microsoft.Win32;

namespace System.ServiceProcess
{
    public class ServiceProcessInstaller : Installer
    {
        public ServiceAccount Account { get; set; } = ServiceAccount.User;
        public string Username { get; set; }
        public string Password { get; set; }
    }

    public class ServiceInstaller : Installer
    {
        public string ServiceName { get; set; }
        public string DisplayName { get; set; }
        public string Description { get; set; }
        public ServiceStartMode StartType { get; set; } = ServiceStartMode.Manual;

        private string Key => ServiceController.ServicesKey + ServiceName;

        public override void Install(IDictionary stateSaver)
        {
            base.Install(stateSaver);
            if (Registry.LocalMachine.OpenSubKey(Key) != null)
                throw new Win32Exception(1073, "The specified service already exists");
            ServiceProcessInstaller process = Parent.Installers.OfType<ServiceProcessInstaller>().First();
            string account;
            if (process.Account == ServiceAccount.User)
                account = process.Username.Contains("\\") ? process.Username : ".\\" + process.Username;
            else
                account = process.Account == ServiceAccount.LocalSystem ? "LocalSystem" : "NT AUTHORITY\\" + process.Account;
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(Key))
            {
                key.SetValue("Type", 16);
                key.SetValue("Start", (int)StartType);
                key.SetValue("ImagePath", "\"" + Context.Parameters["assemblypath"] + "\"");
                key.SetValue("DisplayName", DisplayName ?? ServiceName);
                key.SetValue("Description", Description ?? "");
                key.SetValue("ObjectName", account);
            }
        }

        public override void Uninstall(IDictionary savedState)
        {
            base.Uninstall(savedState);
            if (Registry.LocalMachine.OpenSubKey(Key) == null)
                throw new Win32Exception(1060, "The specified service does not exist as an installed service");
            Registry.LocalMachine.DeleteSubKeyTree(Key);
        }
    }
}
