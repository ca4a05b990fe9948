/*
 * Declares DataState and FieldKind numbered from 0, so an unset field of either type reads as
 * Browse or Lookup.
 */
using System;
using System.Data.Common;

using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.DataAccess.SimpleDataAccess.Utility
{
    [System.CLSCompliant(true)]
    public enum DataState
    {
        Browse = 0,
        Modified = 1
    }

    [System.CLSCompliant(true)]
    public enum FieldKind
    {
        Lookup = 0,
        Display = 1,
        Edit = 2
    }
}
