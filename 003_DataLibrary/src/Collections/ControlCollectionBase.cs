/*
 * Keeps an untyped list in CollectionBase's InnerList and sets m_IsModified on every add, insert,
 * set or remove made through these members; only the IsModified setter clears it.
 */
using System;

namespace DataLibrary.Collections {
    [Serializable]
    [CLSCompliant(true)]
    public class ControlCollectionBase : System.Collections.CollectionBase {
        protected bool m_IsModified;

        public virtual bool IsModified {
            get {
                return m_IsModified;
            }
            set {
                m_IsModified = value;
            }
        }

        public virtual object Add(object value) {
            InnerList.Add(value);
            m_IsModified = true;
            return value;
        }

        public virtual void AddRange(object[] values) {
            InnerList.AddRange(values);
            m_IsModified = true;
        }

        /// <summary>
        /// Fills destArray from index 0, so it must hold at least Count items; the modified flag is
        /// not touched.
        /// </summary>
        public virtual void CopyTo(object[] destArray) {
            for (int i = 0; i < InnerList.Count; i++) {
                destArray[i] = InnerList[i];
            }
        }

        protected void Insert(int index, object value) {
            InnerList.Insert(index, value);
            m_IsModified = true;
        }

        protected object Item(int index) {
            return InnerList[index];
        }

        /// <summary>
        /// The flag is set before removing, so it becomes true even when column is not in the list.
        /// </summary>
        protected virtual void Remove(object column) {
            m_IsModified = true;
            InnerList.Remove(column);
        }

        protected void SetItem(int index, object value) {
            InnerList[index] = value;
            m_IsModified = true;
        }
    }
}
