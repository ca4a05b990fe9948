/*
 * Gives access to the message box a logger shows and its timeout.
 */
using CoreLibrary.Interfaces.Alerts;

namespace CoreLibrary.Interfaces.Logging
{
  public interface IMessageBoxLogger
  {
    IMessageBox StaticMessageBox { get; set; }
    int StaticMessageBoxTimeout { get; set; }
  }
}
