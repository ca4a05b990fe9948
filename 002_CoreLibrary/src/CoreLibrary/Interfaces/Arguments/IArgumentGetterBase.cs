using System;
using System.Collections.Generic;
using CoreLibrary.Interfaces.Configuration.BaseTypes;

namespace CoreLibrary.Interfaces.Arguments
{
    /// <summary>
    ///   Gets and sets values from the command line of the process, falling back to the configuration behind it.
    /// </summary>
    public interface IArgumentGetterBase
    {
        /// <summary>Adds the values of the configuration to the base configuration.</summary>
        void AddConfiguration(IConfigurationBase appConfigBase, bool clearConfig);

        bool IsCaseSensitive { get; set; }

        /// <summary>The configuration the values are stored in.</summary>
        IConfigurationBase BaseConfig { get; }

        IEqualityComparer<string> EqualityComparer { get; }

        /// <summary>The type of the base configuration in the configuration factory.</summary>
        Type BaseConfigType { get; set; }

        bool ClearActualValues { get; set; }

        string FileName { get; }

        string Location { get; set; }

        char Separator { get; set; }

        /// <summary>Keys not written by GenerateCommandLine.</summary>
        string[] ArgumentsToExclude { get; set; }

        /// <summary>Prefixes that mark a key in a URI.</summary>
        string[] UriPrefixes { get; set; }

        /// <summary>Separators between key and value in a URI.</summary>
        string[] UriSeparators { get; set; }

        /// <summary>Gets or sets the value of the key.</summary>
        string this[string key] { get; set; }

        bool? GetBooleanFromArguments(string parameterToSearch);

        decimal? GetDecimalFromArguments(string parameterToSearch);

        void GetDecimalFromArguments(string parameterToSearch, decimal? value);

        int? GetIntegerFromArguments(string parameterToSearch);

        string[] GetPartsFromArguments(string parameterToSearch, char? separator = null);

        string GetValueFromArguments(string parameterToSearch, string defaultValue = "");

        void SetBooleanFromArguments(string parameterToSearch, bool? value);

        void SetDecimalFromArguments(string parameterToSearch, decimal? value);

        void SetIntegerFromArguments(string parameterToSearch, int? value);

        void SetValueFromArguments(string parameterToSearch, string value);

        /// <summary>Builds a command line from the stored values.</summary>
        string GenerateCommandLine();
    }
}
