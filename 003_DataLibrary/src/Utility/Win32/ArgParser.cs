using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using DataLibrary.Collections;

namespace DataLibrary.Utility.Win32
{
    /// <summary>
    /// Parses program arguments, initially used to parse Win32 commands.
    /// </summary>
    public class ArgParser : IDisposable
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ArgParser" /> class.
        /// </summary>
        /// <param name="args">The args.</param>
        public ArgParser(string[] args)
            : this(args, '/', ':')
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ArgParser" /> class.
        /// </summary>
        /// <param name="args">The args.</param>
        /// <param name="argDelimiter">The arg delimiter.</param>
        /// <param name="valueDelimiter">The value delimiter.</param>
        public ArgParser(string[] args, char argDelimiter, char valueDelimiter)
        {
            // The default form uses "/" before a name and ":" before its value.
            Create(args, argDelimiter, valueDelimiter);
        }

        /// <summary>
        /// The m_ file specifier
        /// </summary>
        internal const string m_FileSpecifier = "@";

        /// <summary>
        /// The m_ pairs
        /// </summary>
        private List<Pair> m_Pairs;

        /// <summary>
        /// Gets the <see cref="Pair" /> with the specified variable.
        /// </summary>
        /// <param name="variable">The variable.</param>
        /// <returns></returns>
        public Pair this[string variable]
        {
            get
            {
                // Names are compared case-sensitively; with duplicate names the first one wins,
                // and a missing name gives null.
                for (int i = 0; i < m_Pairs.Count; i++)
                    if (m_Pairs[i].Variable == variable)
                        return m_Pairs[i];
                return null;
            }
        }

        /// <summary>
        /// Gets the <see cref="Pair" /> with the specified index.
        /// </summary>
        /// <param name="index">The index.</param>
        /// <returns></returns>
        /// <exception cref="ArgumentOutOfRangeException"></exception>
        public Pair this[int index]
        {
            get { return m_Pairs[index]; }
        }

        /// <summary>
        /// Releases unmanaged and - optionally - managed resources
        /// </summary>
        public void Dispose()
        {
            // Any use of the indexers or Exists after Dispose throws.
            m_Pairs = null;
        }

        /// <summary>
        /// Creates the specified args.
        /// </summary>
        /// <param name="args">The args.</param>
        /// <param name="argDelimiter">The arg delimiter.</param>
        /// <param name="valueDelimiter">The value delimiter.</param>
        private void Create(string[] args, char argDelimiter, char valueDelimiter)
        {
            m_Pairs = new List<Pair>();
            // A null args array throws here.
            if (args.Length == 0) return;
            ArrayList parameters = new ArrayList();
            foreach (string arg in args)
            {
                //check Param file option "@"
                if (arg.IndexOf(m_FileSpecifier, StringComparison.Ordinal) == 0)
                {
                    //open parameter file, read and add
                    string file = arg.Substring(1);
                    if (File.Exists(file)) ParseFile(file, argDelimiter, parameters);
                    continue;
                }
                //check delimiter
                if (arg.Trim().IndexOf(argDelimiter) == 0) parameters.Add(arg.Substring(1));
            }
            foreach (string parameter in parameters)
            {
                // A bare delimiter like "/" gives an empty parameter and is skipped.
                if (parameter.Length <= 0) continue;
                int delimIndex = parameter.IndexOf(valueDelimiter);
                string variable;
                string value = string.Empty;
                // A value delimiter at index 0 counts as absent, so "/:x" becomes the name ":x"
                // with an empty value.
                if (delimIndex > 0)
                {
                    variable = parameter.Substring(0, delimIndex);
                    // "/a:" gives name "a" with an empty value; only the first ":" splits, so
                    // "/u:c:\x" has value "c:\x".
                    if (delimIndex + 1 < parameter.Length)
                        value = parameter.Substring(delimIndex + 1);
                }
                else variable = parameter;
                m_Pairs.Add(new Pair(variable, value));
            }
        }

        /// <summary>
        /// Gets a value indicating whether the specified variable Exists.
        /// </summary>
        /// <param name="variable">The variable.</param>
        /// <returns><c>true</c> if the specified variable exists; otherwise, <c>false</c>.</returns>
        public bool Exists(string variable)
        {
            foreach (Pair pair in m_Pairs) if (pair.Variable == variable) return true;
            return false;
        }

        /// <summary>
        /// Parses the file.
        /// </summary>
        /// <param name="fileName">Name of the file.</param>
        /// <param name="argDelimiter">The arg delimiter.</param>
        /// <param name="parameters">The parameters.</param>
        private void ParseFile(string fileName, char argDelimiter, ArrayList parameters)
        {
            StreamReader sr = new StreamReader(fileName);
            // Lines are split on "\n" and trimmed, so "\r\n" files work; lines not starting with
            // the delimiter are ignored.
            string[] lines = (sr.ReadToEnd()).Split('\n');
            sr.Close();
            foreach (string line in lines)
            {
                string finalLine = line.Trim();
                if (finalLine.IndexOf(argDelimiter) == 0) parameters.Add(finalLine.Substring(1));
            }
        }
    }
}
