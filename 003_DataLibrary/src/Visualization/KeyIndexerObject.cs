using System;
namespace DataLibrary.Visualization
{
    /// <summary>
    /// Classe de base permettant la recherche d'éléments à partir d'une key.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public abstract class KeyIndexerObject
    {
        /// <summary>
        /// Returns the field name used to identify this object in the collection.
        /// </summary>
        /// <value>The key.</value>
        public virtual string Key
        { get; set; }
    }
}
