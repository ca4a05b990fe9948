/*
 * Declares a delegate that takes a message string and returns a Boolean.
 */
using System;

namespace DataLibrary.UtilityLibrary
{
    public delegate Boolean DisplayMessageDelegate(string message);
}
