using System;

using DataLibrary.Visualization;

namespace DataLibrary.Collections
{
    /// <summary>
    /// Contains a collection of elements of type T.
    /// </summary>
    /// <typeparam name="T">Type T, must derive from KeyIndexerObject</typeparam>
    [Serializable()]
    [CLSCompliant(true)]
    public class BaseCollection<T> : ControlCollectionBase where T : KeyIndexerObject
    {
        /// <summary>
        /// Indexer returning the element at the given index.
        /// </summary>
        public virtual T this[int index]
        {
            get
            {
                return ((T)Item(index));
            }
            set
            {
                SetItem(index, value);
            }
        }
        /// <summary>
        /// Indexer returning the element with the given key.
        /// </summary>
        public virtual T this[string key]
        {
            get
            {
                for (int i = 0; i <= this.Count - 1; i++)
                {
                    if (this[i].Key == key)
                        return this[i];
                }

                return null;
            }
        }


        /// <summary>
        /// Adds an element of type T to the collection.
        /// </summary>
        /// <param name="value">Element of type T.</param>
        /// <returns>Appended object of type T.</returns>
        public virtual T Add(T value)
        {
            return (T)(base.Add(value));
        }

        /// <summary>
        /// Adds multiple objects of type T to the collection.
        /// </summary>
        /// <param name="values">Objects of type T.</param>
        public virtual void AddRange(T[] values)
        {
            object[] o = values;
            base.AddRange(o);
        }

        /// <summary>
        /// Boolean indicating whether the collection contains the provided object of type T.
        /// </summary>
        /// <param name="item">Object of type T.</param>
        /// <returns>true if the collection contains the object.</returns>
        public virtual new bool Contains(T item)
        {
            if (this.IndexOf(item) == -1)
                return false;

            return true;
        }

        /// <summary>
        /// Returns the index of the object in the collection.
        /// </summary>
        /// <param name="item">Object of type T.</param>
        /// <returns>Index of object.</returns>
        public virtual int IndexOf(T item)
        {
            return this.InnerList.LastIndexOf(item);
        }

        /// <summary>
        /// Inserts the given object of type T in the collection at the given index.
        /// </summary>
        /// <param name="index">Index.</param>
        /// <param name="item">Object of type T.</param>
        /// <returns>Object inserted.</returns>
        public virtual T Insert(int index, T item)
        {
            base.Insert(index, item);
            return item;
        }

        /// <summary>
        /// Removes the given object of type T from the collection.
        /// </summary>
        /// <param name="value">Object of type T.</param>
        public virtual void Remove(T value)
        {
            base.Remove(value);
        }

        /// <summary>
        /// Removes the object at the given index.
        /// </summary>
        /// <param name="index">Index.</param>
        public virtual new void RemoveAt(int index)
        {
            base.RemoveAt(index);
        }
    }
}
