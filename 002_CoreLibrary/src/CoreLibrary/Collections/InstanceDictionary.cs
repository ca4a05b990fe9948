/*
 * Dictionary whose indexer returns the default value for a missing key instead of throwing. The
 * private constructors mean instances come only from the CreateDictionary factories, typed as the
 * interface.
 */
using System.Collections.Generic;

using CoreLibrary.Interfaces.Collections;

namespace CoreLibrary.Collections
{
  public class InstanceDictionary<TKey, TValue> : Dictionary<TKey, TValue>, IInstanceDictionary<TKey, TValue>
  {
    private InstanceDictionary()
    {
    }

    private InstanceDictionary(IEqualityComparer<TKey> comparer)
      : base(comparer)
    {
    }

    public new TValue this[TKey key]
    {
      get
      {
        TValue result;
        // If the key is absent, TryGetValue leaves result at default(TValue), which is null for
        // strings. A reference typed as Dictionary still reaches the base indexer, which throws.
        TryGetValue(key, out result);
        return result;
      }
      set { base[key] = value; }
    }

    public static IInstanceDictionary<TKey, TValue> CreateDictionary()
    {
      return new InstanceDictionary<TKey, TValue>();
    }

    public static IInstanceDictionary<TKey, TValue> CreateDictionary(IEqualityComparer<TKey> comparer)
    {
      return new InstanceDictionary<TKey, TValue>(comparer);
    }
  }
}
