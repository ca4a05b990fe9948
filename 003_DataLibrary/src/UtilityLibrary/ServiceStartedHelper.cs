/*
 * Polls a Windows service by name until it reports Running, optionally within a time limit.
 */
using System.ServiceProcess;
using System.Threading;

namespace DataLibrary.UtilityLibrary
{
    public class ServiceStartedHelper
    { 
        public static bool WaitForService(string servicename)
        {
            return WaitForService(servicename, -1);
        }
        public static bool WaitForService(string servicename, int milliseconds)  // Wait if <0 otherwise wait max milliseconds
        {
            var service = new ServiceController(servicename);
            var wait = 0;
            // A negative limit polls forever. Otherwise it sleeps in 100 ms steps until wait
            // reaches the limit, so 250 allows three sleeps. A fresh controller on each pass reads
            // the current status.
            while (service.Status != ServiceControllerStatus.Running && (milliseconds < 0 || wait < milliseconds))
            {
                wait += 100;
                Thread.Sleep(100);
                service = new ServiceController(servicename);
            }
            return (service.Status == ServiceControllerStatus.Running);
        }
    }
}
