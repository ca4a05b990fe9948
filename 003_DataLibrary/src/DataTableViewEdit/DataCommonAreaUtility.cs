/*
 * Exposes one PageValueType per PageValueUtility.Item store under the key "DataCommonArea". The
 * getter creates and stores a new instance whenever the slot is null, and the setter replaces the
 * shared instance for every later reader.
 */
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
                if (PageValueUtility.Item[nameof(DataCommonArea)] == null)
                {
                    PageValueUtility.Item[nameof(DataCommonArea)] = new PageValueType();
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
