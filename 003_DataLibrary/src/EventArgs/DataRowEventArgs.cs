using System.Data;

namespace DataLibrary
{
    /// <summary>
    /// Carries the source row a DataTable merge has inserted, updated or deleted.
    /// </summary>
    public class DataRowEventArgs : System.EventArgs
    {
        public DataRowEventArgs(DataRow Row)
        {
            this.Row = Row;
        }

        public DataRow Row { get; set; }

        public static DataRowEventArgs Create(DataRow Row)
        {
            return new DataRowEventArgs(Row);
        }
    }
}
