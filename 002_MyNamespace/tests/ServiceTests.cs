using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.ServiceProcess;
using System.Threading;
using Microsoft.CSharp;
using Microsoft.Win32;
using MyNamespace;
using Xunit;

public class ServiceTests
{
    private static readonly string NL = Environment.NewLine;
    private static readonly string Bin = Path.GetDirectoryName(typeof(Program).Assembly.Location);

    private static object Field(object o, string name) => o.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(o);
    private static object Prop(object o, string name) => o.GetType().GetProperty(name).GetValue(o);

    private static bool WaitFor(Func<bool> condition, int seconds = 10)
    {
        for (DateTime end = DateTime.Now.AddSeconds(seconds); !condition(); Thread.Sleep(100))
            if (DateTime.Now > end) return false;
        return true;
    }

    private static string Banner()
    {
        var output = new StringWriter();
        TextWriter stdout = Console.Out;
        Console.SetOut(output);
        Console.SetIn(new StringReader(NL));
        try { Assert.Equal(0, Program.Main(new string[0])); }
        finally { Console.SetOut(stdout); }
        return output.ToString();
    }

    [Fact]
    public void BannerShowsVersionAndFileVersionInBracketsWhenTheyDiffer()
    {
        Assembly asm = typeof(Program).Assembly;
        string version = asm.GetName().Version.ToString(), copyright = asm.GetCustomAttribute<AssemblyCopyrightAttribute>().Copyright;
        Assert.Equal(version, asm.GetCustomAttribute<AssemblyFileVersionAttribute>().Version);
        Assert.StartsWith(NL + "vdesktopservice " + version + NL + copyright + NL, Banner());
        FieldInfo fileVersion = typeof(Program).GetField("SERVICE_ASSEMBLY_VERSION");
        fileVersion.SetValue(null, "9.8.7.6");
        try { Assert.StartsWith(NL + "vdesktopservice " + version + " [9.8.7.6]" + NL + copyright + NL, Banner()); }
        finally { fileVersion.SetValue(null, version); }
    }

    [Fact]
    public void InstallerTakesUserWithOrWithoutDomainElseTheAccount()
    {
        try
        {
            WindowsServiceConfiguration.SERVICE_USERNAME = "vd";
            WindowsServiceConfiguration.SERVICE_PASSWORD = "pw";
            WindowsServiceConfiguration.SERVICE_DOMAIN = "office";
            Assert.Equal("office\\vd", Prop(Field(new WindowsServiceInstaller(), "process"), "Username"));
            WindowsServiceConfiguration.SERVICE_DOMAIN = null;
            object process = Field(new WindowsServiceInstaller(), "process");
            Assert.Equal("vd", Prop(process, "Username"));
            Assert.Equal("pw", Prop(process, "Password"));
            WindowsServiceConfiguration.SERVICE_USERNAME = null;
            var installer = new WindowsServiceInstaller();
            Assert.Null(Prop(Field(installer, "process"), "Username"));
            Assert.Equal(ServiceAccount.LocalSystem, Prop(Field(installer, "process"), "Account"));
            Assert.Equal(ServiceStartMode.Automatic, Prop(Field(installer, "service"), "StartType"));
            Assert.Equal(WindowsServiceConfiguration.SERVICE_DESCRIPTION, Prop(Field(installer, "service"), "Description"));
        }
        finally
        {
            WindowsServiceConfiguration.SERVICE_USERNAME = WindowsServiceConfiguration.SERVICE_DOMAIN = WindowsServiceConfiguration.SERVICE_PASSWORD = null;
        }
    }

    [Fact]
    public void InstallRecordsAndStartsTheServiceAndUninstallStopsAndRemovesIt()
    {
        const string name = "vdesktopservice-test9";
        string key = @"SYSTEM\CurrentControlSet\Services\" + name, lockFile = Path.Combine(Path.GetTempPath(), name + ".lock");
        WindowsServiceConfiguration.SERVICE_NAME = name;
        try
        {
            Program.Main(new[] { "/u" });
            Assert.Equal(0, Program.Main(new[] { "/i" }));
            using (RegistryKey service = Registry.LocalMachine.OpenSubKey(key))
            {
                Assert.Equal("\"" + typeof(Program).Assembly.Location + "\"", service.GetValue("ImagePath"));
                Assert.Equal((int)ServiceStartMode.Automatic, service.GetValue("Start"));
            }
            Assert.True(WaitFor(() => File.Exists(lockFile)));
            Assert.Equal(0, Program.Main(new[] { "/u" }));
            Assert.Null(Registry.LocalMachine.OpenSubKey(key));
            Assert.False(File.Exists(lockFile));
        }
        finally
        {
            WindowsServiceConfiguration.SERVICE_NAME = "vdesktopservice";
        }
    }

    [Fact]
    public void CreateThreadGivesAWorkerThatStopsOnDispose()
    {
        IDisposable thread = Program.CreateThread();
        var worker = (Thread)Field(thread, "worker");
        Assert.True(worker.IsAlive);
        thread.Dispose();
        Assert.False(worker.IsAlive);
    }

    // As the service runs: mono-service in a scratch folder holding a dummy Vdesktop.exe that notes its
    // arguments; explorer.exe and Vdesktop.exe processes are copies of sleep. Assumes no other Vdesktop.exe runs.
    [Fact]
    public void ServiceStartsVdesktopOnceWhenExplorerRunsUnlessOneRunsAndLeavesWhenStopped()
    {
        string dir = Path.Combine(Path.GetTempPath(), "vdesktopservice-test9-" + Guid.NewGuid().ToString("N")), started = Path.Combine(dir, "started.txt");
        Directory.CreateDirectory(dir);
        foreach (string file in new[] { "vdesktopservice.exe", "vdesktopservice.exe.config", "WMI.dll", "libusersessionstub.so" })
            File.Copy(Path.Combine(Bin, file), Path.Combine(dir, file));
        CompilerResults dummy = new CSharpCodeProvider().CompileAssemblyFromSource(new CompilerParameters { GenerateExecutable = true, OutputAssembly = Path.Combine(dir, "Vdesktop.exe") },
            "class P { static void Main(string[] a) { System.IO.File.AppendAllText(\"started.txt\", string.Join(\" \", a) + \"\\n\"); } }");
        Assert.Empty(dummy.Errors);
        try
        {
            using (Named(dir, "explorer.exe"))
            {
                RunService(dir, () => Assert.True(WaitFor(() => File.Exists(started))));
                Assert.Equal("autostart\n", File.ReadAllText(started));
                File.Delete(started);
                using (Named(dir, "Vdesktop.exe"))
                    RunService(dir, () => Thread.Sleep(3000));
                Assert.False(File.Exists(started));
            }
            RunService(dir, () => Thread.Sleep(1500));
            Assert.False(File.Exists(started));
        }
        finally
        {
            Directory.Delete(dir, true);
        }
    }

    // A failed launch leaves the pending flag set for its retry; a retry that finds Vdesktop.exe running
    // must clear it, or every later logon is skipped.
    [Fact]
    public void RetryThatFindsVdesktopRunningClearsThePendingLaunch()
    {
        string dir = Path.Combine(Path.GetTempPath(), "vdesktopservice-test9-" + Guid.NewGuid().ToString("N"));
        var service = new WindowsService();
        FieldInfo pending = typeof(WindowsService).GetField("launchPending", BindingFlags.Instance | BindingFlags.NonPublic);
        pending.SetValue(service, true);
        try
        {
            using (Named(dir, "Vdesktop.exe"))
                typeof(WindowsService).GetMethod("WindowsServiceMain", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(service, null);
            Assert.False((bool)pending.GetValue(service));
        }
        finally
        {
            Directory.Delete(dir, true);
        }
    }

    private static void RunService(string dir, Action whileRunning)
    {
        string lockFile = Path.Combine(dir, "service.lock");
        var info = new ProcessStartInfo("mono-service", "-l:" + lockFile + " -d:" + dir + " " + Path.Combine(dir, "vdesktopservice.exe")) { UseShellExecute = false };
        info.EnvironmentVariables["MONO_IOMAP"] = "all";
        Process.Start(info).WaitForExit();
        Assert.True(WaitFor(() => File.Exists(lockFile)));
        Thread.Sleep(1000);
        string pid = File.ReadAllText(lockFile).Trim();
        try { whileRunning(); }
        finally { Process.Start("kill", pid).WaitForExit(); }
        // The worker is a foreground thread: the process ends only once it has left.
        Assert.True(WaitFor(() => !Directory.Exists("/proc/" + pid)));
    }

    private sealed class Running : IDisposable
    {
        public Process Process;
        public void Dispose() { Process.Kill(); Process.WaitForExit(); }
    }

    private static Running Named(string dir, string name)
    {
        string path = Path.Combine(dir, "bin-" + name, name);
        Directory.CreateDirectory(Path.GetDirectoryName(path));
        File.Copy("/bin/sleep", path);
        Process.Start("chmod", "+x \"" + path + "\"").WaitForExit();
        return new Running { Process = Process.Start(path, "60") };
    }
}
