/*
 * Holds a context object in one of three modes, chosen by which fields are set. It uses a web-wide
 * object when m_AllCollectionObjects and m_SingleThreadCollectionObject are both null, one shared
 * object when UsePerThreadContext is false, and otherwise one object per thread in
 * m_AllCollectionObjects. CollectionObject hides that choice. Reading it in per-thread mode also
 * drops entries for threads that have ended.
 */
using System;
using System.Collections.Generic;
using System.Threading;

namespace DataLibrary.Collections
{
    public class ThreadContextUtility
    {
        internal Dictionary<Thread, Object> m_AllCollectionObjects; 
        internal Object m_SingleThreadCollectionObject;
        internal Object m_SystemWebCollectionObject;

        internal Object CollectionObject
        {
            get
            {
                lock (typeof(ThreadContextUtility))
                {
                    // Web mode applies whenever both fields are null, whatever UsePerThreadContext
                    // says.
                    if (m_AllCollectionObjects == null && m_SingleThreadCollectionObject == null)
                    {
                        return this.m_SystemWebCollectionObject;
                    }
                }
                
                Object __CollectionObject;
                if (UsePerThreadContext == false)
                {
                    __CollectionObject = m_SingleThreadCollectionObject;
                }
                else
                {
                    lock (m_AllCollectionObjects)
                    {
                        if (m_AllCollectionObjects.ContainsKey(Thread.CurrentThread) == false)
                        {
                            // A thread that reads before it ever set a value gets a new empty
                            // Dictionary<string, object>, which stays stored for that thread.
                            m_AllCollectionObjects.Add(Thread.CurrentThread, new Dictionary<string, object>());
                        }
                        __CollectionObject = m_AllCollectionObjects[Thread.CurrentThread];
                        
                        //remove dead threads's context obejcts
                        foreach (Thread __Thread in new List<Thread>(m_AllCollectionObjects.Keys))
                        {
                            if (__Thread.IsAlive == false)
                            {
                                // Entries of dead threads are set to null here and removed in the
                                // next loop; the current thread is alive, so its entry survives.
                                m_AllCollectionObjects[__Thread] = null;
                            }
                        }
                        List<Thread> __Threads = new List<Thread>(m_AllCollectionObjects.Keys);
                        // i tracks the shrinking Count while j indexes the key snapshot; with keys
                        // A, B (dead) and C, j=0 keeps A, j=1 removes B and i drops back to 0,
                        // then j=2 with i=1 below Count 2 keeps C.
                        for (int i = 0, j = 0; i < m_AllCollectionObjects.Count; i++, j++)
                        {
                            if (m_AllCollectionObjects[__Threads[j]] == null)
                            {
                                m_AllCollectionObjects.Remove(__Threads[j]);
                                i--;
                            }
                        }
                    }
                }
                return __CollectionObject;
            }
            set
            {
                lock (typeof(ThreadContextUtility))
                {
                    if (m_AllCollectionObjects == null && m_SingleThreadCollectionObject == null)
                    {
                        if (this.SystemWebCollectionObjectSetted != null)
                        {
                            // The event is raised before the new value is stored, so handlers
                            // still see the old SystemWebCollectionObject.
                            this.SystemWebCollectionObjectSetted(typeof(ThreadContextUtility), EventArgs.Empty);
                        }
                        this.m_SystemWebCollectionObject = value;
                        return;
                    }
                }
                
                if (UsePerThreadContext == false)
                {
                    m_SingleThreadCollectionObject = value;
                    return;
                }
                lock (m_AllCollectionObjects)
                {
                    if (m_AllCollectionObjects.ContainsKey(Thread.CurrentThread))
                    {
                        if (value != null)
                        {
                            m_AllCollectionObjects[Thread.CurrentThread] = value;
                        }
                        else
                        {
                            // Assigning null removes the calling thread's entry instead of storing
                            // null, and a null for a thread with no entry does nothing.
                            m_AllCollectionObjects.Remove(Thread.CurrentThread);
                        }
                    }
                    else
                    {
                        if (value != null)
                        {
                            m_AllCollectionObjects.Add(Thread.CurrentThread, value);
                        }
                    }
                }
            }
        }
        public Object SystemWebCollectionObject
        {
            get { return m_SystemWebCollectionObject; }
            set { m_SystemWebCollectionObject = value; }
        }
        public event EventHandler SystemWebCollectionObjectSetted;

        /// <summary>
        /// UsePerThreadContext is static, so it switches between single-thread and per-thread mode
        /// for every instance at once.
        /// </summary>
        static public Boolean UsePerThreadContext { get; set; }
    }
}
