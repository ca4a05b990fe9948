using CoreLibrary.Interfaces.Configuration.BaseTypes;

namespace ConfigurationLibrary.Interfaces.Configuration.BaseTypes
{
    /// <summary>
    ///   A configuration that is saved to a file of its own.
    /// </summary>
    public interface IWritableConfigurationBase : IConfigurationBase
    {
        /// <summary>
        ///   Gets or sets the file the configuration is saved to.
        /// </summary>
        string SaveLocation { get; set; }
    }
}
