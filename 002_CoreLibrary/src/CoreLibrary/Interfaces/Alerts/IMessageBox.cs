namespace CoreLibrary.Interfaces.Alerts
{
  /// <summary>
  /// Shows a message to the user; the calling program hands in its own implementation.
  /// </summary>
  public interface IMessageBox
  {
    void Show(string text, string caption);
  }
}
