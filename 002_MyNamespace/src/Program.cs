using System;
using System.Configuration.Install;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.ServiceProcess;

namespace MyNamespace
{
  public class Program
  {
    public static readonly string NL;
    public static readonly Assembly ASM;
    public static readonly string SERVICE_VERSION;
    public static readonly string SERVICE_ASSEMBLY_VERSION;
    public static readonly string SERVICE_COPYRIGHT;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static int Main(string[] args)
    {
      // Under the Service Control Manager there is no interactive session. Run blocks until the
      // service stops. Mono reports no interactive session anywhere; there the host is mono-service.
      if (!Environment.UserInteractive && (Type.GetType("Mono.Runtime") == null || Environment.GetCommandLineArgs()[0].EndsWith("mono-service.exe")))
      {
        ServiceBase.Run(new WindowsService());
        return 0;
      }
      Console.Write(Program.NL + WindowsServiceConfiguration.SERVICE_NAME + " " + (Program.SERVICE_VERSION == Program.SERVICE_ASSEMBLY_VERSION ? Program.SERVICE_VERSION : Program.SERVICE_VERSION + " [" + Program.SERVICE_ASSEMBLY_VERSION + "]") + Program.NL + Program.SERVICE_COPYRIGHT + Program.NL + "This service is zero Impact on performance" + Program.NL + "and make Vdesktop run before others when windows startup");
      if (args != null && args.Length >= 1)
      {
        // Only the first argument counts, case-insensitively. Anything else falls through to
        // waiting for Enter.
        string command = args[0].ToLower();
        if (command == "/i")
          return Program.InstallService(true);
        if (command == "/u")
          return Program.InstallService(false);
      }
      Console.WriteLine(Program.NL);
      Console.ReadLine();
      return 0;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private static void StopService()
    {
      try
      {
        ServiceController serviceController = new ServiceController();
        serviceController.ServiceName = WindowsServiceConfiguration.SERVICE_NAME;
        string status = serviceController.Status.ToString();
        // A service in any state other than Running is left as it is.
        if (status != "Running")
          return;
        serviceController.Stop();
        // Polls until Stopped, so the uninstall below only runs after the service has stopped.
        while (status != "Stopped")
        {
          serviceController.Refresh();
          status = serviceController.Status.ToString();
        }
      }
      catch (Exception ex)
      {
        Console.WriteLine(" --- ERROR --- " + Program.NL + ex);
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private static int InstallService(bool install)
    {
      string[] installArgs;
      if (install)
      {
        Console.WriteLine();
        installArgs = new string[2]
        {
          "/LogFile=",
          Program.ASM.Location
        };
      }
      else
      {
        installArgs = new string[3]
        {
          "/u",
          "/LogFile=",
          Program.ASM.Location
        };
        Program.StopService();
      }
      try
      {
        ManagedInstallerClass.InstallHelper(installArgs);
        return 0;
      }
      catch (Exception ex)
      {
        Console.WriteLine(" --- ERROR --- " + Program.NL + ex);
        return -1;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static int LaunchConsole()
    {
      Console.WriteLine(Program.NL + Program.NL + "Starting... Press 'Q' or 'Esc' to exit");
      try
      {
        // Disposing the instance when Q or Esc is pressed ends the worker.
        using (Program.CreateThread())
        {
          ConsoleKey consoleKey;
          do
          {
            consoleKey = Console.ReadKey(true).Key;
          }
          while (consoleKey != ConsoleKey.Q && consoleKey != ConsoleKey.Escape);
          Console.WriteLine(Program.NL + "Exiting" + Program.NL);
        }
        return 0;
      }
      catch (Exception ex)
      {
        Console.WriteLine(" --- ERROR --- " + Program.NL + ex);
        return -1;
      }
    }

    /// <summary>
    /// THREAD must be IDisposable and have a public parameterless constructor, or this throws.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static IDisposable CreateThread() => (IDisposable) Activator.CreateInstance(WindowsServiceConfiguration.THREAD);

    [MethodImpl(MethodImplOptions.NoInlining)]
    static Program()
    {
      Program.ASM = Assembly.GetExecutingAssembly();
      Program.NL = Environment.NewLine;
      // First throws if the attribute is missing, and inside this static constructor that makes
      // every use of Program fail with TypeInitializationException.
      Program.SERVICE_ASSEMBLY_VERSION = Assembly.GetExecutingAssembly().GetCustomAttributes(typeof (AssemblyFileVersionAttribute), true).Cast<AssemblyFileVersionAttribute>().First<AssemblyFileVersionAttribute>().Version;
      Program.SERVICE_COPYRIGHT = Assembly.GetExecutingAssembly().GetCustomAttributes(typeof (AssemblyCopyrightAttribute), true).Cast<AssemblyCopyrightAttribute>().First<AssemblyCopyrightAttribute>().Copyright;
      Program.SERVICE_VERSION = Assembly.GetExecutingAssembly().GetName().Version.ToString();
    }
  }
}
