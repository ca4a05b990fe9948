using System.Management;
using System.ServiceProcess;

namespace DataLibrary.UtilityLibrary
{
    /// <summary>
    /// Changes how a Windows service starts, through WMI Win32_Service.ChangeStartMode.
    /// </summary>
    public static class ServiceHelper
    {
        public static void ChangeStartMode(ServiceController serviceController, ServiceStartMode startMode)
        {
            string mode = startMode == ServiceStartMode.Manual ? "Manual"
                : startMode == ServiceStartMode.Automatic ? "Automatic"
                : startMode.ToString();
            using (ManagementObject service = new ManagementObject(new ManagementPath(string.Format("Win32_Service.Name='{0}'", serviceController.ServiceName))))
            {
                service.InvokeMethod("ChangeStartMode", new object[] { mode });
            }
        }
    }
}
