/*
 * Maps each Operators value to the SQL comparison text that goes between a column and its value in
 * a condition.
 */
namespace DataLibrary.DataAccess.Utility
{
    public class OperatorUtility
    {
        public static string ToString(Operators value)
        {
            switch (value)
            {
                case Operators.NotEqual:
                    return "!=";
                case Operators.Equal:
                    return "=";
                case Operators.Greater:
                    return ">";
                case Operators.GreaterOrEqual:
                    return ">=";
                case Operators.Less:
                    return "<";
                case Operators.LessOrEqual:
                    return "<=";
                // The word operators carry a space on each side so they stay apart from the column
                // and value they join; the symbol operators need none.
                case Operators.Like:
                    return " LIKE ";
                case Operators.NotLike:
                    return " NOT LIKE ";
                default: //its never occurred
                    return "";
            }
        }
    }
}
