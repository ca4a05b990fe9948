/*
 * Declares four delegates: a string from an id, a connection-string rewrite, a bool decision over
 * a DataTable of changes, and an object-to-DateTime conversion.
 */
using System;
using System.Data;

namespace DataLibrary.DataAccess.Utility
{
    public delegate string JavascriptHelperCallDocumentAll(string id);
    public delegate string PatchConnectionStringDelegate(string sourceConnectionString);
    public delegate bool ShowChangesAndSaveEventuallyDelegate(DataTable changes);
    public delegate DateTime ToDateTimeDelegate(object value);
}
