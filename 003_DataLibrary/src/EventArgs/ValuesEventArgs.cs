using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary
{
    /// <summary>
    /// Carries the name/value pairs of the row a values merge has handled.
    /// </summary>
    public class ValuesEventArgs : System.EventArgs
    {
        public ValuesEventArgs(WritableTuplet<string, object>[] Values)
        {
            this.Values = Values;
        }

        public WritableTuplet<string, object>[] Values { get; set; }

        public static ValuesEventArgs Create(WritableTuplet<string, object>[] Values)
        {
            return new ValuesEventArgs(Values);
        }
    }
}
