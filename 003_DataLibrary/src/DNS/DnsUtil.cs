/*
 * Passes a domain name through to DnsUtilInternal.GetMXRecordsInternal and returns the string
 * array it gives back.
 */
namespace DataLibrary.DNS
{
    public class DnsUtil
    {
        private DnsUtil() { }
        public static string[] GetMXRecords(string domain)
        {
            return DnsUtilInternal.GetMXRecordsInternal(ref domain);
        }
    }
}
