/*
 * Declares a delegate type that takes a string and returns a string.
 */
using System;
using System.Data.Common;

namespace DataLibrary.DataAccess
{
    public delegate string PatchAppSettingValue(String value);
}
