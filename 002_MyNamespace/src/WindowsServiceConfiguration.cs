using System;
using System.ServiceProcess;

namespace MyNamespace
{
  public static class WindowsServiceConfiguration
  {
    public static string SERVICE_NAME = "vdesktopservice";
    // With SERVICE_USERNAME null the service runs under SERVICE_ACCOUNT; SERVICE_DOMAIN null means none.
    public static string SERVICE_USERNAME = null;
    public static string SERVICE_DOMAIN = null;
    public static string SERVICE_PASSWORD = null;
    public static ServiceAccount SERVICE_ACCOUNT = ServiceAccount.LocalSystem;
    public static ServiceStartMode START_MODE = ServiceStartMode.Automatic;
    public static string SERVICE_DESCRIPTION = "Make Vdesktop run before others when windows startup";
    public static Type THREAD = typeof(WindowsService.ServiceThread);
  }
}
