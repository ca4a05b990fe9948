using System.Text;

namespace DataLibrary.Utility
{
    /// <summary>
    /// Utilitaire pour encodage des mot de passe.
    /// </summary>
    public class Base64Encoder
    {
        public static string EncodeTo64(string toEncode)
        {
            // ASCII encoding turns each non-ASCII character into '?', so such input does not
            // round-trip.
            byte[] toEncodeAsBytes = Encoding.ASCII.GetBytes(toEncode);
            return System.Convert.ToBase64String(toEncodeAsBytes);
        }
    }
}
