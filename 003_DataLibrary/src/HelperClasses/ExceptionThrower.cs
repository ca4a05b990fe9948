using System;
using DataLibrary.Exceptions;

namespace DataLibrary.HelperClasses
{
    /// <summary>
    /// Builds the exceptions the library throws, so every error carries the same type.
    /// </summary>
    public static class ExceptionThrower
    {
        public static DataLibraryException CreateException(string message)
        {
            return new DataLibraryException(message);
        }

        public static DataLibraryException CreateException(string message, Exception innerException)
        {
            return new DataLibraryException(message, innerException);
        }
    }
}
