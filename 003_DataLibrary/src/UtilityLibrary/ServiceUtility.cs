using System;
using System.Reflection;
using System.ServiceProcess;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;
using DataLibrary.Utility;
using ServiceController = System.ServiceProcess.ServiceController;

namespace DataLibrary.UtilityLibrary
{
    public class ServiceUtility
    {
        private static readonly ILogger Log = LoggerFactory.Instance.GetLogger();
        /// <summary>
        /// Metodo che agisce sullo Stato del Servizio (Start)
        /// </summary>
        /// <param name="serviceName">Nome del Servizio</param>
        public static void StartService(string serviceName, int timeoutMilliseconds)
        {
            // All failures are only logged, including WaitForStatus running past the timeout, so
            // callers cannot tell whether the service reached Running.
            var service = new ServiceController(serviceName);
            try
            {
                var timeout = TimeSpan.FromMilliseconds(timeoutMilliseconds);

                // Only Running returns early; any other state, pending ones included, goes on to
                // Start.
                if (service.Status == ServiceControllerStatus.Running)
                    return ;

                service.Start();
                service.WaitForStatus(ServiceControllerStatus.Running, timeout);
            }
            catch (Exception ex)
            {
                Log.Error($"{ExceptionLogger.GetExceptionMessage(MethodBase.GetCurrentMethod())} - {ex}");
            }
        }

        /// <summary>
        /// Metodo che agisce sullo Stato del Servizio (Stop)
        /// </summary>
        /// <param name="serviceName">Nome del Servizio</param>
        public static void StopService(string serviceName, int timeoutMilliseconds)
        {
            // As with StartService, failures and timeouts are only logged and the method returns
            // normally.
            var service = new ServiceController(serviceName);
            try
            {
                var timeout = TimeSpan.FromMilliseconds(timeoutMilliseconds);
                // Only Stopped returns early; pending states still go on to Stop.
                if (service.Status == ServiceControllerStatus.Stopped)
                    return;

                service.Stop();
                service.WaitForStatus(ServiceControllerStatus.Stopped, timeout);
            }
            catch (Exception ex)
            {
                Log.Error($"{ExceptionLogger.GetExceptionMessage(MethodBase.GetCurrentMethod())} - {ex}");
            }
        }

        /// <summary>
        /// Metodo che modifica la tipologia di avvio del servizio
        /// </summary>
        /// <param name="serviceName">Nome del Servizio</param>
        /// <param name="serviceStartMode">Modalita di Avvio da Impostare</param>
        public static void ChangeStartupType(string serviceName, ServiceStartMode serviceStartMode)
        {
            var controller = new ServiceController(serviceName);
            ServiceHelper.ChangeStartMode(controller, serviceStartMode);
        }
    }
}
