/*
 * Exposes a static facade over HttpContextInternal: each property and method forwards to the
 * matching HttpContextInternal member, so callers reach request, response, session, application
 * and cache through the state held there. The GetFromHttpContext fields are public slots that
 * callers assign and invoke. Assigning SystemWeb also resets the loaded flags of the schema and
 * data-adapter helpers.
 */
using System;
using System.Reflection;
using DataLibrary.Collections;
using DataLibrary.DataAccess.CommandBuilders;
using DataLibrary.DataAccess.DataBaseSchema;

namespace DataLibrary.WebForms
{
    /// <summary>
    /// All members are static, so an instance gives access to nothing extra.
    /// </summary>
    public class HttpContext
    {
        #region Factory

        /// <summary>
        /// Call this method to access the Request object
        /// </summary>
        public static GetFromHttpContext GetRequest;

        /// <summary>
        /// Call this method to access the Response object
        /// </summary>
        public static GetFromHttpContext GetResponse;

        /// <summary>
        /// Call this method to access the Application object
        /// </summary>
        public static GetFromHttpContext GetApplication;

        /// <summary>
        /// Call this method to access the Session object
        /// </summary>
        public static GetFromHttpContext GetSession;

        /// <summary>
        /// Call this method to access the Cache object
        /// </summary>
        public static GetFromHttpContext GetCache;

        #endregion // Factory

        #region Managed HttpContext Properties

        public static object ApplicationInstance => HttpContextInternal.ApplicationInstance;

        public static INameIntCollection Application => HttpContextInternal.Application;

        public static INameIntCollection Cache => HttpContextInternal.Cache;

        /// <summary>
        /// Setting Current replaces HttpContextInternal.Current itself, not a value held here.
        /// </summary>
        public static object Current
        {
            get { return HttpContextInternal.Current; }
            set { HttpContextInternal.Current = value; }
        }

        public static object CurrentHandler
        {
            get { return HttpContextInternal.CurrentHandler; }
            set { HttpContextInternal.CurrentHandler = value; }
        }

        public static string UserName => HttpContextInternal.UserName;

        /// <summary>
        /// Returns the IP address of the current user.
        /// </summary>
        public static string RemoteIp => HttpContextInternal.RemoteIp;

        /// <summary>
        /// Request, Response, Session, Application and Cache are all exposed as INameIntCollection
        /// rather than as System.Web types.
        /// </summary>
        public static INameIntCollection Request => HttpContextInternal.Request;

        public static INameIntCollection Response => HttpContextInternal.Response;

        public static INameIntCollection Session => HttpContextInternal.Session;

        /// <summary>
        /// Lets the System.Web assembly be read and replaced at run time.
        /// </summary>
        public static Assembly SystemWeb
        {
            get
            {
                return HttpContextInternal.SystemWeb;
            }
            set
            {
                HttpContextInternal.SystemWeb = value;
                // Both IsLoaded flags are cleared on every assignment, even when the same assembly
                // is assigned again.
                SchemaUtility.IsLoaded = false;
                DataAdapterHelper.IsLoaded = false;
            }
        }

        #endregion // Managed HttpContext Properties

        #region Static Utility Methods

        /// <summary>
        /// Returns a value indicating whether the current HttpSessionState object is available.
        /// </summary>
        /// <returns></returns>
        public static bool IsSessionAlive()
        {
            // Called as a method here, while HttpContextInternal exposes it as a property.
            return HttpContextInternal.IsSessionAlive;
        }

        public static object GetCurrentHttpHandler()
        {
            return HttpContextInternal.DoGetCurrentHttpHandler();
        }

        public static void AttachCustomSessionEvents()
        {
            // Attaches HttpContextInternal's own start and end handlers; the overload below takes
            // handlers from the caller.
            HttpContextInternal.AttachCustomSessionEventsInternal(
                HttpContextInternal.sessionStateModule_Start, HttpContextInternal.sessionStateModule_End);
        }

        public static void AttachCustomSessionEvents(EventHandler startEventHandler, EventHandler endEventHandler)
        {
            HttpContextInternal.AttachCustomSessionEventsInternal(startEventHandler, endEventHandler);
        }

        /// <summary>
        /// Returns whatever HttpContextInternal yields for the named server variable.
        /// </summary>
        public static string GetServerVariableValue(string serverVariableName)
        {
            return HttpContextInternal.GetServerVariableValue(serverVariableName);
        }

        /// <summary>
        /// Only HttpContextInternal is disposed; the GetFromHttpContext fields here stay as
        /// assigned.
        /// </summary>
        public static void Dispose()
        {
            HttpContextInternal.Dispose();
        }

        /// <summary>
        /// Internal, so only this assembly can fetch System.Web properties by name.
        /// </summary>
        internal static Object GetPropertyValueFromSystemWeb(String objectName)
        {
            return HttpContextInternal.GetPropertyValueFromSystemWeb(objectName);
        }

        #endregion Static Utility Methods
    }
}
