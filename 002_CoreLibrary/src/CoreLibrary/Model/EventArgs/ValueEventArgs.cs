/*
 * Carries one read-only value of type T with an event, set at construction.
 */
namespace CoreLibrary.Model.EventArgs
{
  public class ValueEventArgs<T> : System.EventArgs
  {
    public ValueEventArgs(T value)
    {
      Value = value;
    }

    public T Value { get; }
  }
}
