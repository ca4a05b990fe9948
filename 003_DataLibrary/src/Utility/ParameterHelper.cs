namespace DataLibrary.Utility
{
    /// <summary>
    /// A command-line switch ("-name" or "/n") that CommandLineHelper.ExtractParametersFromArguments
    /// flags as Found when it is given.
    /// </summary>
    public class ParameterHelper
    {
        public ParameterHelper(string shortName, string fullName)
        {
            ShortName = shortName;
            FullName = fullName;
        }

        public string ShortName { get; set; }

        public string FullName { get; set; }

        public bool Found { get; set; }
    }
}
