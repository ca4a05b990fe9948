/*
 * Keeps a single shared IMessageBoxLogger holding a message box and a timeout value. Because the
 * constructor is private, Instance is the only way to obtain it, and both properties start unset
 * (null and zero).
 */
using CoreLibrary.Interfaces.Alerts;
using CoreLibrary.Interfaces.Logging;

namespace CoreLibrary.Logging
{
  public class MessageBoxLogger : IMessageBoxLogger
  {
    private MessageBoxLogger()
    {
    }

    #region Implementation of IMessageBoxLogger

    public IMessageBox StaticMessageBox { get; set; }
    public int StaticMessageBoxTimeout { get; set; }

    private static readonly IMessageBoxLogger _Instance = new MessageBoxLogger();
    public static IMessageBoxLogger Instance
    {
      get
      {
        return _Instance;
      }
    }

    #endregion
  }
}
