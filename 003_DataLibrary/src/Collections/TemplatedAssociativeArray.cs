/*
 * List of DataObject items whose string indexer scans in order and returns the first item whose
 * KeyToSearch equals the key by ordinal string equality, or null when none matches.
 */
using System;
using System.Collections.Generic;
using DataLibrary.DataAccess.SimpleDataAccess;

namespace DataLibrary.Collections {
    [Serializable]
    [CLSCompliant(true)]
    public class TemplatedAssociativeArray<T> : List<T> where T : DataObject {
        public T this[string keyToSearch] {
            get {
                for (int i = 0; i < Count; i++) {
                    if (base[i].KeyToSearch == keyToSearch) return base[i];
                }

                return null;
            }
        }
    }
}
