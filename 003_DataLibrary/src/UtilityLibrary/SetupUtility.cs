/*
 * Turns a setup command line into a key/value session and launches the named .msi or .exe package
 * with it. GetArguments(args, ...) splits the arguments into session entries and plain switches,
 * then fills gaps in the session from an application settings object. ProcessSetup takes that
 * session and switch string and renders the session as key=value text through the private
 * GetArguments overload. It appends that text to the switches before calling ProcessLauncher.
 * args[0] names the package and is never copied into the switch string.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using CommandLine.Utility;

namespace DataLibrary.UtilityLibrary
{
    public class SetupUtility
    {
        /// <summary>
        /// Arguments containing "=", or ":" other than a drive colon such as "C:\x", become session
        /// entries, and "=" is tested first, so
        /// "Path=C:\x" gives key Path and value "C:\x". A repeated key makes Add throw. Other
        /// arguments after index 0 are joined with spaces into arguments.
        /// </summary>
        public static Dictionary<string, string> GetArguments(string[] args, out string arguments, Type type, ApplicationSettingsBase properties)
        {
            // The default folder for the config file lookup is the directory of the assembly that
            // holds type.
            var filePath = type.Assembly.Location;
            filePath = Path.GetDirectoryName(filePath);
            var session = new Dictionary<string, string>();
            arguments = "";
            for (var i = 0; i < args.Length; i++)
            {
                if (args[i].Contains("=")) // read session properties
                {
                    // Only the first separator splits, so "A=b=c" gives value "b=c".
                    var property = args[i].Split(new[] { '=' }, 2);
                    var key = property[0];
                    var value = property[1];
                    session.Add(key, value);
                }
                else if (args[i].Contains(":") && args[i].IndexOf(":\\", StringComparison.Ordinal) != 1)
                {
                    // Splits on every ':' but keeps only the first two parts, so "Host:srv:80"
                    // gives key Host and value "srv".
                    var property = args[i].Split(':');
                    var key = property[0];
                    var value = property[1];
                    session.Add(key, value);
                }
                else if (i >= 1) // everything except exe name with or without parameter with value
                {
                    // Adds a separator only once arguments holds text, so the result has no
                    // leading space.
                    if (!string.IsNullOrWhiteSpace(arguments))
                    {
                        arguments += " ";
                    }
                    arguments += args[i];
                }
            }

            // A SourceDir entry replaces the folder with its parent part, e.g. "C:\Setup\pkg.msi"
            // gives "C:\Setup".
            if (session.ContainsKey("SourceDir"))
            {
                filePath = Path.GetDirectoryName(session["SourceDir"]);
            }

            filePath = Path.Combine(filePath, "OcdCustomActions.dll.config");
            if (File.Exists(filePath))
            {
                ConfigurationManager.OpenExeConfiguration(filePath);
                ConfigurationManager.RefreshSection("appSettings");
            }

            // Only string settings are copied, and only for names not given on the command line,
            // so command-line values win.
            foreach (SettingsProperty property in properties.Properties)
            {
                var value = properties[property.Name] as string;
                if (value != null && !session.ContainsKey(property.Name))
                {
                    session.Add(property.Name, value);
                }
            }
            return session;
        }

        public static void ProcessSetup(string[] args, Dictionary<string, string> session, string arguments, bool isProcessHidden)
        {
            // Holds the extension only. The lowercase comparisons below also accept ".MSI", and
            // any other extension launches nothing.
            var filename = Path.GetExtension(args[0]);
            var context = GetArguments(session);
            // A space joins the two parts only when both are non-empty.
            if (!string.IsNullOrWhiteSpace(arguments) && !string.IsNullOrWhiteSpace(context))
            {
                arguments += " ";
            }

            if (filename.ToLower().EndsWith(".msi"))
            {
                // Any "/x" substring marks an uninstall and every occurrence is removed. For
                // example, "/x" with context "A=1" becomes " A=1".
                var isUntinstall = arguments.Contains("/x");
                if (isUntinstall)
                {
                    arguments = arguments.Replace("/x", "") + context;
                    ProcessLauncher.UninstallMsi(args[0], arguments);
                }
                else
                {
                    arguments += context;
                    ProcessLauncher.InstallMsi(args[0], arguments);
                }
            }
            else if (filename.ToLower().EndsWith(".exe"))
            {
                arguments += context;
                string result;
                StreamWriter stdin;
                System.Diagnostics.Process process;
                // The output values are not used here.
                ProcessLauncher.LaunchProcess(args[0], true, arguments, isProcessHidden, out stdin, out result, out process);
            }
        }

        /// <summary>
        /// Builds "key=value" pairs separated by single spaces, e.g. {A:1, B:2} gives "A=1 B=2".
        /// Values containing spaces are enclosed in double quotes.
        /// </summary>
        private static string GetArguments(Dictionary<string, string> session)
        {
            using (var it = session.Keys.GetEnumerator())
            {
                var values = new List<string>();
                // Enumerates exactly Count keys. A null value yields "key=" because Join treats it
                // as empty.
                for (var i = 0; i < session.Count; i++)
                {
                    it.MoveNext();
                    var key = it.Current;
                    var value = session[key];
                    if (value != null && value.Contains(" "))
                    {
                        value = "\"" + value + "\"";
                    }
                    values.Add(string.Join("=", key, value));
                }
                return string.Join(" ", values.ToArray());
            }
        }
    }
}
