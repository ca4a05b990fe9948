namespace DataLibrary.DataAccess.Utility
{
    /// <summary>
    /// This class represents a simple definition for
    /// a SELECT statement.
    /// </summary>
    public class SelectDefinition
    {
        /// <summary>
        /// Holds the SELECT text exactly as given, with no parsing or checks.
        /// </summary>
        public SelectDefinition(string sqlSelect)
        {
            this.SqlSelect = sqlSelect;
        }

        public string SqlSelect { get; set; }

    }
}
