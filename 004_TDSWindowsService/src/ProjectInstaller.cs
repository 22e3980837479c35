/*
 * Installer found by InstallHelper through RunInstaller(true); its constructor registers the
 * designer-built process and service installers.
 */
using System.Configuration;
using System.Configuration.Install;
using System.ServiceProcess;

namespace TDS_WindowsService
{
    [System.ComponentModel.RunInstaller(true)]
    public partial class ProjectInstaller : System.Configuration.Install.Installer
    {
        public ProjectInstaller()
        {
            InitializeComponent();
        }
    }
}
