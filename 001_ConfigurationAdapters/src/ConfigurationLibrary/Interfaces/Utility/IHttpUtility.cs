using System.Text;

namespace ConfigurationLibrary.Interfaces.Utility
{
    /// <summary>
    ///   HTTP utility.
    /// </summary>
    public interface IHttpUtility
    {
        /// <summary>
        ///   Decodes a URL encoded value (+, %XX, %uXXXX).
        /// </summary>
        string UrlDecode(string value, Encoding encoding);
    }
}
