/*
 * Plain Exception subclass with the standard constructors, each passing straight to the base; the
 * protected one lets a serialized instance be rebuilt.
 */
using System;
using System.Runtime.Serialization;

namespace DataLibrary.Exceptions
{
    /// <summary>
    /// The exception the library throws for its own errors.
    /// </summary>
    [Serializable]
    public class DataLibraryException : Exception
    {
        public DataLibraryException()
        {
        }

        public DataLibraryException(string message) : base(message)
        {
        }

        public DataLibraryException(string message, Exception innerException) : base(message, innerException)
        {
        }

        protected DataLibraryException(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }
    }
}
