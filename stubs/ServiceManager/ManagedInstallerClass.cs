// Stands in for System.Configuration.Install.ManagedInstallerClass.InstallHelper (Mono's throws
// NotImplementedException, and its Installer.Install/Uninstall do nothing): runs the
// [RunInstaller(true)] installers of the given assembly and the installers they hold, with their
// Before/After events, as installutil does on Windows. Arguments: [/u] [/option=value ...] path.
using System.Collections;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Reflection;

namespace System.Configuration.Install
{
    public static class ManagedInstallerClass
    {
        public static void InstallHelper(string[] args)
        {
            bool uninstall = args.Any(a => a.ToLower() == "/u" || a.ToLower() == "/uninstall");
            string path = Path.GetFullPath(args.Last().Replace('\\', Path.DirectorySeparatorChar));
            var context = new InstallContext(null, args.Where(a => a.StartsWith("/") && a.ToLower() != "/u" && a.ToLower() != "/uninstall").ToArray());
            context.Parameters["assemblypath"] = path;
            foreach (Type type in Assembly.LoadFrom(path).GetTypes())
            {
                var run = (RunInstallerAttribute)Attribute.GetCustomAttribute(type, typeof(RunInstallerAttribute));
                if (run != null && run.RunInstaller && typeof(Installer).IsAssignableFrom(type))
                    Run((Installer)Activator.CreateInstance(type), context, new Hashtable(), uninstall);
            }
        }

        private static void Run(Installer installer, InstallContext context, IDictionary state, bool uninstall)
        {
            installer.Context = context;
            Raise(installer, uninstall ? "OnBeforeUninstall" : "OnBeforeInstall", state);
            if (uninstall)
                installer.Uninstall(state);
            else
                installer.Install(state);
            foreach (Installer child in installer.Installers)
                Run(child, context, state, uninstall);
            Raise(installer, uninstall ? "OnAfterUninstall" : "OnAfterInstall", state);
        }

        private static void Raise(Installer installer, string method, IDictionary state)
        {
            try
            {
                typeof(Installer).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(installer, new object[] { state });
            }
            catch (TargetInvocationException ex)
            {
                throw ex.InnerException;
            }
        }
    }
}
