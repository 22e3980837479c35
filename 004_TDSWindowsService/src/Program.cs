/*
 * Entry point that either registers the service or runs it. In an interactive session, "-install"
 * or "-uninstall" as the first argument calls ManagedInstallerClass.InstallHelper on this
 * executable's own path, adding "/u" to uninstall. Any other argument, or none, ends without
 * action. When started by the service manager (not interactive), it hands a new StagingService to
 * ServiceBase.Run, which blocks until the service stops.
 */
using System.ServiceProcess;
using System.Configuration.Install;
using System.Reflection;
using System;

namespace TDS_WindowsService
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        static void Main(string[] args)
        {
            StagingService objService = new StagingService();
            if (Environment.UserInteractive)
            {
                if (args.Length > 0)
                {
                    switch (args[0])
                    {
                        case "-install":
                            ManagedInstallerClass.InstallHelper(
                            new string[] { System.Reflection.Assembly.GetExecutingAssembly().Location }
                            );
                            break;
                        case "-uninstall":
                            ManagedInstallerClass.InstallHelper(
                            new string[] { "/u", System.Reflection.Assembly.GetExecutingAssembly().Location }
                            );
                            break;
                    }
                }
            }
            else
            {
                ServiceBase[] servicesToRun = new ServiceBase[]
                    { 
                        new StagingService()
                    };
                ServiceBase.Run(servicesToRun);
            }
        }
    }
}
