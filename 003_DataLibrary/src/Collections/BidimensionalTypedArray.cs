using System.Collections.Generic;

namespace DataLibrary.Collections {
    /// <summary>
    /// Growable two-dimensional array stored as a list of X rows, each a list of Y cells; indexes
    /// are shifted by the lower bounds before use.
    /// </summary>
    public class BidimensionalTypedArray<T> {
        private readonly BidimensionalTypedArrayInternal<T> m_BidimensionalTypedArrayInternal = new BidimensionalTypedArrayInternal<T>();

        /// <summary>
        /// Constructor of the BidimensionalTypedArray class.
        /// </summary>
        public BidimensionalTypedArray() {
            // The container must exist before any bound or size member runs, since they all read
            // it.
            m_BidimensionalTypedArrayInternal.m_Container = new List<List<T>>();
        }

        /// <summary>
        /// Constructor of the BidimensionalTypedArray class.
        /// </summary>
        public BidimensionalTypedArray(int sizeX, int sizeY) {
            m_BidimensionalTypedArrayInternal.m_Container = new List<List<T>>();
            Redim(sizeX, sizeY);
        }

        /// <summary>
        /// Constructor of the BidimensionalTypedArray class.
        /// </summary>
        public BidimensionalTypedArray(int lowerBoundX, int sizeX, int lowerBoundY, int sizeY) {
            m_BidimensionalTypedArrayInternal.m_Container = new List<List<T>>();
            // Bounds are set before Redim so the sizes count from the new bounds.
            m_BidimensionalTypedArrayInternal.m_LowerBoundX = lowerBoundX;
            m_BidimensionalTypedArrayInternal.m_LowerBoundY = lowerBoundY;
            Redim(sizeX, sizeY);
        }

        /// <summary>
        /// Gets or sets a value that indicates if the Array will redim automatically when trying to assign a value outside the actual bounds.
        /// </summary>
        public bool AutoReDim {
            get {
                return m_BidimensionalTypedArrayInternal.m_AutoReDim;
            }
            set {
                m_BidimensionalTypedArrayInternal.m_AutoReDim = value;
            }
        }

        /// <summary>
        /// Gets or sets a value that indicates the value to be retrieved at the x and y position of the array.
        /// </summary>
        public T this[int x, int y] {
            get {
                return m_BidimensionalTypedArrayInternal.GetItem(x, y);
            }
            set {
                m_BidimensionalTypedArrayInternal.SetItem(x, y, value);
            }
        }

        /// <summary>
        /// Gets or sets a value that represents the lower bound (starting number) for the X dimension.
        /// </summary>
        public int LowerBoundX {
            get {
                return m_BidimensionalTypedArrayInternal.m_LowerBoundX;
            }
            set {
                m_BidimensionalTypedArrayInternal.m_LowerBoundX = value;
            }
        }

        /// <summary>
        /// Gets or sets a value that represents the lower bound (starting number) for the Y dimension.
        /// </summary>
        public int LowerBoundY {
            get {
                return m_BidimensionalTypedArrayInternal.m_LowerBoundY;
            }
            set {
                m_BidimensionalTypedArrayInternal.m_LowerBoundY = value;
            }
        }

        /// <summary>
        /// Gets a value that represents the maximum position of the X dimension.
        /// </summary>
        public int SizeX {
            get {
                return m_BidimensionalTypedArrayInternal.m_Container.Count;
            }
        }

        /// <summary>
        /// Gets a value that represents the maximum position of the Y dimension.
        /// </summary>
        public int SizeY {
            get {
                return m_BidimensionalTypedArrayInternal.SiteYInternal();
            }
        }

        /// <summary>
        /// Gets a value that represents the last index of the X dimension
        /// </summary>
        public int UpperBoundX {
            get {
                return m_BidimensionalTypedArrayInternal.m_LowerBoundX + m_BidimensionalTypedArrayInternal.m_Container.Count - 1;
            }
        }

        /// <summary>
        /// Gets a value that represents the last index of the Y dimension
        /// </summary>
        public int UpperBoundY {
            get {
                if (m_BidimensionalTypedArrayInternal.m_Container.Count == 0) {
                    return 0;
                }

                // Measured from row 0 only, like SizeY.
                return m_BidimensionalTypedArrayInternal.m_LowerBoundY + m_BidimensionalTypedArrayInternal.m_Container[0].Count - 1;
            }
        }

        /// <summary>
        /// Clears the array.
        /// </summary>
        public void Clear() {
            foreach (List<T> listOfT in m_BidimensionalTypedArrayInternal.m_Container) {
                for (int i = 0; i < listOfT.Count; i++) {
                    listOfT[i] = default(T);
                }
            }
        }

        /// <summary>
        /// Gets the number of elements for the specified dimension.
        /// </summary>
        public int Count(int dimension) {
            if (dimension == 0) {
                return SizeX;
            }

            return SizeY;
        }

        /// <summary>
        /// Resizes the Array by growing both Dimensions up to x and y values.
        /// </summary>
        public void Grow(int sizeX, int sizeY) {
            m_BidimensionalTypedArrayInternal.GrowInternal(sizeX, sizeY);
        }

        /// <summary>
        /// Resizes the Array by growing only the X dimension up to x value.
        /// </summary>
        public void GrowX(int sizeX) {
            m_BidimensionalTypedArrayInternal.GrowXInternal(sizeX);
        }

        /// <summary>
        /// Resizes the Array by growing only the Y dimension up to y value.
        /// </summary>
        public void GrowY(int sizeY) {
            m_BidimensionalTypedArrayInternal.GrowYInternal(sizeY);
        }

        /// <summary>
        /// Inserts a row and column at the x and y position.
        /// </summary>
        public void Insert(int x, int y) {
            m_BidimensionalTypedArrayInternal.InsertInternal(x, y);
        }

        /// <summary>
        /// Redims the array a new size represented by x and y values.
        /// </summary>
        public void Redim(int sizeX, int sizeY) {
            m_BidimensionalTypedArrayInternal.RedimInternal(sizeX, sizeY);
        }

        /// <summary>
        /// Redims the array a new size represented by x and y values and assigns new lower bounds to the array along with the new size.
        /// </summary>
        public void Redim(int lowerBoundX, int sizeX, int lowerBoundY, int sizeY) {
            m_BidimensionalTypedArrayInternal.m_LowerBoundX = lowerBoundX;
            m_BidimensionalTypedArrayInternal.m_LowerBoundY = lowerBoundY;
            Redim(sizeX, sizeY);
        }

        /// <summary>
        /// Shrinks the array to the specified size.
        /// </summary>
        public void Shrink(int sizeX, int sizeY) {
            m_BidimensionalTypedArrayInternal.ShrinkInternal(sizeX, sizeY);
        }
    }
}
