/*
 * Returns the command text unchanged; the four statement-kind flags are not read.
 */
using DataLibrary.Security;

namespace DataLibrary.Security
{
    public class WhereAdder
    {
        public static string AddWhereToCommandText(string commandText, bool isSelect, bool isInsert, bool isUpdate, bool isDelete)
        {
            return commandText;
        }
    }
}
