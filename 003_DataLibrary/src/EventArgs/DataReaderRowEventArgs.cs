using System.Data.Common;

namespace DataLibrary
{
    /// <summary>
    /// Carries the reader positioned on the source row a DataReader merge has handled.
    /// </summary>
    public class DataReaderRowEventArgs : System.EventArgs
    {
        public DataReaderRowEventArgs(DbDataReader DataReader)
        {
            this.DataReader = DataReader;
        }

        public DbDataReader DataReader { get; set; }

        public static DataReaderRowEventArgs Create(DbDataReader DataReader)
        {
            return new DataReaderRowEventArgs(DataReader);
        }
    }
}
