/*
 * Declares logging callbacks that take the calling MethodBase plus a message or an exception.
 */
using System;
using System.Reflection;

namespace DataLibrary.Logger
{
    public delegate void LogStringMessageDelegate(MethodBase methodBase, string e);
    public delegate void LogExceptionMessageDelegate(MethodBase methodBase,Exception ex);
}
