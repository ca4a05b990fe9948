/*
 * Routes a formatted message to a per-session delegate when one is set; otherwise logs it through
 * CustomLogger's optional hook and the class logger.
 */
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;
using DataLibrary.Logger;
using DataLibrary.Utility;
using DataLibrary.WebForms;
using System.Reflection;

namespace DataLibrary.WindowsForms
{
    public class MessageBoxRenderer
    {
        static readonly ILogger Log = LoggerFactory.Instance.GetLogger();
        /// <summary>
        /// Stored in the session under a fixed key, so each session can install its own handler.
        /// </summary>
        public static MessageBoxDelegate MessageBoxDelegate
        {
            get
            {
                return (MessageBoxDelegate)HttpContextInternal.Session["MessageBoxDelegate"];
            }
            set
            {
                HttpContextInternal.Session["MessageBoxDelegate"] = value;
            }
        }
        
        public static void MessageBox(string message, params object[] parameters)
        {
            // The delegate gets the message and parameters unformatted; only the logging path
            // calls string.Format.
            if (MessageBoxDelegate != null)
            {
                // This hands the message to the session's delegate.
                MessageBoxDelegate(message, parameters);
            }
            else
            {
                if (CustomLogger.LogStringMessage != null)
                {
                    // string.Format throws FormatException when message has a placeholder index
                    // beyond the parameters, e.g. "{1}" with one argument.
                    CustomLogger.LogStringMessage(MethodInfo.GetCurrentMethod(), string.Format(message, parameters));
                }
                Log.Error(ExceptionLogger.GetExceptionMessage(MethodInfo.GetCurrentMethod()) + " - " + string.Format(message, parameters));
            }
        }
    }
}
