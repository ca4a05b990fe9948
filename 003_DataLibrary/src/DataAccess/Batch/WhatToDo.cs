#region Using Directives

using System;

using System.Data.Common;


using DataLibrary.DataAccess.Providers;
using DataLibrary.Utility;
#endregion

namespace DataLibrary.DataAccess.Batch
{
    /// <summary>
    /// Represents options that can be used from a batch script.
    /// </summary>
    [Flags]
    [CLSCompliant(true)]
	public enum WhatToDo
	{
		/// <summary>
		/// Flag values are powers of two so options can be combined, e.g. 0x1 | 0x4 = 5.
		/// </summary>
		ReturnDataTable = 0x1,
		CreateScript = 0x2,
		DoSetData =0x4
	}
}
