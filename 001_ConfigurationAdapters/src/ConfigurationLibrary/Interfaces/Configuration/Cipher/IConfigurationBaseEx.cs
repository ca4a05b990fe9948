using System;
using CoreLibrary.Interfaces.Configuration.BaseTypes;

namespace ConfigurationLibrary.Interfaces.Configuration.Cipher
{
    /// <summary>
    ///   A configuration that transforms the values on reading and writing.
    /// </summary>
    public interface IConfigurationBaseEx : IConfigurationBase
    {
        /// <summary>
        ///   Gets or sets the function applied to a value when it is read.
        /// </summary>
        Func<string, string> ValueGetter { get; set; }

        /// <summary>
        ///   Gets or sets the function applied to a value when it is written.
        /// </summary>
        Func<string, string> ValueSetter { get; set; }
    }
}
