using System.Collections.Generic;

using DataLibrary.WebForms;

namespace DataLibrary.DataTableViewEdit
{
    public class DataCommonAreaUtility
    {
        public static PageValueType DataCommonArea
        {
            get
            {
                // Initialised with a plain dictionary. The getter then casts it to PageValueType,
                // so the first read depends on that cast succeeding.
                if (PageValueUtility.Item[nameof(DataCommonArea)] == null)
                {
                    PageValueUtility.Item[nameof(DataCommonArea)] = new Dictionary<string, object>();
                }

                return (PageValueType)PageValueUtility.Item[nameof(DataCommonArea)];
            }
            set
            {
                PageValueUtility.Item[nameof(DataCommonArea)] = value;
            }
        }
    }
}
