using System.Collections.Generic;

namespace DataLibrary.Utility
{
    /// <summary>
    /// A static class that helps to manage command line arguments.
    /// </summary>
    public class CommandLineHelper
    {
        /// <summary>
        /// Extracts a parameter value from the program arguments.  This only works on string parameter types.
        /// </summary>
        /// <param name="args">The arugment array.</param>
        /// <param name="parameterName">Name of the parameter.</param>
        /// <param name="parameterValue">The parameter value out of the array.</param>
        /// <returns>string[] - the command line arguments</returns>
        /// <remarks>After calling this the parameter and parameterValue will be removed from the argument array and so will not be used by any other call to parse arguments.</remarks>
        public static string[] ExtractNamedParameterFromProgramArguments(string[] args, string parameterName, out string parameterValue)
        {
            parameterValue = null;

            List<string> argsList = new List<string>(args);

            for (int i = 0; i < argsList.Count; i++)
            {
                // Lower-casing makes the match case-insensitive for both the "/" and "-" prefixes.
                parameterName = parameterName.ToLower();
                if (argsList[i].ToLower().StartsWith("/" + parameterName + ":") || argsList[i].ToLower().StartsWith("-" + parameterName + ":"))
                {
                    // The offset of 2 skips the prefix character and the ':'. Example: "/out:C:\x"
                    // with name "out" gives "C:\x". Only the first match is removed.
                    parameterValue = argsList[i].Substring(parameterName.Length + 2).Trim();
                    argsList.RemoveAt(i);
                    break;
                }
            }

            // The caller must use the returned array, because the args passed in are not modified.
            args = argsList.ToArray();

            return args;
        }

        /// <summary>
        /// Extracts a bool parameter value from the program arguments.
        /// </summary>
        /// <param name="args">The arugment array.</param>
        /// <param name="parameterName">Name of the parameter.</param>
        /// <param name="parameterValue">The parameter value out of the array.</param>
        /// <returns>string[] - the command line arguments</returns>
        /// <remarks>After calling this the parameter and parameterValue will be removed from the argument array and so will not be used by any other call to parse arguments.</remarks>
        public static string[] ExtractNamedParameterFromProgramArguments(string[] args, string parameterName, out bool parameterValue)
        {
            parameterValue = false;

            List<string> argsList = new List<string>(args);

            for (int i = 0; i < argsList.Count; i++)
            {
                parameterName = parameterName.ToLower();
                // A bool flag must match the whole argument exactly. "/v:true" does not set it.
                if (argsList[i].ToLower() == "/" + parameterName || argsList[i].ToLower() == "-" + parameterName)
                {
                    parameterValue = true;
                    argsList.RemoveAt(i);
                    break;
                }
            }

            args = argsList.ToArray();

            return args;
        }

        /// <summary>
        /// Extracts the parameters from the program arguments and sets the ParameterHelpers internal flags.
        /// </summary>
        /// <param name="args">The arugment array.</param>
        /// <param name="parameterHelpers">The ParameterHelpers.</param>
        public static void ExtractParametersFromArguments(string[] args, params ParameterHelper[] parameterHelpers)
        {
            if (args == null || args.Length < 1)
                return;

            for (int i = 0; i < args.Length; i++)
            {
                // Skips single-character arguments such as a bare "-" or "/".
                if (args[i].Length > 1)
                {
                    if (args[i][0] == '-' || args[i][0] == '/')
                    {
                        for (int j = 0; j < parameterHelpers.Length; j++)
                        {
                            // Either the full name or the short name matches, case-insensitively.
                            // Only the first matching helper is flagged for each argument.
                            if ((parameterHelpers[j].FullName != null && parameterHelpers[j].FullName.ToLower() == args[i].Substring(1).ToLower()) ||
                                (parameterHelpers[j].ShortName != null && parameterHelpers[j].ShortName.ToLower() == args[i].Substring(1).ToLower()))
                            {
                                parameterHelpers[j].Found = true;
                                break;
                            }
                        }
                    }
                }
            }
        }
    }
}
