/*
 * A Windows service that, when it starts and when a user logs on, runs a worker thread that waits
 * until an explorer.exe process exists and then starts Vdesktop.exe with "autostart" from the
 * service's own folder through Win32API.CreateProcessAsUser. The service's event handlers and the
 * worker share two flags: serviceDown, set by OnStop, and launchPending, which stops a second
 * worker from starting while one is active. The installer class sets the service account, name and
 * start mode from WindowsServiceConfiguration and starts the service once installation finishes.
 */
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

        /// <summary>
        /// Set by OnStop and polled by the worker. Once it is true, the worker returns at its next
        /// check instead of retrying.
        /// </summary>
        private bool serviceDown = false;
        /// <summary>
        /// True while a worker is trying to launch. It is cleared when the launch finishes, when
        /// Vdesktop.exe is found already running, or when the service is stopping.
        /// </summary>
        private bool launchPending = false;
        private readonly object launchLock = new object();
        public WindowsService () {
            InitializeComponent();
            base.ServiceName = WindowsServiceConfiguration.SERVICE_NAME;
            // Without this flag set, OnSessionChange is never called and logons start no worker.
            base.CanHandleSessionChangeEvent = true;
        }
        
        protected override void OnSessionChange(SessionChangeDescription changeDescription) {
            try {
                if (changeDescription.Reason == SessionChangeReason.SessionLogon) {
                    // Skipped while a launch is pending; that worker will still launch once for
                    // whichever session it reaches. The flag is checked and set under the lock.
                    lock (launchLock) {
                        if(!launchPending) {
                            launchPending = true;
                            Thread thread = new Thread(WindowsServiceMain);
                            thread.Start();
                        }
                    }
                }
            }
            catch {
            }
            // Runs even if the logon handling failed, because the empty catch swallows any error.
            base.OnSessionChange(changeDescription);
        }
        
        protected override void OnStart(String[] args) {
            lock (launchLock) {
                // Set under the lock before the thread starts, so a logon that arrives right after
                // start sees a pending launch and starts no second worker.
                launchPending = true;
            }
            // The worker runs on its own thread, so OnStart returns at once instead of blocking
            // through the explorer wait and the retries.
            Thread thread = new Thread(WindowsServiceMain);
            thread.Start();
        }
        
        protected override void OnStop() {
            // Only raises the flag and does not wait for the worker, which notices it at its next
            // check.
            serviceDown = true;
        }
        
        /// <summary>
        /// Throws Win32Exception on any failure, and WindowsServiceMain treats that as a reason to
        /// retry the whole launch.
        /// </summary>
        private void LaunchVdesktop () {
            String commandLine;

            // A copy of Vdesktop.exe already running counts as done, so nothing is launched, the
            // pending flag is cleared and the retry loop ends.
            if(IsVdesktopRunning()) {
                launchPending = false;
                return;
            }else {
                launchPending = true;
            }
            try {
                using (ManagementClass processClass = new ManagementClass("Win32_Process")) {
                    bool explorerRunning = false;
                    // Rescans the process list once a second until explorer.exe appears. Names are
                    // trimmed and lower-cased, so "Explorer.EXE" also matches.
                    while (!explorerRunning) {
                        using (ManagementObjectCollection processes = processClass.GetInstances()) {
                            foreach (ManagementObject process in processes) {
                                using (process) {
                                    if (process["Name"].ToString().Trim().ToLower().Equals("explorer.exe")) {
                                        explorerRunning = true;
                                        break;
                                    }
                                }
                            }
                        }
                        // Checked after every scan, so a stop ends the wait even if explorer.exe
                        // never appears.
                        if (serviceDown) {
                            launchPending = false;
                            return;
                        }
                        if(!explorerRunning) {
                            Thread.Sleep(TimeSpan.FromSeconds(1));
                        }
                    }
                }
            }
            catch {
                throw new Win32Exception("error detect process explorer");
            }
            try {
                // The path is built next to the entry assembly. For example, a service in C:\Svc
                // gives "C:\Svc\Vdesktop.exe autostart".
                String servicePath = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
                commandLine = servicePath + "\\Vdesktop.exe";
                // If the file is missing, nothing is started, yet the method still returns
                // normally, so the worker does not retry.
                if (File.Exists(commandLine)) {
                    commandLine = commandLine + " autostart";
                    StringBuilder token;
                    Win32.Win32API.CreateProcessAsUser(commandLine, servicePath, "explorer", out token);
                }
            }
            catch {
                throw new Win32Exception("error create process as user");
            }
            launchPending = false;
        }
        
        /// <summary>
        /// Calls LaunchVdesktop once a second until a call returns without throwing or the service
        /// is stopped.
        /// </summary>
        private void WindowsServiceMain () {
            bool launched;
            do {
                if (serviceDown) {
                    launchPending = false;
                    return;
                }
                try {
                    LaunchVdesktop();
                    launched = true;
                } catch{
                    launched = false;
                    Thread.Sleep(TimeSpan.FromSeconds(1));
                }
            } while (!launched);
        }
        
        /// <summary>
        /// A WMI failure is rethrown, so the caller retries rather than assuming that no copy is
        /// running.
        /// </summary>
        private bool IsVdesktopRunning() {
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
        /// <summary>
        /// Added to Installers, and ServiceStart later uses its ServiceName.
        /// </summary>
        private readonly System.ServiceProcess.ServiceInstaller service;
        public WindowsServiceInstaller () {
            process = new System.ServiceProcess.ServiceProcessInstaller();
            service = new System.ServiceProcess.ServiceInstaller();
            InitializeComponent();
            // When SERVICE_USERNAME is set, the service runs as that user, prefixed with "DOMAIN\"
            // if SERVICE_DOMAIN is set, and uses SERVICE_PASSWORD. Otherwise it uses the built-in
            // SERVICE_ACCOUNT.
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
            // Starts the service as soon as installation completes. An error from sc.Start
            // propagates out of the AfterInstall handler.
            AfterInstall += new System.Configuration.Install.InstallEventHandler(ServiceStart);            
        }
        
        private void ServiceStart(object sender, System.Configuration.Install.InstallEventArgs e) {
            using (System.ServiceProcess.ServiceController sc = new System.ServiceProcess.ServiceController(service.ServiceName)) {
                sc.Start();
            }
        }
    }
}
