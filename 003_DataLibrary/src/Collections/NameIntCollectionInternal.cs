/*
 * Reads and writes items of the store held in m_ThreadContextUtility.CollectionObject, using
 * direct casts when the store's type is exactly Dictionary<string, object> and reflection on its
 * Item indexer or Keys property otherwise. Integer positions on a dictionary are turned into keys
 * by walking its key enumeration, so an index follows the dictionary's enumeration order. Store
 * changes reported by ThreadContextUtility are re-raised as this class's own event.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Threading;
using DataLibrary.HelperClasses;
using DataLibrary.WebForms;

namespace DataLibrary.Collections {
    internal class NameIntCollectionInternal {
        /// <summary>
        /// Holds the latest expiry timer assigned by NameIntCollection.Add with a timeout; nothing
        /// here reads it.
        /// </summary>
        internal Timer m_ExpiringObject;
        internal ThreadContextUtility m_ThreadContextUtility = new ThreadContextUtility();

        public NameIntCollectionInternal() {
            m_ThreadContextUtility.SystemWebCollectionObjectSetted += ThreadContextUtility_SystemWebCollectionObjectSetted;
        }

        public event EventHandler SystemWebCollectionObjectSetted;

        private void ThreadContextUtility_SystemWebCollectionObjectSetted(object sender, EventArgs e) {
            if (SystemWebCollectionObjectSetted != null) SystemWebCollectionObjectSetted(this, EventArgs.Empty);
        }

        internal string GetKeyByIndex(int index) {
            string actualKey = null;
            IEnumerator keysEnumerator = (IEnumerator)((Dictionary<string, object>)m_ThreadContextUtility.CollectionObject).Keys.GetEnumerator();

            // Stops when the keys run out, so an index past the end returns the last key: keys
            // "a", "b", "c" with index 5 give "c". A negative index or an empty dictionary returns
            // null.
            for (int i = 0; i <= index && keysEnumerator.MoveNext(); i++) {
                actualKey = (string)keysEnumerator.Current;
            }

            return actualKey;
        }

        private bool ContaintsKeyByItem(string key) {
            try {
                // GetProperty("Item") without parameter types throws when the type has several
                // indexers; that, like any other exception here, makes the result false. A key
                // holding null also counts as absent.
                PropertyInfo itemProperty = m_ThreadContextUtility.CollectionObject.GetType().GetProperty("Item");

                if (itemProperty != null) return itemProperty.GetGetMethod().Invoke(m_ThreadContextUtility.CollectionObject, new object[] { key }) != null;
            }
            catch (Exception) {
                return false;
            }

            return false;
        }

        internal bool ContainsKeyInternal(string key) {
            try {
                ICollection locaKeys = GetKeys();

                if (locaKeys == null) {
                    return ContaintsKeyByItem(key);
                }

                IEnumerator keysEnumerator = locaKeys.GetEnumerator();

                // Keys are compared with string ==, so matching is ordinal and case-sensitive; a
                // non-string key makes the cast throw and falls back to the Item lookup.
                while (keysEnumerator.MoveNext()) {
                    if ((string)keysEnumerator.Current == key) {
                        return true;
                    }
                }

                return false;
            }
            catch (Exception) {
                return ContaintsKeyByItem(key);
            }
        }

        internal void SetItemValue(int index, object value) {
            // The check is for the exact type, so a subclass of Dictionary<string, object> takes
            // the reflection path.
            if (m_ThreadContextUtility.CollectionObject.GetType() == typeof(Dictionary<string, object>)) {
                // An index with no key gives a null key, which the dictionary indexer rejects with
                // an exception.
                string localKey = GetKeyByIndex(index);
                ((Dictionary<string, object>)m_ThreadContextUtility.CollectionObject)[localKey] = value;
                return;
            }

            m_ThreadContextUtility.CollectionObject.GetType().GetProperty("Item", new[] { index.GetType() }).GetSetMethod().Invoke(m_ThreadContextUtility.CollectionObject, new[] { index, value });
        }

        internal object GetItemValue(int index) {
            if (m_ThreadContextUtility.CollectionObject.GetType() == typeof(Dictionary<string, object>)) {
                string localKey = GetKeyByIndex(index);
                return ((Dictionary<string, object>)m_ThreadContextUtility.CollectionObject)[localKey];
            }

            return m_ThreadContextUtility.CollectionObject.GetType().GetProperty("Item", new[] { index.GetType() }).GetGetMethod().Invoke(m_ThreadContextUtility.CollectionObject, new object[] { index });
        }

        internal object GetItemValue(string key) {
            if (m_ThreadContextUtility.CollectionObject.GetType() == typeof(Dictionary<string, object>)) {
                // On the dictionary path a missing key reads as null instead of throwing.
                if (!((Dictionary<string, object>)m_ThreadContextUtility.CollectionObject).ContainsKey(key)) return null;

                return ((Dictionary<string, object>)m_ThreadContextUtility.CollectionObject)[key];
            }

            return m_ThreadContextUtility.CollectionObject.GetType().GetProperty("Item", new[] { key.GetType() }).GetGetMethod().Invoke(m_ThreadContextUtility.CollectionObject, new object[] { key });
        }

        internal void SetItemValue(string key, object value) {
            if (m_ThreadContextUtility.CollectionObject.GetType() == typeof(Dictionary<string, object>)) {
                // Adds a missing key or overwrites an existing one, so a duplicate key never
                // fails.
                if (!((Dictionary<string, object>)m_ThreadContextUtility.CollectionObject).ContainsKey(key)) {
                    ((Dictionary<string, object>)m_ThreadContextUtility.CollectionObject).Add(key, value);
                    return;
                }

                ((Dictionary<string, object>)m_ThreadContextUtility.CollectionObject)[key] = value;
                return;
            }

            m_ThreadContextUtility.CollectionObject.GetType().GetProperty("Item", new[] { key.GetType() }).GetSetMethod().Invoke(m_ThreadContextUtility.CollectionObject, new[] { key, value });
        }

        internal ICollection GetKeys() {
            try {
                // Looks for a parameterless Keys property first, then for a string[] AllKeys
                // property whose array is copied into a List<string>; null means neither gave
                // keys. Any failure is wrapped with the message "Error in Keys".
                PropertyInfo keysProperty = m_ThreadContextUtility.CollectionObject.GetType().GetProperty("Keys", new Type[] { });

                if (keysProperty == null) {
                    PropertyInfo allKeysProperty = m_ThreadContextUtility.CollectionObject.GetType().GetProperty("AllKeys", new Type[] { });

                    if (allKeysProperty == null) return null;

                    string[] localKeysArray = (string[])allKeysProperty.GetGetMethod().Invoke(m_ThreadContextUtility.CollectionObject, new object[] { });

                    if (localKeysArray != null) return new List<string>(localKeysArray);

                    return null;
                }

                return (ICollection)keysProperty.GetGetMethod().Invoke(m_ThreadContextUtility.CollectionObject, new object[] { });
            }
            catch (Exception ex) {
                throw ExceptionThrower.CreateException("Error in Keys", ex);
            }
        }
    }
}
