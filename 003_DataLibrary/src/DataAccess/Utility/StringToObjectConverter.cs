/*
 * Converts text from a parameter value into a boxed value of the named CLR type, reporting failure
 * through the error out flag instead of throwing. The Type overload forwards the type's FullName,
 * so both overloads share one switch keyed on exact names such as System.Int32. Each numeric and
 * date case uses that type's TryParse without a culture argument, so separators and formats follow
 * the current culture.
 */
using System;

namespace DataLibrary.DataAccess.Utility
{
    public class StringToObjectConverter
    {
        /// <summary>
        /// Only FullName is used, so any type whose full name is not one of the switch labels gets
        /// the unlisted-type result of the other overload.
        /// </summary>
        public static object StringToObjctInCorrectType(string parameterValue, Type parameterType, out bool error)
        {            
            return StringToObjctInCorrectType(parameterValue, parameterType.FullName, out  error);
        }

        /// <summary>
        /// An unlisted type name leaves the result null and error false; a failed parse leaves the
        /// result null with error true.
        /// </summary>
        public static object StringToObjctInCorrectType(string parameterValue, string parameterType, out bool error)
        {
            object ret=null;
            error=false;
            
            switch (parameterType)
            {
                case "System.Int64":
                    {
                        long val;
                        if (long.TryParse(parameterValue, out val))
                        {
                            ret = val;
                        }
                        else
                        {
                            error = true;
                        }
                         break;
                    }
                case "System.Int32":
                    {
                        int val;
                        // "3000000000" exceeds Int32.MaxValue, so TryParse fails and error is set
                        // rather than the value wrapping.
                        if (int.TryParse(parameterValue, out val))
                        {
                            ret = val;
                        }
                        else
                        {
                            error = true;
                        }
                         break;
                    }
                case "System.Int16":
                    {
                        short val;
                        if (short.TryParse(parameterValue, out val))
                        {
                            ret = val;
                        }
                        else
                        {
                            error = true;
                        }
                        break;
                    }
                case "System.Byte":
                     {
                        // Byte accepts only 0 to 255, so "256" or "-1" sets error.
                        byte val;
                        if (byte.TryParse(parameterValue, out val))
                        {
                            ret = val;
                        }
                        else
                        {
                            error = true;
                        }
                        break;
                    }
                case "System.Decimal":             
                    {
                        decimal val;
                        if (decimal.TryParse(parameterValue, out val))
                        {
                            ret = val;
                        }
                        else
                        {
                            error = true;
                        }
                        break;
                    }
                case "System.DateTime":               
                    {
                        DateTime val;
                        // Day and month order in the text is read according to the current
                        // culture.
                        if (DateTime.TryParse(parameterValue, out val))
                        {
                            ret = val;
                        }
                        else
                        {
                            error = true;
                        }
                        break;
                    }
                case "System.Single":              
                    {
                        Single val;
                        if (Single.TryParse(parameterValue, out val))
                        {
                            ret = val;
                        }
                        else
                        {
                            error = true;
                        }                        
                        break;
                    }
                case "System.Double":
                {
                    Double val;
                    if (Double.TryParse(parameterValue, out val))
                    {
                        ret = val;
                    }
                    else
                    {
                        error = true;
                    }
                    break;
                }
                // Strings pass through unchanged, including null, and never set error.
                case "System.String":
                    {
                        ret = parameterValue;
                        break;
                    }
            }           

            return ret;
        }
    }
}
