/*
 * Extends the base getter with overloads that read values from a passed argument array or a URI
 * instead of the process command line. It also adds UriConverter for turning one URI format into
 * another.
 */
using System;
using CoreLibrary.Interfaces.Uris;

namespace CoreLibrary.Interfaces.Arguments
{
    /// <summary>
    ///   Gets and sets values from given arguments or URIs, falling back to the configuration behind them.
    /// </summary>
    public interface IArgumentGetter : IArgumentGetterBase, IDisposable
    {
        IUriConverter UriConverter { get; }

        bool? GetBooleanFromArguments(string[] args, string parameterToSearch);

        decimal? GetDecimalFromArguments(string[] args, string parameterToSearch);

        int? GetIntegerFromArguments(string[] args, string parameterToSearch);

        string[] GetPartsFromArguments(string[] args, string parameterToSearch, char? separator = null);

        string GetValueFromArguments(string[] args, string parameterToSearch, string defaultValue = "");

        /// <summary>
        /// The array setters take the same args as the array getters. The URI overloads have
        /// getters only, so values found in a URI cannot be written back through this interface.
        /// </summary>
        void SetBooleanFromArguments(string[] args, string parameterToSearch, bool? value);

        void SetDecimalFromArguments(string[] args, string parameterToSearch, decimal? value);

        void SetIntegerFromArguments(string[] args, string parameterToSearch, int? value);

        void SetValueFromArguments(string[] args, string parameterToSearch, string value);

        bool? GetBooleanFromArguments(Uri args, string parameterToSearch);

        decimal? GetDecimalFromArguments(Uri args, string parameterToSearch);

        int? GetIntegerFromArguments(Uri args, string parameterToSearch);

        string[] GetPartsFromArguments(Uri args, string parameterToSearch, char? separator = null);

        string GetValueFromArguments(Uri args, string parameterToSearch, string defaultValue = "");
    }
}
