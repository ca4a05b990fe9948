/*
 * Presents a string-keyed store, by default a new Dictionary<string, object> or else any object
 * passed in, and adds access to the web request, session and response when
 * HttpContextInternal.SystemWeb is set. Indexer reads, writes and key checks go through
 * NameIntCollectionInternal, which holds the store in its ThreadContextUtility, while Add, Remove,
 * Clear, Write, End and GetEnumerator call same-named methods on the store by reflection. Web
 * properties fetch the Request, Session or Response object by reflection and fall back to fixed
 * values when SystemWeb is null. Timed adds keep one Timer per key, whose callback removes that
 * key.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using System.Reflection;
using System.Threading;
using DataLibrary.HelperClasses;
using DataLibrary.WebForms;

namespace DataLibrary.Collections {
    internal class NameIntCollection : INameIntCollection {
        internal const string DefaultSessionIdName = "__Session_ID__";
        internal NameIntCollectionInternal m_NameIntCollectionInternal;
        /// <summary>
        /// Maps each timed key to its live timer; every access happens inside a lock on this
        /// dictionary because timer callbacks run on thread-pool threads.
        /// </summary>
        private readonly Dictionary<string, Timer> m_ExpiringObjects = new Dictionary<string, Timer>();

        public NameIntCollection()
            : this(null) {
        }

        public NameIntCollection(object collectionObject) {
            m_NameIntCollectionInternal = new NameIntCollectionInternal();
            // The store-changed event travels from ThreadContextUtility through
            // NameIntCollectionInternal to this class's SystemWebCollectionObjectSetted, re-raised
            // with this instance as sender.
            m_NameIntCollectionInternal.SystemWebCollectionObjectSetted += NameIntCollectionInternalSystemWebCollectionObjectSetted;

            // With no store given, the shared per-thread map of stores is created if still absent,
            // then a fresh Dictionary<string, object> becomes the store.
            if (collectionObject == null) {
                Monitor.Enter(m_NameIntCollectionInternal);

                try {
                    if (m_NameIntCollectionInternal.m_ThreadContextUtility.m_AllCollectionObjects == null) {
                        m_NameIntCollectionInternal.m_ThreadContextUtility.m_AllCollectionObjects = new Dictionary<Thread, object>();
                    }
                }
                finally {
                    Monitor.Exit(m_NameIntCollectionInternal);
                }

                collectionObject = new Dictionary<string, object>();
            }

            m_NameIntCollectionInternal.m_ThreadContextUtility.CollectionObject = collectionObject;
        }

        public static bool UsePerThreadContext {
            get {
                return ThreadContextUtility.UsePerThreadContext;
            }
            set {
                ThreadContextUtility.UsePerThreadContext = value;
            }
        }

        public object CollectionObject {
            get {
                return m_NameIntCollectionInternal.m_ThreadContextUtility.CollectionObject;
            }
            set {
                m_NameIntCollectionInternal.m_ThreadContextUtility.CollectionObject = value;
            }
        }

        public NameValueCollection ServerVariables {
            get {
                if (HttpContextInternal.SystemWeb != null) {
                    object localResponse = HttpContextInternal.GetPropertyValueFromSystemWeb("Request");

                    if (localResponse == null) return null;

                    return (NameValueCollection)localResponse.GetType().GetProperty("ServerVariables").GetValue(localResponse, new object[] { });
                }

                return null;
            }
        }

        public string SessionID {
            get {
                if (HttpContextInternal.SystemWeb != null) {
                    object localResponse = HttpContextInternal.GetPropertyValueFromSystemWeb("Session");

                    // A missing Session while SystemWeb is set yields the default name with the
                    // managed thread id appended when per-thread context is on, e.g.
                    // "__Session_ID__7" on thread 7; without SystemWeb the plain name is returned.
                    if (localResponse == null) return DefaultSessionIdName + (ThreadContextUtility.UsePerThreadContext ? Thread.CurrentThread.ManagedThreadId.ToString(CultureInfo.InvariantCulture) : "");

                    return (string)localResponse.GetType().GetProperty("SessionID").GetValue(localResponse, new object[] { });
                }

                return DefaultSessionIdName;
            }
        }

        public int Timeout {
            get {
                object localTimeout = GetPropertyValue("Session", "Timeout", -1);
                // Gives -1 both when SystemWeb is null, through the default, and when the Session
                // object is missing, since GetPropertyValue then returns null.
                return localTimeout == null ? -1 : (int)localTimeout;
            }
        }

        public Uri Url {
            get {
                // Outside a web context the fallback is a Uri built from the executing assembly's
                // file path, constructed on every call even when Request.Url is used.
                return (Uri)GetPropertyValue("Request", "Url", new Uri(Assembly.GetExecutingAssembly().Location));
            }
        }

        public string ContentType {
            get {
                return (string)GetPropertyValue("Request", "ContentType", null);
            }
            set {
                SetPropertyValue("Response", "ContentType", value);
            }
        }

        public string Path {
            get {
                return (string)GetPropertyValue("Request", "Path", Assembly.GetExecutingAssembly().Location);
            }
        }

        public object this[string key] {
            get {
                return m_NameIntCollectionInternal.GetItemValue(key);
            }
            set {
                m_NameIntCollectionInternal.SetItemValue(key, value);
            }
        }

        public object this[int index] {
            get {
                return m_NameIntCollectionInternal.GetItemValue(index);
            }
            set {
                m_NameIntCollectionInternal.SetItemValue(index, value);
            }
        }

        public ICollection Keys {
            get {
                return m_NameIntCollectionInternal.GetKeys();
            }
        }

        /// <summary>
        /// Maps a virtual path to the local drive path
        /// </summary>
        /// <param name="sourcePath">A ~ before the source path indicates that is a virtual path</param>
        /// <returns>The source path in the local drive</returns>
        public string MapPath(string sourcePath) {
            if (HttpContextInternal.SystemWeb != null) {
                object localRequest = HttpContextInternal.GetPropertyValueFromSystemWeb("Request");
                string localSiteUrl = sourcePath;

                // For "~/img/a.png" the request maps "~/" and "img/a.png" is appended by plain
                // string concatenation; any other path goes to MapPath unchanged. sourcePath must
                // not be null when SystemWeb is set.
                if (localSiteUrl.StartsWith("~/")) {
                    localSiteUrl = "~/";
                    sourcePath = sourcePath.Substring(2);
                }
                else {
                    localSiteUrl = "";
                }

                // Without a Request object the path comes back with any leading "~/" already
                // stripped.
                if (localRequest == null) return sourcePath;

                return (string)(localSiteUrl != "" ? localRequest.GetType().GetMethod("MapPath", new[] { typeof(string) }).Invoke(localRequest, new object[] { localSiteUrl }) + sourcePath : localRequest.GetType().GetMethod("MapPath", new[] { typeof(string) }).Invoke(localRequest, new object[] { sourcePath }));
            }

            return sourcePath;
        }

        public void AddHeader(string key, object value) {
            // This and Add resolve the store's method by the exact parameter types (string,
            // string), so the store's type must expose such an overload.
            InvokeMethod("AddHeader", new[] { key, value }, new[] { typeof(string), typeof(string) });
        }

        public void Add(string key, object value) {
            InvokeMethod("Add", new[] { key, value }, new[] { typeof(string), typeof(string) });
        }

        /// <summary>
        /// Each timed key keeps its own timer, which the callback disposes when that key expires.
        /// </summary>
        public void Add(string key, object value, int timeToExpire) {
            // The value is stored before the timer starts; re-adding a key disposes its old timer,
            // so the countdown restarts.
            Add(key, value);

            lock (m_ExpiringObjects) {
                Timer localPrevious;
                if (m_ExpiringObjects.TryGetValue(key, out localPrevious)) localPrevious.Dispose();
                // Due time and period are both timeToExpire milliseconds; the callback disposes
                // the timer when it first fires.
                Timer localExpiringObject = new Timer(ScheduledWorkCallback, key, timeToExpire, timeToExpire);
                // This field only ever holds the most recent timer of any key; the map is what
                // tracks each key.
                m_NameIntCollectionInternal.m_ExpiringObject = localExpiringObject;
                m_ExpiringObjects[key] = localExpiringObject;
            }
        }

        /// <summary>
        /// Disposes the timer stored for the expiring key.
        /// </summary>
        public void ScheduledWorkCallback(object sender) {
            lock (m_ExpiringObjects) {
                Timer localExpiringObject;
                if (m_ExpiringObjects.TryGetValue((string)sender, out localExpiringObject)) {
                    m_ExpiringObjects.Remove((string)sender);
                    localExpiringObject.Dispose();
                }
            }
            // Removal from the store happens after the lock is released, through the reflected
            // Remove(string).
            Remove((string)sender);
        }

        public void Clear() {
            InvokeMethod("Clear", new object[] { }, new Type[] { });
        }

        public void End() {
            InvokeMethod("End", new object[] { }, new Type[] { });
        }

        public bool ContainsKey(string key) {
            return m_NameIntCollectionInternal.ContainsKeyInternal(key);
        }

        public IDictionaryEnumerator GetEnumerator() {
            // The store's GetEnumerator result is cast to IDictionaryEnumerator, so it must return
            // one.
            return (IDictionaryEnumerator)InvokeMethod("GetEnumerator", new object[] { }, new Type[] { });
        }

        public object Remove(string key) {
            return InvokeMethod("Remove", new object[] { key }, new[] { typeof(string) });
        }

        public void Write(string value) {
            InvokeMethod("Write", new[] { value }, new[] { typeof(string) });
        }

        public event EventHandler SystemWebCollectionObjectSetted;

        private void NameIntCollectionInternalSystemWebCollectionObjectSetted(object sender, EventArgs e) {
            if (SystemWebCollectionObjectSetted != null) SystemWebCollectionObjectSetted(this, EventArgs.Empty);
        }

        private object InvokeMethod(string methodName, object[] parameters, Type[] parameterTypes) {
            // Resolves the method on the store's runtime type by name and exact parameter types
            // and invokes it on the current store each time, so a store replaced through
            // CollectionObject is picked up.
            return m_NameIntCollectionInternal.m_ThreadContextUtility.CollectionObject.GetType().GetMethod(methodName, parameterTypes).Invoke(m_NameIntCollectionInternal.m_ThreadContextUtility.CollectionObject, parameters);
        }

        private static object GetPropertyValue(string containerObjectName, string propertyName, object defaultReturnValue) {
            if (HttpContextInternal.SystemWeb != null) {
                object localContext = HttpContextInternal.GetPropertyValueFromSystemWeb(containerObjectName);

                // A missing container object yields null rather than defaultReturnValue; defaults
                // apply only when SystemWeb is null, so Url, Path and ContentType can return null.
                if (localContext == null) return null;

                return localContext.GetType().GetProperty(propertyName).GetValue(localContext, null);
            }

            return defaultReturnValue;
        }

        private static void SetPropertyValue(string containerObjectName, string propertyName, object value) {
            if (HttpContextInternal.SystemWeb != null) {
                object localContext = HttpContextInternal.GetPropertyValueFromSystemWeb(containerObjectName);

                // The write is skipped without notice when SystemWeb or the container object is
                // missing.
                if (localContext != null) localContext.GetType().GetProperty(propertyName).SetValue(localContext, value, null);
            }
        }
    }
}
