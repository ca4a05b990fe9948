/*
 * Property bags describing an Excel layout: sheet-level options plus one ColumnDescription per
 * column, each holding a title, width and alignment.
 */
using System.Collections.Generic;

namespace DataLibrary
{
    public class ExcelDescription
    {
        public ExcelDescription()
        {
            // -1 marks the row number as not set.
            RowNumber = -1;
            ColumnDescriptions = new List<ColumnDescription>();
        }

        public bool DisplayFirstRowAsTitle { get; set; }

        public List<ColumnDescription> ColumnDescriptions { get; set; }

        public int RowNumber { get; set; }

        public int Space { get; set; }
    }

    public class ColumnDescription
    {
        public string Title { get; set; }

        public int Width { get; set; }

        public Align Align { get; set; }
    }
}
