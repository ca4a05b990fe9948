/*
 * Declares verification states, with None as the default value 0 before any check.
 */
namespace DataLibrary.Utility.Checksum
{
    public enum Md5VerifyStatus
    {
        None,
        Verifying,
        Ok,
        Bad,
        Error,
        FileNotFound,
    }
}
