/*
 * Declares a single-member contract for restarting the running application.
 */
namespace WebBrowserLibrary.Interfaces
{
    public interface IApplicationRestarter
    {
        void RestartApplication();
    }
}
