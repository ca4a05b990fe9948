using System.Collections.Generic;

namespace DataLibrary.Collections {
    ////Safe list allows to always get a value, but it will create it if it does not exists
    public class SafeList<T> : List<T> {
        public SafeList() {
        }

        public SafeList(int size) : base(size) {
        }

        /// <summary>
        /// Hides the List indexer, so the growing behaviour applies only through a SafeList-typed
        /// reference.
        /// </summary>
        public new T this[int index] {
            get {
                EnsureSize(index);
                return base[index];
            }
            set {
                EnsureSize(index);
                base[index] = value;
            }
        }

        /// <summary>
        /// Pads with default(T) until index requiredSize exists; index 4 on an empty list adds 5
        /// items, and a negative index adds none and then throws.
        /// </summary>
        private void EnsureSize(int requiredSize) {
            for (int i = Count; i <= requiredSize; i++) {
                Insert(i, default(T));
            }
        }
    }
}
