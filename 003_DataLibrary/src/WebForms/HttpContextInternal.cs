/*
 * Reaches the ASP.NET HttpContext entirely by reflection over a System.Web assembly held in a
 * static field. Callers get Application, Cache, Request, Response and Session as NameIntCollection
 * wrappers, plus user, remote address, handler and server-variable lookups, without a compile-time
 * reference. Most lookups start from HttpContext.Current read through SystemWeb. While that field
 * is null, as after InitializeForWindowsForms or before AttachCustomSessionEventsInternal finds
 * the assembly, they return null or fall back to environment values. A getter delegate exposed by
 * HttpContext takes priority over reflection. Session start and end handlers, hooked through a
 * reflected SessionStateModule, track session ids in Application state and close database
 * connections left by sessions no longer in the in-process cache.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Data;

using DataLibrary.Collections;
using DataLibrary.Wcf;
using System.Configuration;
using DataLibrary.DataAccess.Utility;
using DataLibrary.DataAccess;
using System.Data.Common;
using DataLibrary.Reflection;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Internal;
using System.Threading;

namespace DataLibrary.WebForms
{
    /// <summary>
    /// This solution is to avoid referencing the assembly System.Web, which requires a lot of
    /// assemblies.
    /// </summary>
    /// <remarks>
    /// Note that this class should be independent to all others classes of this library, to
    /// avoid it referencing "broken" members.
    /// </remarks>
    internal class HttpContextInternal
    {

        /// <summary>
        /// Runs once before first use. If Windows Forms is loaded without System.Web, or the
        /// UseWindowsFormsOnly app setting is present with any value, it switches to desktop mode
        /// by clearing SystemWeb; otherwise the field is left as is.
        /// </summary>
        static HttpContextInternal()
        {
            Assembly[] assems = AppDomain.CurrentDomain.GetAssemblies();
            bool AssemblyWebExists = false;
            bool AssemblyWindowsExists = false;
            foreach (Assembly assem in assems)
            {
                if (assem.GetName().Name == "System.Web")
                {
                    AssemblyWebExists = true;
                }
                if (assem.GetName().Name == "System.Windows.Forms")
                {
                    AssemblyWindowsExists = true;
                }
            }
            if ((AssemblyWindowsExists && !AssemblyWebExists) ||
                System.Configuration.ConfigurationManager.AppSettings["UseWindowsFormsOnly"] != null)
            {
                InitializeForWindowsForms();
                return;
            }
        }
        /// <summary>
        /// Backing store shared by m_SystemWeb and SystemWeb: all three read and write this one
        /// field. While it is null, m_HttpContext returns null and GetActiveSessions yields
        /// nothing.
        /// </summary>
        internal static Assembly m_SystemWebPriv;
        internal static Assembly m_SystemWeb
        {
            get
            {
                return m_SystemWebPriv;
            }
            set
            {
                m_SystemWebPriv = value;
            }
        }
        /// <summary>
        /// Reads or writes the static System.Web.HttpContext.Current through reflection on
        /// SystemWeb. With no assembly set, the getter returns null and the setter does nothing.
        /// Each access repeats the type and property lookup.
        /// </summary>
        private static object m_HttpContext
        {
            get
            {
                if (SystemWeb != null)
                {
                    return SystemWeb.GetType("System.Web.HttpContext").GetProperty("Current").GetGetMethod().Invoke(null, new object[] { });
                }
                else
                {
                    return null;
                }
            }
            set
            {
                if (SystemWeb != null)
                {
                    SystemWeb.GetType("System.Web.HttpContext").GetProperty("Current").GetSetMethod().Invoke(null, new object[] { value });
                }
            }
        }
        /// <summary>
        /// Cached wrappers returned by the matching properties. Each is kept until a later read
        /// finds a live object, so without a current context a caller gets the last wrapper built,
        /// or a wrapper around null on first use.
        /// </summary>
        internal static NameIntCollection m_Application;
        internal static NameIntCollection m_Cache;

        internal static NameIntCollection m_Request;

        internal static NameIntCollection m_Response;

        internal static NameIntCollection m_Session;

        /// <summary>
        /// Session ids kept in Application state under OpenedSessions, with the list created on
        /// first read. sessionStateModule_Start adds to it and prunes it.
        /// </summary>
        public static List<string> OpenedSessions
        {
            get
            {
                if (Application["OpenedSessions"] == null)
                {
                    Application["OpenedSessions"] = new List<string>();
                }
                return ((List<string>)Application["OpenedSessions"]);
            }
        }

        /// <summary>
        /// Enumerates the items of all in-process sessions.
        /// </summary>
        public static IEnumerable GetActiveSessions()
        {
            // Iterator: nothing below runs until the result is enumerated, and with no SystemWeb
            // it yields nothing. It walks non-public members of HttpRuntime's internal cache, so
            // it depends on those member names existing in the loaded System.Web.
            Assembly asam = SystemWeb;
            if (asam != null)
            {
                Type httpRuntimeType = asam.GetType("System.Web.HttpRuntime");
                PropertyInfo info = httpRuntimeType.GetProperty("CacheInternal", BindingFlags.Static | BindingFlags.NonPublic);
                object cacheInternal = info.GetValue(null, null);

                FieldInfo fieldInfo = cacheInternal.GetType().GetField("_caches", BindingFlags.Instance | BindingFlags.NonPublic);
                // Warning: This results in a O(All Cached objects) instead of O(All Sessions)
                object[] cacheList = (object[])fieldInfo.GetValue(cacheInternal);
                for (int i = 0; i < cacheList.Length; i++)
                {
                    // Each internal cache store keeps its entries in a Hashtable, and every entry
                    // wraps the stored object in a non-public Value property.
                    Hashtable cache = (Hashtable)cacheList[i].GetType().GetField("_entries", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(cacheList[i]);
                    foreach (DictionaryEntry element in cache)
                    {
                        object cachedValue = element.Value.GetType().GetProperty("Value", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(element.Value, null);
                        // Only in-process session states are picked, matched by their type name as
                        // a string. Entries whose item collection is null are skipped.
                        if (cachedValue.GetType().ToString() == "System.Web.SessionState.InProcSessionState")
                        {
                            object inProcSessionState = cachedValue;

                            object sessionItems = inProcSessionState.GetType().GetField("_sessionItems", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(inProcSessionState);
                            if (sessionItems != null)
                            {
                                yield return sessionItems;
                            }
                        }
                    }
                }
            }
        }

        internal static NameIntCollection Application
        {
            get
            {
                // When the HttpContext delegate is set, it wins. Otherwise GetApplication returns
                // true only when a current context exists but has no Application property, and
                // then null is returned instead of a wrapper. With no context, coll stays null and
                // the cached wrapper is kept.
                object coll = HttpContext.GetApplication != null ? HttpContext.GetApplication() : null;
                if (HttpContext.GetApplication == null && GetApplication(out coll))
                {
                    return null;
                }
                // Example: on a first call with no context, coll and m_Application are both null,
                // so a wrapper over null is built. Later calls without a context return that same
                // wrapper until a live Application object arrives.
                if (coll != null || m_Application == null)
                {
                    m_Application = new NameIntCollection(coll);
                }
                return m_Application;
            }
        }

        internal static NameIntCollection Cache
        {
            get
            {
                // Falls back to reading the Cache property of the current context by name. That
                // read yields null when there is no context or no such property.
                object coll = HttpContext.GetCache != null ? HttpContext.GetCache() : GetPropertyValueFromSystemWeb("Cache");
                if (coll != null || m_Cache == null)
                {
                    m_Cache = new NameIntCollection(coll);
                }
                return m_Cache;
            }
        }

        internal static NameIntCollection Request
        {
            get
            {
                // Same contract as Application: a true result from GetRequest means a context
                // without a Request property, and gives null.
                object coll = HttpContext.GetRequest != null ? HttpContext.GetRequest() : null;
                if (HttpContext.GetRequest == null && GetRequest(out coll))
                {
                    return null;
                }
                if (coll != null || m_Request == null)
                {
                    m_Request = new NameIntCollection(coll);
                }
                return m_Request;
            }
        }

        internal static NameIntCollection Response
        {
            get
            {
                // Same pattern as Request, using the context's Response property.
                object coll = HttpContext.GetResponse != null ? HttpContext.GetResponse() : null;
                if (HttpContext.GetResponse == null && GetResponse(out coll))
                {
                    return null;
                }
                if (coll != null || m_Response == null)
                {
                    m_Response = new NameIntCollection(coll);
                }
                return m_Response;
            }
        }

        internal static NameIntCollection Session
        {
            get
            {
                // Follows the same caching rule as Cache. In addition, whenever a live session
                // object is found, it is also stored as the CollectionObject of the wrapper's
                // inner thread-context utility.
                object coll = HttpContext.GetSession != null ? HttpContext.GetSession() : GetPropertyValueFromSystemWeb("Session");
                if (coll != null || m_Session == null)
                {
                    m_Session = new NameIntCollection(coll);
                }
                if (coll != null)
                {
                    m_Session.m_NameIntCollectionInternal.m_ThreadContextUtility.CollectionObject = coll;
                }
                return m_Session;
            }
        }

        /// <summary>
        /// Alias of m_SystemWeb. It is set by AttachCustomSessionEventsInternal and cleared by
        /// InitializeForWindowsForms.
        /// </summary>
        internal static Assembly SystemWeb
        {
            get
            {
                return HttpContextInternal.m_SystemWeb;
            }
            set
            {
                HttpContextInternal.m_SystemWeb = value;
            }
        }


        /// <summary>
        /// Returns true only when a context exists but lacks an Application property, telling the
        /// caller to give up. False covers both a found value and the no-context case, where coll
        /// stays null.
        /// </summary>
        private static bool GetApplication(out object coll)
        {
            coll = null;
            object httpContext = m_HttpContext;
            if (httpContext != null)
            {
                PropertyInfo PiApplication = httpContext.GetType().GetProperty("Application");
                if (PiApplication == null)
                {
                    return true;
                }
                coll = PiApplication.GetGetMethod().Invoke(httpContext, new object[] { });
            }
            return false;
        }

        /// <summary>
        /// Here true means there is no current context. With a context, pi can still be null when
        /// the type has no CurrentHandler property, so callers check it separately.
        /// </summary>
        private static bool GetCurrentHandler(out PropertyInfo pi)
        {
            pi = null;
            object httpContext = Current;
            if (httpContext == null)
            {
                return true;
            }
            pi = httpContext.GetType().GetProperty("CurrentHandler");
            return false;
        }

        /// <summary>
        /// Same contract as GetApplication, applied to the Request property.
        /// </summary>
        private static bool GetRequest(out object coll)
        {
            coll = null;
            object httpContext = m_HttpContext;
            if (httpContext != null)
            {
                PropertyInfo PiRequest = httpContext.GetType().GetProperty("Request");
                if (PiRequest == null)
                {
                    return true;
                }
                coll = PiRequest.GetGetMethod().Invoke(httpContext, new object[] { });
            }
            return false;
        }

        private static bool GetResponse(out object coll)
        {
            coll = null;
            object httpContext = m_HttpContext;
            if (httpContext != null)
            {
                PropertyInfo PiResponse = httpContext.GetType().GetProperty("Response");
                if (PiResponse == null)
                {
                    return true;
                }
                coll = PiResponse.GetGetMethod().Invoke(httpContext, new object[] { });
            }
            return false;
        }

        internal static bool IsSessionAlive
        {
            get
            {
                // Returns false with no context; otherwise true when the context's Session
                // property holds an object.
                object httpContext = Current;
                if (httpContext == null)
                {
                    return false;
                }
                else
                {
                    return httpContext.GetType().GetProperty("Session").GetValue(httpContext, new object[] { }) != null;
                }
            }
        }

        internal static object Current
        {
            get
            {
                object context = m_HttpContext;
                // A DBNull stored as the current context is treated as absent.
                if (context == DBNull.Value)
                {
                    return null;
                }
                return context;
            }
            set
            {
                m_HttpContext = value;
            }
        }

        /// <summary>
        /// Points to the respective Pagehandler of the request being run.
        /// </summary>
        internal static object CurrentHandler
        {
            get
            {
                PropertyInfo pi;
                // True means there is no context, and a context type without CurrentHandler also
                // yields null. The value is then read from m_HttpContext.
                if (GetCurrentHandler(out pi))
                {
                    return null;
                }
                if (pi == null)
                {
                    return null;
                }
                return pi.GetGetMethod().Invoke(m_HttpContext, new object[] { });
            }
            set
            {
                PropertyInfo pi;
                if (GetCurrentHandler(out pi))
                {
                    return;
                }
                // A missing or read-only CurrentHandler property is silently ignored.
                if (pi == null || pi.GetSetMethod() == null)
                {
                    return;
                }
                pi.GetSetMethod().Invoke(m_HttpContext, new object[] { value });
            }
        }

        /// <summary>
        /// Username of the account the application is running.
        /// </summary>
        /// <remarks>
        /// If running on a Web Service, shows User.Identity.Name.
        /// Otherwise shows the Environment variable "USERNAME"
        /// </remarks>
        internal static string UserName
        {
            get
            {
                // Walks context.User.Identity.Name. A missing property at any step returns null,
                // while a null context, User or Identity falls through to the USERNAME environment
                // variable. For example, outside a web request current is null at every step, so
                // the desktop account name comes back.
                object current = m_HttpContext;
                if (current != null)
                {
                    PropertyInfo pi = current.GetType().GetProperty("User");
                    if (pi == null)
                    {
                        return null;
                    }
                    current = pi.GetGetMethod().Invoke(current, new object[] { });
                }

                if (current != null)
                {
                    PropertyInfo pi = current.GetType().GetProperty("Identity");
                    if (pi == null)
                    {
                        return null;
                    }
                    current = pi.GetGetMethod().Invoke(current, new object[] { });
                }

                if (current != null)
                {
                    PropertyInfo pi = current.GetType().GetProperty("Name");
                    if (pi == null)
                    {
                        return null;
                    }
                    return (string)pi.GetGetMethod().Invoke(current, new object[] { });
                }
                else
                {
                    return Environment.GetEnvironmentVariable("USERNAME");
                }
            }
        }

        internal static string RemoteIp
        {
            get
            {
                // Returns the REMOTE_ADDR server variable of the current request, or the machine
                // name when no request or variable is found.
                string returnValue = GetServerVariableValue("REMOTE_ADDR");
                if (returnValue != null)
                {
                    return returnValue;
                }
                return Environment.MachineName;
            }
        }

        internal static object ApplicationInstance
        {
            get
            {
                object httpContext = null;
                // Null with no context, or when the context type has no ApplicationInstance
                // property. AttachCustomSessionEventsInternal passes this value to the session
                // module's Init.
                if (m_HttpContext != null)
                {
                    PropertyInfo PiApplicationInstance = m_HttpContext.GetType().GetProperty("ApplicationInstance");
                    if (PiApplicationInstance == null)
                    {
                        return null;
                    }
                    httpContext = PiApplicationInstance.GetGetMethod().Invoke(m_HttpContext, new object[] { });
                }
                return httpContext;
            }
        }

        static internal object DoGetCurrentHttpHandler()
        {
            object getCurrentHttpHandler = null;
            // CurrentHandler is read through reflection twice here, once to test it and once to
            // keep it.
            if (CurrentHandler != null)
            {
                object currentHandler = CurrentHandler;
                if (currentHandler != null)
                {
                    object currentHandlerAspxPage;
                    // A WebLibrary PageHandler, matched by exact type name or as a subclass, is
                    // unwrapped to its RequestedPage. Any other handler is checked as it is.
                    if ((currentHandler.GetType().FullName == "WebLibrary.HttpHandlers.PageHandler") ||
                        (currentHandler.GetType().IsSubclassOf(TypeGetter.GetType("WebLibrary.HttpHandlers.PageHandler"))))
                    {
                        currentHandlerAspxPage = ReflectionExecuter.GetPropertyValue(currentHandler, "RequestedPage",
                            TypeGetter.GetType("System.Web.UI.Page"), new Type[] { }, null, new object[] { });
                    }
                    else
                    {
                        currentHandlerAspxPage = currentHandler;
                    }

                    // Only a System.Web.UI.Page or a subclass of it is returned; any other type
                    // gives null.
                    if ((currentHandlerAspxPage.GetType().FullName == "System.Web.UI.Page") ||
                        (currentHandlerAspxPage.GetType().IsSubclassOf(TypeGetter.GetType("System.Web.UI.Page"))))
                    {
                        getCurrentHttpHandler = currentHandlerAspxPage;
                    }
                    return getCurrentHttpHandler;
                }
            }
            return null;
        }

        internal static void CacheItem(string key, object value, int timeToExpire)
        {
            // Does nothing until the Application property has built m_Application. Before adding,
            // it clears any entry already stored under the given key.
            if (m_Application != null && m_Application[key] != null)
            {
                m_Application[key] = null;
            }
            if (m_Application != null)
            {
                m_Application.Add(key, value, timeToExpire);
            }
        }

        internal static object GetSession(object httpContext)
        {
            // Reads Session from the given context object by reflection, returning null when that
            // type has no Session property.
            PropertyInfo PiSession = httpContext.GetType().GetProperty("Session");
            if (PiSession == null)
            {
                return null;
            }
            return PiSession.GetGetMethod().Invoke(httpContext, new object[] { });
        }

        internal static void InitializeForWindowsForms()
        {
            // Clearing the assembly makes m_HttpContext return null while the field stays unset,
            // so context lookups take their non-web fallbacks.
            m_SystemWeb = null;
        }

        /// <summary>
        /// Get the server variable value.
        /// </summary>
        /// <param name="serverVariableName"></param>
        /// <returns></returns>        
        internal static string GetServerVariableValue(string serverVariableName)
        {
            // Walks Request, then ServerVariables, then an indexer. A null at any step, including
            // having no current context, returns null.
            object httpContext = m_HttpContext;
            if (httpContext != null)
            {
                PropertyInfo PiRequest = httpContext.GetType().GetProperty("Request");
                if (PiRequest == null)
                {
                    return null;
                }
                httpContext = PiRequest.GetGetMethod().Invoke(httpContext, new object[] { });
            }
            if (httpContext != null)
            {
                PropertyInfo PiServerVariables = httpContext.GetType().GetProperty("ServerVariables");
                if (PiServerVariables == null)
                {
                    return null;
                }
                httpContext = PiServerVariables.GetGetMethod().Invoke(httpContext, new object[] { });
            }
            if (httpContext != null)
            {
                PropertyInfo[] PiServerVariablesArray = httpContext.GetType().GetProperties();
                int i = -1;
                // The collection type can expose several indexers all named Item, and asking
                // GetProperty by name would then throw an AmbiguousMatchException. So the loop
                // picks the indexer taking exactly one string parameter.
                for (int intI = 0; intI < PiServerVariablesArray.Length; intI++)
                {
                    if (PiServerVariablesArray[intI].Name == "Item")
                    {
                        ParameterInfo[] parameters = PiServerVariablesArray[intI].GetGetMethod().GetParameters();
                        if (parameters.Length == 1 && parameters[0].ParameterType == typeof(string))
                        {
                            i = intI;
                            break;
                        }
                    }
                }
                if (i < 0)
                {
                    return null;
                }
                httpContext = PiServerVariablesArray[i].GetGetMethod().Invoke(httpContext, new object[] { serverVariableName });
            }
            if (httpContext != null)
            {
                return (string)httpContext;
            }
            return null;
        }

        /// <summary>
        /// Generic reader of a named property on the current context, returning null with no
        /// context or no such property. Cache, Session and Dispose use it.
        /// </summary>
        internal static object GetPropertyValueFromSystemWeb(string objectName)
        {
            object httpContext = null;
            if (m_HttpContext != null)
            {
                PropertyInfo pi = (PropertyInfo)m_HttpContext.GetType().GetProperty(objectName);
                if (pi == null)
                {
                    return null;
                }
                httpContext = pi.GetGetMethod().Invoke(m_HttpContext, new object[0]);
            }
            return httpContext;
        }

        /// <summary>
        /// This method is called when the session is abandoned. We clean the cache variables and transaction references.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        static internal void sessionStateModule_End(object sender, EventArgs e)
        {
            // Closes the connections saved under the session id that DataBase.SessionId reports at
            // the time the End event fires.
            InternalDataBaseUtility.CloseSavedConnectionsInternal(DataBase.SessionId);

        }
        /// <summary>
        /// This method is called when the session is created. We initialize the cache variables and check for previous transactions not ended.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        static internal void sessionStateModule_Start(object sender, EventArgs e)
        {

            // Locking on the type object serializes concurrent session starts, since
            // OpenedSessions is a single shared List in Application state.
            Monitor.Enter(typeof(HttpContextInternal));
            try
            {
                // The new id is recorded first. The loop below never removes the current id, so it
                // stays even if it is not yet in the in-process cache.
                OpenedSessions.Add(DataBase.SessionId);
                GetActiveSessions();
                List<string> currentSessions = new List<string>();
                // Collects the SessionID of every live in-process session found by
                // GetActiveSessions.
                foreach (object sessionItem in GetActiveSessions())
                {
                    currentSessions.Add(sessionItem.GetType().GetProperty("SessionID").GetValue(sessionItem, null).ToString());
                }
                for (int i = 0; i < OpenedSessions.Count; i++)
                {
                    // A recorded id missing from the live set is treated as ended: its allocated
                    // connections are closed and dropped.
                    if (!currentSessions.Contains(OpenedSessions[i]))
                    {
                        List<WritableTuplet<DbConnection, DbDataReader, string>> reclaimList = InternalDataBaseUtility.GetAllocatedConnections(OpenedSessions[i]);
                        for (int intJ = 0; intJ < reclaimList.Count; intJ++)
                        {
                            WritableTuplet<DbConnection, DbDataReader, string> tuple = reclaimList[intJ];
                            tuple.Item1.Close();
                            reclaimList.Remove(tuple);
                            // Steps back after Remove so the next element, which now sits at the
                            // same index, is not skipped.
                            intJ--;

                            // Finds the key whose list is this exact object, compared by
                            // reference, and removes it. Breaking right after Remove stops
                            // enumerating keys of a collection that has just changed.
                            foreach (string strId in DataBase.m_AllAllocatedConnections.Keys)
                            {
                                if (DataBase.m_AllAllocatedConnections[strId] == reclaimList)
                                {
                                    DataBase.m_AllAllocatedConnections.Remove(strId);
                                    break;
                                }
                            }
                        }
                        if (OpenedSessions[i] != DataBase.SessionId)
                        {
                            OpenedSessions.RemoveAt(i);
                            // Compensates for RemoveAt shifting the later ids down by one.
                            i--;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(typeof(HttpContextInternal));
            }
        }

        static internal void AttachCustomSessionEventsInternal(EventHandler startEventHandler, EventHandler endEventHandler)
        {
            // Runs once per application: the Application flag is set at the end whether or not
            // System.Web was found.
            if (DbConvert.ToBoolean(Application["AttachedCustomSessionEnd"]) == true)
            {
                return;
            }
            //This code has to be done, as .NET 4.0 changes the assembly names on fly
            Assembly assem = null;
            {
                // Takes the first loaded assembly whose full name starts with System.Web, in
                // GetAssemblies order, and stores it in SystemWeb. This is what turns on the
                // reflection lookups in this class.
                Assembly[] assems = AppDomain.CurrentDomain.GetAssemblies();
                foreach (Assembly assemInternal in assems)
                {
                    if (assemInternal.FullName.StartsWith("System.Web"))
                    {
                        SystemWeb = assemInternal;
                        break;
                    }
                }
            }
            assem = SystemWeb;
            if (assem != null) //For websites
            {
                //We need to declare the SessionStateModule to use its events //start and end
                Type sessionStateModuleType = assem.GetType("System.Web.SessionState.SessionStateModule");
                object instance = null;
                if (sessionStateModuleType != null)
                {
                    // A new SessionStateModule is built with its parameterless constructor and
                    // initialised with the current ApplicationInstance, so that its Start and End
                    // events can reach the given handlers. Null handlers are not attached.
                    ConstructorInfo cInfo = sessionStateModuleType.GetConstructor(new Type[] { });
                    if (cInfo != null)
                    {
                        instance = cInfo.Invoke(new object[] { });
                    }
                }
                if (instance != null)
                {
                    object[] parameters = new object[] { ApplicationInstance };
                    ReflectionExecuter.ExecuteMethod(instance, "Init", typeof(void), parameters);
                    //Add handlers for SessionStateModule events
                    if (startEventHandler != null)
                    {
                        sessionStateModuleType.GetEvent("Start").AddEventHandler(instance, startEventHandler);
                    }
                    if (endEventHandler != null)
                    {
                        sessionStateModuleType.GetEvent("End").AddEventHandler(instance, endEventHandler);
                    }
                }
            }
            Application["AttachedCustomSessionEnd"] = true; //Add a member
        }

        internal static void Dispose()
        {
            // Drops every cached wrapper so the next read rebuilds it. It then abandons the
            // current session through its Abandon method when a session exists.
            m_Application = null;
            m_Cache = null;
            m_Request = null;
            m_Response = null;
            m_Session = null;
            object session = GetPropertyValueFromSystemWeb("Session");
            if (session != null)
            {
                (session.GetType().GetMethod("Abandon")).Invoke(session, new object[0]);
            }
        }
    }
}
