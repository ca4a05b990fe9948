using System.Windows.Forms;

namespace WebBrowserLibrary.Interfaces
{
    public interface ITimerUtility
    {
        /// <summary>
        /// A Windows Forms Timer, so Tick is raised on the UI thread.
        /// </summary>
        Timer Timer { get; set; }
    }
}

namespace WebBrowserLibrary.Interfaces
{
    /// <summary>
    /// A timer whose action receives a value of type T.
    /// </summary>
    public interface ITimerUtility<T> : ITimerUtility
    {
    }
}
