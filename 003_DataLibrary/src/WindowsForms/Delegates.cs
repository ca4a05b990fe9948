/*
 * Declares a message-box delegate taking a message plus any number of extra arguments.
 */
using System;

namespace DataLibrary.WindowsForms
{
    public delegate void MessageBoxDelegate(String message, params object[] parameters);
}
