namespace ConfigurationLibrary.Interfaces.Conversion
{
    /// <summary>
    ///   Gets the keys of arguments.
    /// </summary>
    public interface IKeysGetter
    {
        /// <summary>
        ///   Gets the keys of the arguments that start with one of the prefixes, cut at the first of the separators.
        /// </summary>
        string[] GetKeys(string[] args, string[] prefixes, string[] suffexes);
    }
}
