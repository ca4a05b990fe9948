using System.Collections.Generic;

namespace CoreLibrary.Interfaces.Collections
{
  /// <summary>
  /// A dictionary whose indexer gives the default value for a missing key instead of throwing.
  /// </summary>
  public interface IInstanceDictionary<TKey, TValue> : IDictionary<TKey, TValue>
  {
    new TValue this[TKey key] { get; set; }
  }
}
