/*
 * Stores a grid as a list of rows, each a List<T>, with position (x, y) held at m_Container[x -
 * m_LowerBoundX][y - m_LowerBoundY]. The public BidimensionalTypedArray wrapper sets m_Container
 * in each of its constructors and reads these fields directly, so the container exists before any
 * method here runs. Growing only appends rows or pads rows with default(T), while Redim and Shrink
 * also cut items from the ends.
 */
using System;
using System.Collections.Generic;

namespace DataLibrary.Collections {
    internal class BidimensionalTypedArrayInternal<T> {
        internal bool m_AutoReDim;
        internal List<List<T>> m_Container;
        internal int m_LowerBoundX;
        internal int m_LowerBoundY;

        internal void GrowInternal(int sizeX, int sizeY) {
            GrowXInternal(sizeX);
            GrowYInternal(sizeY);
        }

        internal void GrowXInternal(int sizeX) {
            while (sizeX > m_Container.Count) {
                m_Container.Add(new List<T>());
            }
        }

        /// <summary>
        /// Pads every existing row with default(T) until it holds at least sizeY items; longer rows
        /// keep their length.
        /// </summary>
        internal void GrowYInternal(int sizeY) {
            foreach (List<T> listOfT in m_Container) {
                for (int i = 0; i < sizeY; i++) {
                    while (sizeY > listOfT.Count) {
                        listOfT.Add(default(T));
                    }
                }
            }
        }

        /// <summary>
        /// Takes the Y size from row 0 alone, or 0 when there are no rows, so rows of other lengths
        /// are not reflected.
        /// </summary>
        internal int SiteYInternal() {
            if (m_Container.Count == 0) {
                return 0;
            }

            return m_Container[0].Count;
        }

        /// <summary>
        /// Trims or pads the row list at its end to exactly sizeX, then trims or pads each row to
        /// exactly sizeY, keeping surviving items in place; a 3 x 4 grid redimmed to 2 x 5 drops
        /// row 2 and appends one default(T) to rows 0 and 1.
        /// </summary>
        internal void RedimInternal(int sizeX, int sizeY) {
            while (sizeX < m_Container.Count) {
                m_Container.RemoveAt(m_Container.Count - 1);
            }

            while (sizeX > m_Container.Count) {
                m_Container.Add(new List<T>());
            }

            for (int i = 0; i < sizeX; i++) {
                for (int j = 0; j < sizeY; j++) {
                    while (sizeY < m_Container[i].Count) {
                        m_Container[i].RemoveAt(m_Container[i].Count - 1);
                    }

                    while (sizeY > m_Container[i].Count) {
                        m_Container[i].Add(default(T));
                    }
                }
            }
        }

        internal void ShrinkInternal(int sizeX, int sizeY) {
            while (sizeX < m_Container.Count) {
                m_Container.RemoveAt(m_Container.Count - 1);
            }

            for (int i = 0; i < sizeX; i++) {
                for (int j = 0; j < sizeY; j++) {
                    while (sizeY < m_Container[i].Count) {
                        m_Container[i].RemoveAt(m_Container[i].Count - 1);
                    }
                }
            }
        }

        /// <summary>
        /// Inserts one default(T) into row x at column y and shifts that row's later items right,
        /// leaving other rows alone; with bounds 0, Insert(1, 1) on a 2 x 3 grid leaves row 1 with
        /// four items. When y is past the Y size, every row is padded to y + 1 instead and nothing
        /// shifts.
        /// </summary>
        internal void InsertInternal(int x, int y) {
            if (x - m_LowerBoundX >= m_Container.Count) {
                GrowXInternal(x - m_LowerBoundX + 1);

                while (m_Container[x - m_LowerBoundX].Count < SiteYInternal()) {
                    m_Container[x - m_LowerBoundX].Add(default(T));
                }
            }

            bool blnIsSizeYGrown = false;

            if (y - m_LowerBoundY >= SiteYInternal()) {
                blnIsSizeYGrown = true;
                GrowYInternal(y - m_LowerBoundY + 1);
            }

            if (!blnIsSizeYGrown) {
                m_Container[x - m_LowerBoundX].Insert(y - m_LowerBoundY, default(T));
            }

            GrowInternal(x - m_LowerBoundX + 1, y - m_LowerBoundY + 1);
        }

        internal void SetItem(int x, int y, T value) {
            if (x - m_LowerBoundX >= 0 && x - m_LowerBoundX < m_Container.Count && y - m_LowerBoundY >= 0 && y - m_LowerBoundY < m_Container[x - m_LowerBoundX].Count) {
                m_Container[x - m_LowerBoundX][y - m_LowerBoundY] = value;
                return;
            }

            if (m_AutoReDim) {
                // Adds rows up to x + 1 and pads every row, not only row x, to y + 1.
                GrowInternal(x - m_LowerBoundX + 1, y - m_LowerBoundY + 1);
                m_Container[x - m_LowerBoundX][y - m_LowerBoundY] = value;
                return;
            }

            throw new IndexOutOfRangeException();
        }

        internal T GetItem(int x, int y) {
            if (x - m_LowerBoundX >= 0 && x - m_LowerBoundX < m_Container.Count && y - m_LowerBoundY >= 0 && y - m_LowerBoundY < m_Container[x - m_LowerBoundX].Count) {
                return m_Container[x - m_LowerBoundX][y - m_LowerBoundY];
            }

            if (!m_AutoReDim) {
                throw new IndexOutOfRangeException();
            }

            GrowInternal(x - m_LowerBoundX + 1, y - m_LowerBoundY + 1);
            return m_Container[x - m_LowerBoundX][y - m_LowerBoundY];
        }
    }
}
