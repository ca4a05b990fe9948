using System.Collections;
using System.Collections.Generic;

namespace ConfigurationLibrary.Interfaces.Utility
{
    /// <summary>
    ///   Environment variables utility.
    /// </summary>
    public interface IEnvironmentVariableUtility
    {
        /// <summary>
        ///   Expands the environment variables in the path.
        /// </summary>
        string ExpandEnvironmentVariables(string path);

        /// <summary>
        ///   Gets the program files (x86) folder.
        /// </summary>
        string GetProgramFilesX86();

        /// <summary>
        ///   Replaces the program files (x86) variable in the path.
        /// </summary>
        string ReplaceProgramFilesX86(string path);

        /// <summary>
        ///   Sorts the entries by length, then value.
        /// </summary>
        List<KeyValuePair<string, string>> SortDictionaryByLenghtThenValue(Hashtable aDictionary, bool descending = false);
    }
}
