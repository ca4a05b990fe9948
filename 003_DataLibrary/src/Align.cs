namespace DataLibrary
{
    /// <summary>
    /// Represents a horizontal alignment.
    /// </summary>
    public enum Align
    {
        /// <summary>
        /// Lower-case member names are part of the public contract; renaming them changes their
        /// string form.
        /// </summary>
        left = 0,
        center = 1,
        right = 2
    }
}
