namespace DataLibrary.UtilityClasses
{
    /// <summary>
    /// Gives the direction in which items are laid out.
    /// </summary>
    public enum Alignment
    {
        Horizontally,
        Vertically
    };
}
