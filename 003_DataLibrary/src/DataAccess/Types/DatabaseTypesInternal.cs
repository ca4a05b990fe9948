/*
 * Maps a .NET type to a DatabaseTypes value by comparing full type names, returning at the first
 * match. Bool, byte, decimal, DateTime, double, short, int, long and float each get their own
 * type. Type, Color, any enum and string all map to the string type. Any other type leaves
 * returnValue null and sets requiresSerialize, so the caller must serialize the value instead.
 */
using System;
using System.Drawing;

namespace DataLibrary.DataAccess.Types
{
    /// <summary>
    /// Used to return a type common for databases
    /// </summary>
    internal class DatabaseTypesInternal
    {

        /// <summary>
        /// Returns a database type corresponding to a .Net type.
        /// </summary>
        /// <param name="valueType">The .Net type.</param>
        /// <param name="requiresSerialize">True if the type has no database type and must be serialized.</param>
        /// <param name="returnValue">The database type, null if none.</param>
        internal static void DotNetToDbTypeInternal(Type valueType, out bool requiresSerialize, out Enum returnValue)
        {
            // Both outputs are set first so every early return leaves them defined. Only the final
            // fall-through sets requiresSerialize.
            requiresSerialize = false;
            returnValue = null;
            // FullName is compared rather than Type identity. A nullable such as int? has a
            // different FullName, so it matches no case here and falls through to serialization.
            if (valueType.FullName == typeof(bool).FullName)
            {
                returnValue = DatabaseTypes.BoolType;
                return;
            }
            if (valueType.FullName == typeof(byte).FullName)
            {
                returnValue = DatabaseTypes.TinyIntType;
                return;
            }

            if (valueType.FullName == typeof(decimal).FullName)
            {
                returnValue = DatabaseTypes.DecimalType;
                return;

            }
            if (valueType.FullName == typeof(DateTime).FullName)
            {
                returnValue = DatabaseTypes.DateType;
                return;

            }
            if (valueType.FullName == typeof(double).FullName)
            {
                returnValue = DatabaseTypes.DoubleType;
                return;
            }
            if (valueType.FullName == typeof(short).FullName)
            {
                returnValue = DatabaseTypes.ShortType;
                return;

            }
            if (valueType.FullName == typeof(int).FullName)
            {
                returnValue = DatabaseTypes.IntType;
                return;
            }
            if (valueType.FullName == typeof(long).FullName)
            {
                returnValue = DatabaseTypes.LongType;
                return;
            }

            if (valueType.FullName == typeof(float).FullName)
            {
                returnValue = DatabaseTypes.SingleType;
                return;
            }

            if (valueType.FullName == typeof(Type).FullName)
            {
                returnValue = DatabaseTypes.StringType;
                return;
            }

            if (valueType.FullName == typeof(Color).FullName)
            {
                returnValue = DatabaseTypes.StringType;
                return;
            }

            

            // IsSubclassOf is true for every concrete enum type but false for System.Enum itself,
            // so that type falls through to serialization.
            if (valueType.IsSubclassOf(typeof(Enum)))
            {
                returnValue = DatabaseTypes.StringType;
                return;
            }
            if (valueType.FullName == typeof(string).FullName)
            {
                returnValue = DatabaseTypes.StringType;
                return;
            }
          

            // Reached for every type that matched no case above, for example arrays or other
            // classes; returnValue stays null here.
            requiresSerialize = true;

        }
    }


}
