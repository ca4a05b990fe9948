/*
 * Declares input-box delegates taking text, title and a default, one returning a string, the other
 * a nullable bool.
 */
using System;

namespace DataLibrary.Delegates
{
    [System.CLSCompliant(true)]
    public delegate string InputBoxDelegate(string text, string title, string defaultValue);
    [System.CLSCompliant(true)]
    public delegate System.Nullable<bool> BoolInputBoxDelegate(string text, string title, System.Nullable<bool> defaultValue);
}
