/*
 * Provides indexers that load a DataObject's data for a set of parameter values, given either as
 * plain objects or as DbParameters, through a cache kept by ReturnValueCacher. The public class
 * only forwards to DataWithParametersTypeInternal. That class asks the cacher for a key built from
 * itself, a reflected GetDataWithParameters method and the arguments. A get returns the cached
 * table when present, otherwise loads it through the DataObject and stores it. A set stores or
 * removes an entry, and haveToCache decides whether the table also becomes the DataObject's
 * current Data. Overloads without haveToCache pass true.
 */
using System;
using System.Data.Common;
using System.Reflection;
using DataLibrary.Utility;

namespace DataLibrary.DataAccess.SimpleDataAccess.Utility
{
    /// <summary>
    /// A class that encapsulates access to the Table.GetData parameterized method.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class DataWithParametersType
    {
        /// <summary>
        /// Created in the constructor and bound to one DataObject; every public member forwards to
        /// it.
        /// </summary>
        internal DataWithParametersTypeInternal m_DataWithParametersTypeInternal;

        public DataWithParametersType(DataObject dataObject)
        {
            m_DataWithParametersTypeInternal = new DataWithParametersTypeInternal(dataObject);
        }

        /// <summary>
        /// They array will go from order from 0 to forward
        /// </summary>
        public DataTableWithPositioning this[object[] parameterValues]
        {
            get
            {
                return m_DataWithParametersTypeInternal.GetDataInternal(true, parameterValues);
            }
            set
            {
                m_DataWithParametersTypeInternal.SetDataInternal(true, value, parameterValues);
            }
        }

        /// <summary>
        /// They array will go from order from 0 to forward
        /// </summary>
        public DataTableWithPositioning this[DbParameter[] parameterValues]
        {
            get
            {
                return m_DataWithParametersTypeInternal.GetDataInternal(true, parameterValues);
            }
            set
            {
                m_DataWithParametersTypeInternal.SetDataInternal(true, value, parameterValues);
            }
        }

        /// <summary>
        /// They array will go from order from 0 to forward
        /// </summary>
        public DataTableWithPositioning this[bool haveToCache, object[] parameterValues]
        {
            get
            {
                return m_DataWithParametersTypeInternal.GetDataInternal(haveToCache, parameterValues);
            }
            set
            {
                m_DataWithParametersTypeInternal.SetDataInternal(haveToCache, value, parameterValues);
            }
        }

        /// <summary>
        /// They array will go from order from 0 to forward
        /// </summary>
        public DataTableWithPositioning this[bool haveToCache, DbParameter[] parameterValues]
        {
            get
            {
                return m_DataWithParametersTypeInternal.GetDataInternal(haveToCache, parameterValues);
            }
            set
            {
                m_DataWithParametersTypeInternal.SetDataInternal(haveToCache, value, parameterValues);
            }
        }

        /// <summary>
        /// Removes the cached data that belongs to the given parameter values.
        /// </summary>
        public void ResetDataWithParametersInCache(params object[] parameterValues)
        {
            // A call whose first argument is a bool binds to the overload below, so a single bool
            // meant as a parameter value must be passed inside an explicit object array.
            m_DataWithParametersTypeInternal.ResetDataWithParametersInCacheInternal(true, parameterValues);
        }

        public void ResetDataWithParametersInCache(bool haveToCache, params object[] parameterValues)
        {
            m_DataWithParametersTypeInternal.ResetDataWithParametersInCacheInternal(haveToCache, parameterValues);
        }
    }

    [Serializable]
    internal class DataWithParametersTypeInternal
    {
        internal DataObject m_DataObject;

        internal DataWithParametersTypeInternal(DataObject dataObject)
        {
            m_DataObject = dataObject;
        }

        #region GetDataWithParameters(bool method)
        internal DataTableWithPositioning GetDataInternal(bool haveToCache, params DbParameter[] parameters)
        {
            // A null array skips both the cache and the load and returns the current Data
            // unchanged.
            if (parameters == null)
                return m_DataObject.Data;

            object obj;
            string s;
            // Passing the DbParameter[] signature gives the cacher a different method than the one
            // the object[] overload passes.
            MethodInfo methodInfo = typeof(DataObject).GetMethod("GetDataWithParameters", new Type[] { typeof(DbParameter[]) });

            // The cacher fills obj with the stored table on a hit and always fills s with the key,
            // which the miss path below still needs for PutReturnValueInCache.
            if (ReturnValueCacher.IsCachedResultPresent(this, methodInfo, out obj, out s, parameters))
            {
                if (haveToCache)
                    m_DataObject.Data = (DataTableWithPositioning) obj;
                
                return (DataTableWithPositioning)obj;
            }

            // On a miss the table is loaded and stored under s whatever haveToCache says;
            // haveToCache only governs the Data assignment. For a Table this load also records the
            // parameter values, so a later plain GetData reloads with them.
            obj = m_DataObject.GetDataWithDbParameters(parameters);
            m_DataObject.PutReturnValueInCache(s, obj);

            if (haveToCache)
                m_DataObject.Data = (DataTableWithPositioning) obj;
            return (DataTableWithPositioning)obj;
        }
        #endregion

        #region GetDataWithParameters(params object[] parameterValues)
        internal DataTableWithPositioning GetDataInternal(bool haveToCache, params object[] parameterValues)
        {
            if (parameterValues == null)
                return m_DataObject.Data;

            object obj;
            string s;
            if (ReturnValueCacher.IsCachedResultPresent(this, typeof(DataObject).GetMethod("GetDataWithParameters", new Type[] { typeof(object[]) }), out obj, out s, parameterValues))
            {
                if (haveToCache)
                    m_DataObject.Data = (DataTableWithPositioning)obj;
                
                return (DataTableWithPositioning)obj;
            }

            // Object values are turned into DbParameters and loaded through the same path as the
            // DbParameter overload, but the entry is filed under the object[] method. For example,
            // this[new object[] { 7 }] misses, converts 7 to a parameter, loads, stores the result
            // and sets Data.
            DbParameter[] parameters = m_DataObject.EnsureParameters(parameterValues);
            obj = m_DataObject.GetDataWithDbParameters(parameters);
            m_DataObject.PutReturnValueInCache(s, obj);

            if (haveToCache)
                m_DataObject.Data = (DataTableWithPositioning)obj;
            return (DataTableWithPositioning)obj;
        }
        #endregion

        #region ResetDataWithParametersInCacheInternal
        internal void ResetDataWithParametersInCacheInternal(bool haveToCache, params object[] parameterValues)
        {
            object obj;
            string s;
            // Only the key s is used. The entry is removed only when haveToCache is true, so a
            // false value leaves the cache as it is.
            bool cachedResultPresentState = ReturnValueCacher.IsCachedResultPresent(this,
                typeof(DataObject).GetMethod("GetDataWithParameters", new Type[] { typeof(object[]) }), out obj, out s, parameterValues);

            if (haveToCache)
                m_DataObject.ResetReturnValueInCache(s);
        }
        #endregion

        #region Setter with Params
        internal void SetDataInternal(bool haveToCache, object value, DbParameter[] parameters)
        {
            object obj;
            string s;

            bool isCachedResultPresent = ReturnValueCacher.IsCachedResultPresent(this,
                typeof(DataObject).GetMethod("GetDataWithParameters", new Type[] { typeof(DbParameter[]) }), out obj, out s, parameters);

            // A null value removes the entry, and only if one is present; any other value creates
            // the entry or overwrites it.
            if (value == null)
            {
                if (isCachedResultPresent)
                    m_DataObject.ResetReturnValueInCache(s);
            }
            else
            {
                m_DataObject.PutReturnValueInCache(s, value);
            }

            // With haveToCache true, Data is set even when value is null. A non-null value that is
            // not a DataTableWithPositioning is put in the cache first, and only then does the
            // cast throw InvalidCastException.
            if (haveToCache)
                m_DataObject.Data = (DataTableWithPositioning)value;
        }

        /// <summary>
        /// Same steps as the DbParameter[] setter, with the key built under the object[] method.
        /// </summary>
        internal void SetDataInternal(bool haveToCache, object value, object[] parameterValues)
        {
            object obj;
            string s;

            bool isCachedResultPresent =  ReturnValueCacher.IsCachedResultPresent(this,
                typeof(DataObject).GetMethod("GetDataWithParameters", new Type[] { typeof(object[]) }), out obj, out s, parameterValues);

            if (value == null)
            {
                if(isCachedResultPresent)
                    m_DataObject.ResetReturnValueInCache(s);
            }
            else
            {
                m_DataObject.PutReturnValueInCache(s, value);
            }

            if (haveToCache)
                m_DataObject.Data = (DataTableWithPositioning)value;
        }
        #endregion
    }
}
