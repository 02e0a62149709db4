using System;
using System.ServiceProcess;
using System.Threading;
using System.Management;
using System.Text;
using System.ComponentModel;
using System.Reflection;
using System.IO;
using Win32;

namespace MyNamespace {
    public partial class WindowsService : ServiceBase {

        private bool serviceDown = false;
        private bool restartExplore = false;
        private readonly object launchLock = new object();
        public WindowsService () {
            InitializeComponent();
            base.ServiceName = WindowsServiceConfiguration.SERVICE_NAME;
            // Without this, OnSessionChange is never called.
            base.CanHandleSessionChangeEvent = true;
        }
        
        protected override void OnSessionChange(SessionChangeDescription changeDescription) {
            try {
                if (changeDescription.Reason == SessionChangeReason.SessionLogon) {
                    // Skipped while a launch is pending; that worker will still launch once for
                    // whichever session it reaches. The flag is checked and set under the lock.
                    lock (launchLock) {
                        if(!restartExplore) {
                            restartExplore = true;
                            Thread thread = new Thread(WindowsServiceMain);
                            thread.Start();
                        }
                    }
                }
            }
            catch {
            }
            base.OnSessionChange(changeDescription);
        }
        
        protected override void OnStart(String[] args) {
            lock (launchLock) {
                restartExplore = true;
            }
            Thread thread = new Thread(WindowsServiceMain);
            thread.Start();
        }
        
        protected override void OnStop() {
            // Only raises the flag; a running worker notices it at its next poll.
            serviceDown = true;
        }
        
        private void RestartExplorer () {
            String explorerPath;

            // A copy of Vdesktop.exe already running counts as done, so nothing is launched, the
            // pending flag is cleared and the retry loop ends.
            if(checkRestart()) {
                restartExplore = false;
                return;
            }else {
                // Set while a launch is in progress so that logons arriving meanwhile do not start
                // a second worker thread.
                restartExplore = true;
            }
            try {
                using (ManagementClass processClass = new ManagementClass("Win32_Process")) {
                    bool explorerRun = false;
                    // Polls every second until any explorer.exe exists, and leaves early with the flag
                    // cleared if the service is stopping.
                    while (!explorerRun) {
                        using (ManagementObjectCollection processes = processClass.GetInstances()) {
                            foreach (ManagementObject process in processes) {
                                using (process) {
                                    if (process["Name"].ToString().Trim().ToLower().Equals("explorer.exe")) {
                                        explorerRun = true;
                                        break;
                                    }
                                }
                            }
                        }
                        if (serviceDown) {
                            restartExplore = false;
                            return;
                        }
                        if(!explorerRun) {
                            Thread.Sleep(TimeSpan.FromSeconds(1));
                        }
                    }
                }
            }
            catch {
                throw new Win32Exception("error detect process explorer");
            }
            try {
                // Vdesktop.exe must sit in the same folder as the service executable.
                String servicePath = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
                explorerPath = servicePath + "\\Vdesktop.exe";
                // If the file is absent nothing is launched, and this still counts as success.
                if (File.Exists(explorerPath)) {
                    // The autostart argument tells the application it was started by the service.
                    explorerPath = explorerPath + " autostart";
                    StringBuilder token;
                    Win32.Win32API.CreateProcessAsUser(explorerPath, servicePath, "explorer", out token);
                }
            }
            catch {
                throw new Win32Exception("error create process as user");
            }
            restartExplore = false;
        }
        
        private void WindowsServiceMain () {
            bool restart;
            // Failures are rethrown as Win32Exception and retried after one second; the pending
            // flag stays set across retries.
            do {
                if (serviceDown) {
                    restartExplore = false;
                    return;
                }
                try {
                    RestartExplorer();
                    restart = true;
                } catch{
                    restart = false;
                    Thread.Sleep(TimeSpan.FromSeconds(1));
                }
            } while (!restart);
        }
        
        private bool checkRestart() {
            try {
                using (ManagementClass processClass = new ManagementClass("Win32_Process"))
                using (ManagementObjectCollection processes = processClass.GetInstances()) {
                    foreach (ManagementObject process in processes) {
                        using (process) {
                            if (process["Name"].ToString().Trim().ToLower().Equals("vdesktop.exe")) {
                                return true;
                            }
                        }
                    }
                }
            }
            catch {
                throw new Win32Exception("error checking vdesktop");
            }
            return false;            
        }
    }

    [System.ComponentModel.RunInstaller(true)]
    public partial class WindowsServiceInstaller : System.Configuration.Install.Installer {

        private readonly System.ServiceProcess.ServiceProcessInstaller process;
        private readonly System.ServiceProcess.ServiceInstaller service;
        public WindowsServiceInstaller () {
            process = new System.ServiceProcess.ServiceProcessInstaller();
            service = new System.ServiceProcess.ServiceInstaller();
            InitializeComponent();
            if (WindowsServiceConfiguration.SERVICE_USERNAME != null) {
                if (WindowsServiceConfiguration.SERVICE_DOMAIN != null) {
                    process.Username = WindowsServiceConfiguration.SERVICE_DOMAIN + "\\" +
                    WindowsServiceConfiguration.SERVICE_USERNAME;
                }else {
                    process.Username = WindowsServiceConfiguration.SERVICE_USERNAME;
                }
                process.Password = WindowsServiceConfiguration.SERVICE_PASSWORD;
            } else {
                process.Account = WindowsServiceConfiguration.SERVICE_ACCOUNT;
            }
            service.ServiceName = WindowsServiceConfiguration.SERVICE_NAME;
            
            service.DisplayName = WindowsServiceConfiguration.SERVICE_NAME;
            service.StartType = WindowsServiceConfiguration.START_MODE;
            service.Description = WindowsServiceConfiguration.SERVICE_DESCRIPTION;
            Installers.AddRange(new System.Configuration.Install.Installer[] { process, service});
            // Starts the service as soon as installation finishes.
            AfterInstall += new System.Configuration.Install.InstallEventHandler(ServiceStart);            
        }
        
        private void ServiceStart(object sender, System.Configuration.Install.InstallEventArgs e) {
            using (System.ServiceProcess.ServiceController sc = new System.ServiceProcess.ServiceController(service.ServiceName)) {
                sc.Start();
            }
        }
    }
}
