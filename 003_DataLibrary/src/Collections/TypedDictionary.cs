/*
 * Maps types to strings; a lookup of an unmapped type falls back to the nearest mapped base class,
 * or returns null.
 */
using System;
using System.Collections.Generic;

namespace DataLibrary.Collections
{
    /// <summary>
    /// 可通过对象类型获取并设置相应对象的值信息集合类
    /// </summary>
    [CLSCompliant(true)]
    public class TypedDictionary : Dictionary<Type, String>
    {
        /// <summary>
        /// 对象值信息索引器
        /// </summary>
        public new String this[Type type]
        {
            get
            {
                while (true)
                {
                    if (type != null)
                    {
                        if (this.ContainsKey(type))
                        {
                            return base[type];
                        }
                        type = type.BaseType;
                    }
                    // The walk stops on reaching Object, so an entry keyed by Object is returned
                    // only when Object itself is looked up; with only Object mapped, looking up
                    // String yields null.
                    if (type == null || type == typeof(Object))
                    {
                        break;
                    }
                }
                return null;
            }
            set
            {
                base[type] = value;
            }
        }
    }
}
