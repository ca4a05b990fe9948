/*
 * Declares an interface with two save events: a cancelable one raised before and a plain one
 * after.
 */
using System;
using System.Data.Common;

using DataLibrary.UtilityLibrary;

namespace DataLibrary.DataAccess.SimpleDataAccess.Utility
{
    public interface ISaveNotifier
    {
        event EventHandler AfterSaveData;
        event System.ComponentModel.CancelEventHandler BeforeSaveData;
    }
}
