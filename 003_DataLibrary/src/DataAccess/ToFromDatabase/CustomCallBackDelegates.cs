using System;

using DataLibrary.DataAccess.FromXml;

namespace DataLibrary.DataAccess.ToFromDatabase
{
    /// <summary>
    /// A custom write procedure initializer.
    /// </summary>
    /// <param name="fileName">The destination fileName of the destination merge table.</param>
    /// <param name="sourceType">The source type to let the destination merge table understand how to write the instance into a merge table.</param>
    /// <param name="localMergeTableFromObject">The destination merge table.</param>
    /// <returns>An optional token.</returns>
    public delegate object InitializeLocalMergeTableFromObjectDelegate(string fileName, Type sourceType, MergeTableFromObject localMergeTableFromObject);
}
