/*
 * Declares a CLS-compliant delegate with the usual sender-and-arguments event shape, taking
 * DataRowChangeEventArgsAllowCancel as its arguments.
 */
using System.Data.Common;


using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.ToFromDatabase;
using System;

namespace DataLibrary.DataAccess.SimpleDataAccess.Utility
{
    [System.CLSCompliant(true)]
    public delegate void DataRowChangeAllowCancelEventHandler
        (object sender, DataRowChangeEventArgsAllowCancel e);
}
