/*
 * Declares a callback that receives the Exception of a security error.
 */
using System;

namespace DataLibrary.Security
{
    public delegate void DisplaySecurityErrorDelegate(Exception ex);
}
