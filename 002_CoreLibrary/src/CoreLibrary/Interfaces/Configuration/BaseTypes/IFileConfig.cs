namespace CoreLibrary.Interfaces.Configuration.BaseTypes
{
    /// <summary>
    ///   A configuration read from a file.
    /// </summary>
    public interface IFileConfig : IConfigurationBase
    {
        /// <summary>Gets the name of the file read.</summary>
        string FileName { get; }

        /// <summary>Gets or sets the location (path without extension) the file name is built from.</summary>
        string Location { get; set; }

        /// <summary>Reads the configuration at the location in addition to the values already read.</summary>
        void AddLocation(string location);
    }
}
