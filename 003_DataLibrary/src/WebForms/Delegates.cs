/*
 * Declares two parameterless delegates, one returning an object and one a Boolean.
 */
using System;

namespace DataLibrary.WebForms
{
    public delegate object GetFromHttpContext();
    public delegate Boolean GetConditionDelegate();
}
