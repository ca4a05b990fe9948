/*
 * Keeps, for each session, a list of entries that each hold a connection, its data reader and its
 * connection string, and uses those lists to reuse, repurpose, close or dispose connections. A
 * session's list lives in the application state and is also registered by session id in
 * DataBase.m_AllAllocatedConnections. GetAllocatedConnections creates a session's list on first
 * use. AllocatedConnectionsAddOrSet and AllocatedConnectionsContainsTheConnectionParameter find an
 * entry, or repurpose an idle one and trim surplus ones. Every close goes through
 * CloseOrDisposeConnectionInternal. Other helpers resolve the connection string, provider and
 * factory, build to_char and to_date SQL fragments, patch connection strings, edit the config file
 * and filter command text.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Threading;
using System.Xml;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using DataLibrary.DataAccess.Utility;
using DataLibrary.HelperClasses;
using DataLibrary.Synchronization;
using DataLibrary.WebForms;
// ReSharper disable MemberCanBeMadeStatic.Local
// ReSharper disable MemberCanBeMadeStatic.Global
// ReSharper disable FieldCanBeMadeReadOnly.Local

namespace DataLibrary.DataAccess.Internal
{
    /// <summary>	A database. </summary>
    public class InternalDataBaseUtility
    {
        /// <summary>	Closes or dispose connection and data reader. </summary>
        ///
        /// <param name="dataReader">			The data reader. </param>
        /// <param name="databaseConnection">	The database connection. </param>
        ///
        /// <returns>	True if it succeeds, false if it fails. </returns>
        public static bool CloseOrDisposeConnectionAndDataReader(DbDataReader dataReader, DbConnection databaseConnection)
        {
            // The reader is closed first and the connection is then handed to
            // CloseOrDisposeConnectionInternal. The result is therefore true only when the
            // connection was disposed and unregistered, and false when it was only closed.
            dataReader.Close();
            return CloseOrDisposeConnectionInternal(databaseConnection);
        }

        /// <summary>	Does this Close Or Dispose DataReader. </summary>
        ///
        /// <param name="dataReader">	The data reader. </param>
        ///
        /// <returns>	True if it succeeds, false if it fails. </returns>
        public static bool DoCloseOrDisposeDataReader(DbDataReader dataReader)
        {
            // Scans the list from DataBase.AllocatedConnections for the entry holding this same
            // reader object, compared by reference.
            List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsDoCloseOrDisposeDataReader = DataBase.AllocatedConnections;
            bool returnValueDoCloseOrDisposeDataReader = false;
            SynchronizationUtility.MonitorEnter(localAllocatedConnectionsDoCloseOrDisposeDataReader);
            foreach (WritableTuplet<DbConnection, DbDataReader, string> tuplet in localAllocatedConnectionsDoCloseOrDisposeDataReader)
            {
                if (tuplet.Item2 == dataReader)
                {
                    // A true result means the dispose path has just removed this entry from the
                    // list. The loop must break at once, because a foreach over a list that has
                    // changed throws on its next step. When the connection is only closed, the
                    // list is unchanged and the scan moves on to any later entry that holds the
                    // same reader.
                    if (CloseOrDisposeConnectionAndDataReader(tuplet.Item2, tuplet.Item1))
                    {
                        returnValueDoCloseOrDisposeDataReader = true;
                        break;
                    }
                }
            }
            // The lock is released only after the loop, so nothing else changes the list while it
            // is enumerated.
            SynchronizationUtility.MonitorExit(localAllocatedConnectionsDoCloseOrDisposeDataReader);
            // True only if a matching entry's connection was disposed. A reader that is not in the
            // list, or one whose connection was only closed, gives false.
            if (returnValueDoCloseOrDisposeDataReader)
            {
                return true;
            }
            return false;
        }

        /// <summary>	Closes all opened data readers. </summary>
        public static void DoCloseAllOpenedDataReaders()
        {
            // The connection of each entry is passed in turn, so the open readers of every entry
            // in the current session's list get closed. The entries and their connections stay in
            // the list.
            List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsCloseAllOpenedDataReaders = GetAllocatedConnections(DataBase.SessionId);
            SynchronizationUtility.MonitorEnter(localAllocatedConnectionsCloseAllOpenedDataReaders);
            for (int loopAllocatedConnectionsCloseAllOpenedDataReaders = 0; loopAllocatedConnectionsCloseAllOpenedDataReaders < localAllocatedConnectionsCloseAllOpenedDataReaders.Count; loopAllocatedConnectionsCloseAllOpenedDataReaders++)
            {
                CloseAllOpenedDataReadersInternal(localAllocatedConnectionsCloseAllOpenedDataReaders[loopAllocatedConnectionsCloseAllOpenedDataReaders].Item1);
            }
            SynchronizationUtility.MonitorExit(localAllocatedConnectionsCloseAllOpenedDataReaders);
        }

        /// <summary>	Closes the surplus connections internal. </summary>
        ///
        /// <param name="connectionToLeave">	The connection to leave. </param>
        ///
        /// <returns>	The number of closed connections. </returns>
        internal static int CloseSurplusConnectionsInternal(int connectionToLeave)
        {
            // Returns -1 rather than a count when surplus handling is off, so -1 means no entry
            // was examined.
            if (DataBase.HandleSurplusConnections == false)
            {
                return -1;
            }
            // Counts connections that were removed and closed. This is the return value.
            int numberClosedCloseSurplusConnections = 0;
            // Counts entries seen so far whose reader is still open. Idle entries are measured
            // against this running count.
            int numberOpenCloseSurplusConnections = 0;
            List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsCloseSurplusConnections = GetAllocatedConnections(DataBase.SessionId);
            Monitor.Enter(localAllocatedConnectionsCloseSurplusConnections);
            int loopAllocatedConnectionsCloseSurplusConnections;
            for (loopAllocatedConnectionsCloseSurplusConnections = 0; loopAllocatedConnectionsCloseSurplusConnections < localAllocatedConnectionsCloseSurplusConnections.Count; loopAllocatedConnectionsCloseSurplusConnections++)
            {
                // connectionToLeave is a list index. That entry is neither counted as busy nor
                // closed.
                if (loopAllocatedConnectionsCloseSurplusConnections == connectionToLeave)
                {
                    continue;
                }
                // An entry whose reader is open is busy and is never closed here. It only raises
                // the running count.
                if (localAllocatedConnectionsCloseSurplusConnections[loopAllocatedConnectionsCloseSurplusConnections].Item2 != null && !localAllocatedConnectionsCloseSurplusConnections[loopAllocatedConnectionsCloseSurplusConnections].Item2.IsClosed)
                {
                    numberOpenCloseSurplusConnections++;
                    continue;
                }
                // ReSharper disable once ArrangeStaticMemberQualifier
                if (DataBase.DesiredOpenConnectionNumber < numberOpenCloseSurplusConnections)
                {
                    // Example: DesiredOpenConnectionNumber is 1 and connectionToLeave is 0.
                    // Entries 1 and 2 have open readers and entry 3 is idle. Entries 1 and 2 raise
                    // the busy count to 2. At entry 3 the test 1 < 2 holds, so entry 3 is removed,
                    // its connection is closed, and the method returns 1. An idle entry that comes
                    // before enough busy entries is kept, so the result depends on list order.
                    DbConnection surplusConnection = localAllocatedConnectionsCloseSurplusConnections[loopAllocatedConnectionsCloseSurplusConnections].Item1;
                    // After RemoveAt the later entries shift down one place, so the index is
                    // stepped back to revisit the same slot; this also shifts the position that
                    // connectionToLeave refers to. The entry is removed before the connection is
                    // disposed, because disposing removes an entry of that connection from this
                    // same list.
                    localAllocatedConnectionsCloseSurplusConnections.RemoveAt(loopAllocatedConnectionsCloseSurplusConnections);
                    CloseOrDisposeConnectionInternal(surplusConnection);
                    numberClosedCloseSurplusConnections++;
                    loopAllocatedConnectionsCloseSurplusConnections--;
                }
            }
            // Monitor.Exit is reached only if no call inside the loop throws.
            Monitor.Exit(localAllocatedConnectionsCloseSurplusConnections);
            return numberClosedCloseSurplusConnections;
        }

        /// <summary>	Closes or dispose connection internal. </summary>
        ///
        /// <param name="databaseConnection">	The database connection. </param>
        ///
        /// <returns>	True if it succeeds, false if it fails. </returns>
        internal static bool CloseOrDisposeConnectionInternal(DbConnection databaseConnection)
        {
            // The dispose path is taken only when this option is on and there is no current HTTP
            // context, no session accessor, or no session. Inside a live session the connection is
            // only closed and keeps its registration.
            if (DataBase.DisposeConnectionOnClosingWhenSessionIsNull && (HttpContextInternal.Current == null || HttpContext.GetSession == null || HttpContext.GetSession() == null))
            {
                // This path uses DataBase.AllocatedConnections, not a list looked up by session
                // id.
                List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsCloseOrDisposeConnection = DataBase.AllocatedConnections;
                SynchronizationUtility.MonitorEnter(localAllocatedConnectionsCloseOrDisposeConnection);
                try
                {
                    for (int loopAllocatedConnectionsCloseOrDisposeConnection = 0; loopAllocatedConnectionsCloseOrDisposeConnection < localAllocatedConnectionsCloseOrDisposeConnection.Count; loopAllocatedConnectionsCloseOrDisposeConnection++)
                    {
                        // The match is by reference, and only the first entry that holds this
                        // connection is removed.
                        if (localAllocatedConnectionsCloseOrDisposeConnection[loopAllocatedConnectionsCloseOrDisposeConnection].Item1 == databaseConnection)
                        {
                            localAllocatedConnectionsCloseOrDisposeConnection.RemoveAt(loopAllocatedConnectionsCloseOrDisposeConnection);
                            break;
                        }
                    }
                    // The connection is disposed even when no entry matched. The finally releases
                    // the lock even if Dispose throws.
                    databaseConnection.Dispose();
                }
                finally
                {
                    SynchronizationUtility.MonitorExit(localAllocatedConnectionsCloseOrDisposeConnection);
                }

                return true;
            }
            // Close keeps the connection object and its entry, so it can be reopened later. The
            // false result tells callers that nothing was unregistered.
            databaseConnection.Close();
            return false;
        }

        /// <summary>	Allocated connections contains the connection parameter internal. </summary>
        ///
        /// <param name="databaseConnection">	The database connection. </param>
        ///
        /// <returns>	An int. </returns>
        internal static int AllocatedConnectionsContainsTheConnectionParameter(DbConnection databaseConnection)
        {
            // This is resolved before the lock. Only the surplus-handling path uses it, as the
            // string that a found or repurposed connection must carry.
            string connectionStringAllocatedConnectionsConstainsTheConnectionParameter = GetActualConnectionString();
            // -1 means not found. It is also the result for a null connection.
            int returnValueAllocatedConnectionsConstainsTheConnectionParameter = -1;
            if (databaseConnection != null)
            {
                List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsAllocatedConnectionsConstainsTheConnectionParameter = GetAllocatedConnections(DataBase.SessionId);
                // Monitor.Enter can be re-entered by the thread that owns the lock. Callers that
                // already hold this list's lock, such as AllocatedConnectionsAddOrSet, can
                // therefore call in.
                Monitor.Enter(localAllocatedConnectionsAllocatedConnectionsConstainsTheConnectionParameter);
                // With surplus handling on and no one-time connection string, the lookup runs in
                // three steps. First the connection itself is searched for. If it is not usable,
                // an idle entry of the same provider is repurposed. Finally, idle entries beyond
                // the desired number are trimmed, keeping the chosen index.
                if (DataBase.HandleSurplusConnections && DataBase.OneTimeConnectionString == null)
                {
                    returnValueAllocatedConnectionsConstainsTheConnectionParameter = GetConnectionNumberIfPresent(databaseConnection, connectionStringAllocatedConnectionsConstainsTheConnectionParameter);
                    // A negative value means the connection is absent, or is present but busy.
                    if (returnValueAllocatedConnectionsConstainsTheConnectionParameter < 0)
                    {
                        returnValueAllocatedConnectionsConstainsTheConnectionParameter = GetCandidateConnectionToChangeConnectionString(databaseConnection, connectionStringAllocatedConnectionsConstainsTheConnectionParameter);
                    }
                    // The chosen index is passed as the entry to keep. If both lookups gave -1, no
                    // entry is specially kept.
                    CloseSurplusConnectionsInternal(returnValueAllocatedConnectionsConstainsTheConnectionParameter);
                }
                else
                {
                    // With surplus handling off, GetConnectionNumberIfPresent matches by reference
                    // alone, so the string passed here makes no difference.
                    returnValueAllocatedConnectionsConstainsTheConnectionParameter = GetConnectionNumberIfPresent(databaseConnection, databaseConnection.ConnectionString);
                }
                Monitor.Exit(localAllocatedConnectionsAllocatedConnectionsConstainsTheConnectionParameter);
            }

            return returnValueAllocatedConnectionsConstainsTheConnectionParameter;
        }

        /// <summary>	Allocated connections contains the connection internal. </summary>
        ///
        /// <param name="databaseConnection">	The database connection. </param>
        ///
        /// <returns>	An int. </returns>
        internal static int AllocatedConnectionsContainsConnection(DbConnection databaseConnection)
        {
            // A plain reference scan of the current session's list. It takes no lock, skips no
            // busy entries and returns -1 when the connection is null or absent.
            int returnValueAllocatedConnectionsContainsConnection = -1;
            if (databaseConnection != null)
            {
                List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsAllocatedConnectionsContainsConnection = GetAllocatedConnections(DataBase.SessionId);
                for (int loopAllocatedConnectionsAllocatedConnectionsContainsConnection = 0; loopAllocatedConnectionsAllocatedConnectionsContainsConnection < localAllocatedConnectionsAllocatedConnectionsContainsConnection.Count; loopAllocatedConnectionsAllocatedConnectionsContainsConnection++)
                {
                    if (localAllocatedConnectionsAllocatedConnectionsContainsConnection[loopAllocatedConnectionsAllocatedConnectionsContainsConnection].Item1 == databaseConnection)
                    {
                        returnValueAllocatedConnectionsContainsConnection = loopAllocatedConnectionsAllocatedConnectionsContainsConnection;
                        break;
                    }
                }
            }

            return returnValueAllocatedConnectionsContainsConnection;
        }

        /// <summary>	Sets the allocated connections. </summary>
        ///
        /// <param name="sessionId">	Identifier for the session. </param>
        /// <param name="value">		The value. </param>
        internal static void SetAllocatedConnections(string sessionId, List<WritableTuplet<DbConnection, DbDataReader, string>> value)
        {
            // The key must match the one built in GetAllocatedConnections exactly. Storing null
            // makes the next GetAllocatedConnections call create and register a fresh list.
            HttpContextInternal.Application["Connections_" + sessionId + "GetAllocatedConnections"] = value;
        }

        /// <summary>	Allocated connections close all allocated connections except internal. </summary>
        ///
        /// <param name="allocatedConnections">	The allocated connections. </param>
        /// <param name="connectionToLeave">   	The connection to leave. </param>
        ///
        /// <returns>	A List&lt;WritableTuplet&lt;DbConnection,DbDataReader,string&gt;&gt; </returns>
        internal static List<WritableTuplet<DbConnection, DbDataReader, string>> CloseAllocatedConnectionsExcept(List<WritableTuplet<DbConnection, DbDataReader, string>> allocatedConnections, int connectionToLeave)
        {
            // Removes every entry that has a non-null connection, except the entry at index
            // connectionToLeave, and closes those whose connection is open. Entries whose
            // connection is null stay in the list.
            SynchronizationUtility.MonitorEnter(allocatedConnections);
            try
            {
                for (int loopCloseConnections = 0; loopCloseConnections < allocatedConnections.Count; loopCloseConnections++)
                {
                    DbConnection currentConnection = allocatedConnections[loopCloseConnections].Item1;
                    if (currentConnection != null && loopCloseConnections != connectionToLeave)
                    {
                        // The entry is removed whether or not its connection was open, and
                        // before the connection is disposed, because disposing removes an entry
                        // of that connection from the session's list; the index is stepped back
                        // so that the shifted next entry is not skipped.
                        allocatedConnections.RemoveAt(loopCloseConnections);
                        // Only open connections go through CloseOrDisposeConnectionInternal. A
                        // connection that is already closed is just dropped from the list, without
                        // Dispose.
                        if (currentConnection.State == ConnectionState.Open)
                        {
                            CloseOrDisposeConnectionInternal(currentConnection);
                        }
                        loopCloseConnections--;
                    }
                }
                // A negative connectionToLeave, as CloseSavedConnectionsInternal passes, gives
                // null instead of the list, even though the list has still been cleared.
                if (connectionToLeave < 0)
                {
                    return null;
                }
            }
            finally
            {
                SynchronizationUtility.MonitorExit(allocatedConnections);
            }
            // This is the same list instance that was passed in. Callers compare it by reference
            // with the dictionary's values to find its session key.
            return allocatedConnections;
        }

        /// <summary>	Gets candiate connection index to change connection string. </summary>
        ///
        /// <param name="databaseConnection">		The database connection. </param>
        /// <param name="connectionStringToSearch">	The connection string to search. </param>
        ///
        /// <returns>	The candiate connection index to change connection string. </returns>
        internal static int GetCandidateConnectionToChangeConnectionString(DbConnection databaseConnection, string connectionStringToSearch)
        {
            // Picks the first entry that has the same provider as databaseConnection, no open
            // reader, and a connection that is neither executing nor fetching. That entry is
            // pointed at connectionStringToSearch and its index is returned, or -1 when no entry
            // qualifies.
            int returnValueDoGetCandidateIndexToChangeConnectionString = -1;
            List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString = GetAllocatedConnections(DataBase.SessionId);
            for (int loopAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString = 0; loopAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString < localAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString.Count; loopAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString++)
            {
                bool returnAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString = false;
                DbConnection tempConnectionAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString = localAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString[loopAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString].Item1;
                // The provider is compared by the namespace of the connection's runtime type. Two
                // connections from the same client library match even when their connection
                // strings differ.
                if (tempConnectionAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString.GetType().Namespace == databaseConnection.GetType().Namespace)
                {
                    if (localAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString[loopAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString].Item2 == null || localAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString[loopAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString].Item2.IsClosed)
                    {
                        if (tempConnectionAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString.State != ConnectionState.Executing && tempConnectionAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString.State != ConnectionState.Fetching)
                        {
                            // An open connection is closed before it gets a different connection
                            // string.
                            if (tempConnectionAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString.State == ConnectionState.Open && tempConnectionAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString.ConnectionString != connectionStringToSearch)
                            {
                                CloseOrDisposeConnectionInternal(tempConnectionAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString);
                            }
                            if (tempConnectionAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString.ConnectionString != connectionStringToSearch)
                            {
                                // The close in the previous step may take the dispose path, which
                                // removes entries from DataBase.AllocatedConnections. If that
                                // shrinks this list, the index can point past its end. The entry
                                // is therefore read and written only while the index is still in
                                // range.
                                if (localAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString.Count <= loopAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString || localAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString[loopAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString].Item3 != connectionStringToSearch)
                                {
                                    tempConnectionAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString.ConnectionString = connectionStringToSearch;
                                    if (localAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString.Count > loopAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString)
                                    {
                                        localAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString[loopAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString].Item3 = connectionStringToSearch;
                                    }
                                }
                            }
                            // An entry that already carries the right string is chosen as well.
                            // The flag stops the outer loop at the first candidate.
                            returnValueDoGetCandidateIndexToChangeConnectionString = loopAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString;
                            returnAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString = true;
                        }
                    }
                }

                if (returnAllocatedConnectionsDoGetCandidateIndexToChangeConnectionString)
                {
                    break;
                }
            }
            return returnValueDoGetCandidateIndexToChangeConnectionString;
        }

        /// <summary>	Gets connection number if present. </summary>
        ///
        /// <param name="databaseConnection">		The database connection. </param>
        /// <param name="connectionStringToSearch">	The connection string to search. </param>
        ///
        /// <returns>	The connection number if present. </returns>
        internal static int GetConnectionNumberIfPresent(DbConnection databaseConnection, string connectionStringToSearch)
        {
            // Returns the index of a usable matching entry in the current session's list, or -1.
            int returnValueGetIndexInAllocatedConnections = -1;
            List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsGetIndexInAllocatedConnections = GetAllocatedConnections(DataBase.SessionId);
            for (int loopAllocatedConnectionsGetIndexInAllocatedConnections = 0; loopAllocatedConnectionsGetIndexInAllocatedConnections < localAllocatedConnectionsGetIndexInAllocatedConnections.Count; loopAllocatedConnectionsGetIndexInAllocatedConnections++)
            {
                // In surplus mode an entry matches by reference. When databaseConnection is null,
                // it matches instead by its stored string and by a provider namespace equal to
                // DataBase.ProviderName.
                if (DataBase.HandleSurplusConnections)
                {
                    // ReSharper disable once MergeIntoLogicalPattern
                    if (localAllocatedConnectionsGetIndexInAllocatedConnections[loopAllocatedConnectionsGetIndexInAllocatedConnections].Item1 == databaseConnection || (databaseConnection == null && localAllocatedConnectionsGetIndexInAllocatedConnections[loopAllocatedConnectionsGetIndexInAllocatedConnections].Item3 == connectionStringToSearch && DataBase.ProviderName == localAllocatedConnectionsGetIndexInAllocatedConnections[loopAllocatedConnectionsGetIndexInAllocatedConnections].Item1.GetType().Namespace))
                    {
                        // A matching entry is skipped if its connection is executing or fetching
                        // or its reader is still open, and the search continues. With a null
                        // connection, a later idle entry with the same string can then be
                        // returned.
                        DbConnection tempConnectionGetIndexInAllocatedConnections = localAllocatedConnectionsGetIndexInAllocatedConnections[loopAllocatedConnectionsGetIndexInAllocatedConnections].Item1;
                        // ReSharper disable once MergeConditionalExpression
                        if ((tempConnectionGetIndexInAllocatedConnections != null && (tempConnectionGetIndexInAllocatedConnections.State == ConnectionState.Executing || tempConnectionGetIndexInAllocatedConnections.State == ConnectionState.Fetching)) || (localAllocatedConnectionsGetIndexInAllocatedConnections[loopAllocatedConnectionsGetIndexInAllocatedConnections].Item2 != null && localAllocatedConnectionsGetIndexInAllocatedConnections[loopAllocatedConnectionsGetIndexInAllocatedConnections].Item2.IsClosed == false))
                        {
                            continue;
                        }
                        returnValueGetIndexInAllocatedConnections = loopAllocatedConnectionsGetIndexInAllocatedConnections;
                        break;
                    }
                }
                else
                {
                    // Without surplus handling only the reference counts, and even a busy entry is
                    // returned at once.
                    if (localAllocatedConnectionsGetIndexInAllocatedConnections[loopAllocatedConnectionsGetIndexInAllocatedConnections].Item1 == databaseConnection)
                    {
                        return loopAllocatedConnectionsGetIndexInAllocatedConnections;
                    }
                }
            }
            return returnValueGetIndexInAllocatedConnections;
        }

        /// <summary>	Gets actual connection string. </summary>
        ///
        /// <returns>	The actual connection string. </returns>
        internal static string GetActualConnectionString()
        {
            string connectionStringGetActualConnectionString;
            // The sources are tried in order: the patched string when patching is on, then the
            // string of the configured ConnectionString object, then the config file entry named
            // by ConnectionStringToRead, and otherwise null.
            if (DataBase.IsPatchingConnectionString)
            {
                connectionStringGetActualConnectionString = DataBase.PatchedConnectionString;
                // ReSharper disable once RedundantIfElseBlock
            }
            else if (DataBase.ConnectionString == null)
            {
                // Looking up a missing name in ConfigurationManager.ConnectionStrings yields null,
                // so the name and the entry are both checked before the string is read.
                if (DataBase.ConnectionStringToRead != null && ConfigurationManager.ConnectionStrings[DataBase.ConnectionStringToRead] != null)
                {
                    // ReSharper disable once AssignNullToNotNullAttribute
                    return ConfigurationManager.ConnectionStrings[DataBase.ConnectionStringToRead].ConnectionString;
                }
                return null;
            }
            else
            {
                connectionStringGetActualConnectionString = DataBase.ConnectionString.ConnectionString;
            }
            return connectionStringGetActualConnectionString;
        }

        /// <summary>	Allocated connections add or set internal. </summary>
        ///
        /// <exception cref="Exception">	Thrown when an exception error condition occurs. </exception>
        ///
        /// <param name="databaseConnection">	The database connection. </param>
        /// <param name="dataReader">		 	The data reader. </param>
        /// <param name="connectionString">  	The connection string. </param>
        ///
        /// <returns>	A DbConnection. </returns>
        internal static DbConnection AllocatedConnectionsAddOrSet(DbConnection databaseConnection, DbDataReader dataReader, string connectionString)
        {
            // The method returns either the argument itself, when a new entry is appended, or the
            // connection already stored at the found index. With surplus handling that can be a
            // different, repurposed connection of the same provider, so callers should use the
            // returned object.
            DbConnection returnValueAllocatedConnectionsAddOrSet = databaseConnection;
            List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsAllocatedConnectionsAddOrSet = GetAllocatedConnections(DataBase.SessionId);
            #region recheck lock
            SynchronizationUtility.MonitorEnter(localAllocatedConnectionsAllocatedConnectionsAddOrSet);
            try
            {
                // A null connection changes nothing, and the null argument is returned.
                if (databaseConnection != null)
                {
                    // This lookup can close surplus entries and repurpose another entry, so the
                    // list may have shrunk. The index is bounds-checked before it is used.
                    int indexFromConnectionAllocatedConnectionsAddOrSet = AllocatedConnectionsContainsTheConnectionParameter(databaseConnection);

                    // When the index is not found or out of range, a new entry is appended with
                    // the given reader and string.
                    if (indexFromConnectionAllocatedConnectionsAddOrSet < 0 || indexFromConnectionAllocatedConnectionsAddOrSet >= localAllocatedConnectionsAllocatedConnectionsAddOrSet.Count)
                    {
                        localAllocatedConnectionsAllocatedConnectionsAddOrSet.Add(WritableTuplet<DbConnection, DbDataReader, string>.Create(databaseConnection, dataReader, connectionString));
                        returnValueAllocatedConnectionsAddOrSet = databaseConnection;
                    }
                    else
                    {
                        // If the entry's reader is still open, the method throws and leaves the
                        // entry unchanged.
                        if (localAllocatedConnectionsAllocatedConnectionsAddOrSet[indexFromConnectionAllocatedConnectionsAddOrSet].Item2 != null && localAllocatedConnectionsAllocatedConnectionsAddOrSet[indexFromConnectionAllocatedConnectionsAddOrSet].Item2.IsClosed == false)
                        {
                            throw ExceptionThrower.CreateException("Unable to replace DataReader if open");
                        }
                        localAllocatedConnectionsAllocatedConnectionsAddOrSet[indexFromConnectionAllocatedConnectionsAddOrSet].Item2 = dataReader;
                        // A null connectionString keeps the stored one, so a caller can update the
                        // reader alone.
                        if (connectionString != null)
                        {
                            localAllocatedConnectionsAllocatedConnectionsAddOrSet[indexFromConnectionAllocatedConnectionsAddOrSet].Item3 = connectionString;
                        }
                        returnValueAllocatedConnectionsAddOrSet = localAllocatedConnectionsAllocatedConnectionsAddOrSet[indexFromConnectionAllocatedConnectionsAddOrSet].Item1;
                    }
                }
            }
            finally
            {
                // The release is in finally, so the throw above does not leave the session list
                // locked.
                SynchronizationUtility.MonitorExit(localAllocatedConnectionsAllocatedConnectionsAddOrSet);
            }
            #endregion

            return returnValueAllocatedConnectionsAddOrSet;
        }

        /// <summary>	Allocated connections remove internal. </summary>
        ///
        /// <param name="databaseConnection">	The database connection. </param>
        ///
        /// <returns>	A DbConnection. </returns>
        internal static DbConnection AllocatedConnectionsRemove(DbConnection databaseConnection)
        {
            // Unregisters the connection. It does not close or dispose it.
            DbConnection returnValueAllocatedConnectionsRemove = databaseConnection;
            List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsAllocatedConnectionsRemove = GetAllocatedConnections(DataBase.SessionId);
            #region recheck lock
            SynchronizationUtility.MonitorEnter(localAllocatedConnectionsAllocatedConnectionsRemove);
            try
            {
                if (databaseConnection != null)
                {
                    // This is the same lookup as in AllocatedConnectionsAddOrSet. With surplus
                    // handling it can close surplus entries and change a candidate's connection
                    // string before the removal.
                    int indexFromConnectionAllocatedConnectionsRemove = AllocatedConnectionsContainsTheConnectionParameter(databaseConnection);
                    if (indexFromConnectionAllocatedConnectionsRemove >= 0)
                    {
                        returnValueAllocatedConnectionsRemove = databaseConnection;
                        // The argument is returned when an entry was removed, and null when none
                        // was found.
                        localAllocatedConnectionsAllocatedConnectionsRemove.RemoveAt(indexFromConnectionAllocatedConnectionsRemove);
                    }
                    else
                    {
                        returnValueAllocatedConnectionsRemove = null;
                    }
                }
            }
            finally
            {
                SynchronizationUtility.MonitorExit(localAllocatedConnectionsAllocatedConnectionsRemove);
            }
            #endregion

            return returnValueAllocatedConnectionsRemove;
        }

        /// <summary>	Closes the saved connections internal. </summary>
        ///
        /// <param name="sessionId">	Identifier for the session. </param>
        internal static void CloseSavedConnectionsInternal(string sessionId)
        {
            // The reusable saved connection is closed first. The session's list is then cleared
            // through CloseSavedConnectionsExceptInternal with -1, which keeps no entry and leaves
            // the patcher delegate as it is.
            DbConnection connectionToClose = GetSavedConnectionDontOpenInternal(sessionId);
            if (connectionToClose != null && connectionToClose.State == ConnectionState.Open)
            {
                CloseOrDisposeConnectionInternal(connectionToClose);
            }
            CloseSavedConnectionsExceptInternal(sessionId, -1);
            // The loop below works on every session in the dictionary, not only on sessionId. Each
            // list loses all entries that hold a connection, and the key of each list left empty
            // is removed.
            SynchronizationUtility.MonitorEnter(DataBase.m_AllAllocatedConnections);
            try
            {
                bool removedEntry;
                do
                {
                    removedEntry = false;

                    // Removing a key while Keys is enumerated would invalidate the enumerator.
                    // After each removal the foreach is therefore left and the do-while starts a
                    // new enumeration. It ends when a full pass removes nothing.
                    foreach (string sessionIdForeach in DataBase.m_AllAllocatedConnections.Keys)
                    {
                        List<WritableTuplet<DbConnection, DbDataReader, string>> matchingList = CloseAllocatedConnectionsExcept(DataBase.m_AllAllocatedConnections[sessionIdForeach], -1);
                        if (DataBase.m_AllAllocatedConnections[sessionIdForeach].Count == 0)
                        {
                            DataBase.m_AllAllocatedConnections.Remove(sessionIdForeach);
                            removedEntry = true;
                            break;
                        }
                        if (matchingList != null)
                        {
                            foreach (string sessionIdForeach2 in DataBase.m_AllAllocatedConnections.Keys)
                            {
                                if (DataBase.m_AllAllocatedConnections[sessionIdForeach2] == matchingList)
                                {
                                    DataBase.m_AllAllocatedConnections.Remove(sessionIdForeach2);
                                    break;
                                }
                            }
                            removedEntry = true;
                            break;
                        }
                    }
                } while (removedEntry);
            }
            finally
            {
                SynchronizationUtility.MonitorExit(DataBase.m_AllAllocatedConnections);
            }
        }

        /// <summary>	Gets saved connection, without opening the reader. </summary>
        ///
        /// <param name="sessionId">	Identifier for the session. </param>
        ///
        /// <returns>	The saved connection, without opening the reader. </returns>
        internal static DbConnection GetSavedConnectionDontOpenInternal(string sessionId)
        {
            // Finds a registered connection of the session that can be reused without opening a
            // reader. A qualifying entry has no reader, or a closed reader of the configured
            // provider, and its stored string equals the current one or is null.
            List<WritableTuplet<DbConnection, DbDataReader, string>> localConnectionsGetSavedConnectionDontOpenInternal = GetAllocatedConnections(sessionId);
            DbConnection returnValueConnectionsGetSavedConnectionDontOpenInternal = null;
            // The finally releases this lock even if closing or reassigning a connection throws.
            SynchronizationUtility.MonitorEnter(DataBase.AllocatedConnections);
            try
            {
                string currentConnectionString = GetActualConnectionString();
                for (int loopAllConnectionsGetSavedConnectionDontOpenInternal = 0; loopAllConnectionsGetSavedConnectionDontOpenInternal < localConnectionsGetSavedConnectionDontOpenInternal.Count; loopAllConnectionsGetSavedConnectionDontOpenInternal++)
                {
                    // A non-null reader qualifies only if it is closed and the namespace of its
                    // type equals the provider name that GetProviderInternal reports.
                    if ((localConnectionsGetSavedConnectionDontOpenInternal[loopAllConnectionsGetSavedConnectionDontOpenInternal].Item2 != null && localConnectionsGetSavedConnectionDontOpenInternal[loopAllConnectionsGetSavedConnectionDontOpenInternal].Item2.IsClosed && localConnectionsGetSavedConnectionDontOpenInternal[loopAllConnectionsGetSavedConnectionDontOpenInternal].Item2.GetType().Namespace == GetProviderInternal(DataBase.ConnectionStringToRead)) || localConnectionsGetSavedConnectionDontOpenInternal[loopAllConnectionsGetSavedConnectionDontOpenInternal].Item2 == null)
                    {
                        if (localConnectionsGetSavedConnectionDontOpenInternal[loopAllConnectionsGetSavedConnectionDontOpenInternal].Item3 == currentConnectionString || localConnectionsGetSavedConnectionDontOpenInternal[loopAllConnectionsGetSavedConnectionDontOpenInternal].Item3 == null)
                        {
                            // The check is made on the connection picked in an earlier pass, which
                            // is null on the first pass. When the check returns false, the current
                            // entry becomes the pick. The loop never breaks, so a later qualifying
                            // entry can replace an earlier pick.
                            if (CheckIfDataReaderIsAttachedToConnectionInternal(returnValueConnectionsGetSavedConnectionDontOpenInternal) == false)
                            {
                                // The closed reader reference is cleared, so the entry reads as
                                // free.
                                localConnectionsGetSavedConnectionDontOpenInternal[loopAllConnectionsGetSavedConnectionDontOpenInternal].Item2 = null;
                                returnValueConnectionsGetSavedConnectionDontOpenInternal = localConnectionsGetSavedConnectionDontOpenInternal[loopAllConnectionsGetSavedConnectionDontOpenInternal].Item1;
                                // ReSharper disable once InvertIf
                                if (localConnectionsGetSavedConnectionDontOpenInternal[loopAllConnectionsGetSavedConnectionDontOpenInternal].Item3 != currentConnectionString)
                                {
                                    // The outer test allowed only a stored string equal to the
                                    // current one or null. This branch is therefore reached only
                                    // when the stored string is null and the current one is not.
                                    // The connection is closed if open and then given the current
                                    // string.
                                    if (returnValueConnectionsGetSavedConnectionDontOpenInternal.State == ConnectionState.Open)
                                    {
                                        CloseOrDisposeConnectionInternal(returnValueConnectionsGetSavedConnectionDontOpenInternal);
                                        // The reader is cleared again after the close, which may
                                        // also have disposed the connection.
                                        localConnectionsGetSavedConnectionDontOpenInternal[loopAllConnectionsGetSavedConnectionDontOpenInternal].Item2 = null;
                                    }
                                    returnValueConnectionsGetSavedConnectionDontOpenInternal.ConnectionString = currentConnectionString;
                                    localConnectionsGetSavedConnectionDontOpenInternal[loopAllConnectionsGetSavedConnectionDontOpenInternal].Item3 = currentConnectionString;
                                }
                            }
                        }
                    }
                }
            }
            finally
            {
                SynchronizationUtility.MonitorExit(DataBase.AllocatedConnections);
            }
            return returnValueConnectionsGetSavedConnectionDontOpenInternal;
        }

        /// <summary>	Closes the saved connections except internal. </summary>
        ///
        /// <param name="sessionId">		The session id. </param>
        /// <param name="connectionToLeave">	The connection to leave. </param>
        internal static void CloseSavedConnectionsExceptInternal(string sessionId, int connectionToLeave)
        {
            // Any value other than -1 clears the patcher delegate, so
            // DoPatchConnectionStringInternal stops patching until the delegate is set again. The
            // close-everything call passes -1 and leaves it.
            if (connectionToLeave != -1)
            {
                ConnectionStringPatcher.PatchConnectionString = null;
            }

            // The saved connection is closed here only when a specific index is kept and the
            // connection is not that entry's. With a negative index it is left for
            // CloseAllocatedConnectionsExcept below.
            DbConnection connectionToLeaveConnection = GetSavedConnectionDontOpenInternal(sessionId);
            if (connectionToLeaveConnection != null && connectionToLeaveConnection.State == ConnectionState.Open)
            {
                if (connectionToLeave >= 0 && connectionToLeaveConnection != GetAllocatedConnections(sessionId)[connectionToLeave].Item1)
                {
                    CloseOrDisposeConnectionInternal(connectionToLeaveConnection);
                }
            }
            SynchronizationUtility.MonitorEnter(DataBase.m_AllAllocatedConnections);
            try
            {
                // A non-null result means an index was kept. The dictionary entry that holds that
                // list is then found by reference and removed.
                List<WritableTuplet<DbConnection, DbDataReader, string>> allocatedConnections = CloseAllocatedConnectionsExcept(GetAllocatedConnections(sessionId), connectionToLeave);
                // ReSharper disable once UseNullPropagation
                if (allocatedConnections != null)
                {
                    foreach (string sessionIdForeach in DataBase.m_AllAllocatedConnections.Keys)
                    {
                        if (DataBase.m_AllAllocatedConnections[sessionIdForeach] == allocatedConnections)
                        {
                            DataBase.m_AllAllocatedConnections.Remove(sessionIdForeach);
                            break;
                        }
                    }
                }
                // When the list ends up empty, its dictionary entry and then its application slot
                // are both removed. The dictionary entry must go first, because
                // GetAllocatedConnections adds the session id with Dictionary.Add, which throws on
                // a key already present.
                if (GetAllocatedConnections(sessionId) != null && GetAllocatedConnections(sessionId).Count == 0)
                {
                    List<WritableTuplet<DbConnection, DbDataReader, string>> connection = GetAllocatedConnections(sessionId);
                    // ReSharper disable once LoopCanBeConvertedToQuery
                    foreach (string sessionIdForeach in DataBase.m_AllAllocatedConnections.Keys)
                    {
                        if (DataBase.m_AllAllocatedConnections[sessionIdForeach] == connection)
                        {
                            DataBase.m_AllAllocatedConnections.Remove(sessionIdForeach);
                            break;
                        }
                    }
                    // The slot is cleared while the list's own lock is held, so no other holder of
                    // that lock works on the list during the swap.
                    List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsCloseSavedConnectionsExcept = GetAllocatedConnections(sessionId);
                    SynchronizationUtility.MonitorEnter(localAllocatedConnectionsCloseSavedConnectionsExcept);
                    try
                    {
                        SetAllocatedConnections(sessionId, null);
                    }
                    finally
                    {
                        SynchronizationUtility.MonitorExit(localAllocatedConnectionsCloseSavedConnectionsExcept);
                    }
                }
            }
            finally
            {
                SynchronizationUtility.MonitorExit(DataBase.m_AllAllocatedConnections);
            }
        }

        /// <summary>	Closes all opened data readers internal. </summary>
        ///
        /// <param name="databaseConnection">			   	The database connection. </param>
        internal static void CloseAllOpenedDataReadersInternal(DbConnection databaseConnection)
        {
            // With a null connection, every open reader in the session's list is closed. Otherwise
            // only the readers of entries holding that connection are closed, and every such entry
            // is visited. Entries and connections are left as they are.
            List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsCloseAllOpenedDataReaders = GetAllocatedConnections(DataBase.SessionId);
            if (databaseConnection == null)
            {
                SynchronizationUtility.MonitorEnter(localAllocatedConnectionsCloseAllOpenedDataReaders);
                try
                {
                    foreach (WritableTuplet<DbConnection, DbDataReader, string> t in localAllocatedConnectionsCloseAllOpenedDataReaders)
                    {
                        DbDataReader tempReader = t.Item2;
                        if (tempReader != null)
                        {
                            if (tempReader.IsClosed == false)
                            {
                                tempReader.Close();
                            }
                        }
                    }
                    // Returning inside try still runs the finally, which releases the lock.
                    return;
                }
                finally
                {
                    SynchronizationUtility.MonitorExit(localAllocatedConnectionsCloseAllOpenedDataReaders);
                }
            }
            SynchronizationUtility.MonitorEnter(localAllocatedConnectionsCloseAllOpenedDataReaders);
            try
            {
                // ReSharper disable once LocalVariableHidesMember
                foreach (WritableTuplet<DbConnection, DbDataReader, string> t in localAllocatedConnectionsCloseAllOpenedDataReaders)
                {
                    // Entries whose connection is not the argument, compared by reference, are
                    // skipped.
                    DbConnection tempConnection = t.Item1;
                    if (databaseConnection != tempConnection)
                    {
                        continue;
                    }
                    try
                    {
                        DbDataReader tempReader = t.Item2;
                        if (tempReader != null)
                        {
                            if (tempReader.IsClosed == false)
                            {
                                tempReader.Close();
                            }
                        }
                    }
                    catch (Exception)
                    {
                        throw;
                    }
                }
            }
            finally
            {
                SynchronizationUtility.MonitorExit(localAllocatedConnectionsCloseAllOpenedDataReaders);
            }
        }

        /// <summary>	Check the license internal. </summary>
        internal static void CheckLicense()
        {

        }

        /// <summary>	Closes the connection associated with data reader internal. </summary>
        ///
        /// <param name="dataReader">	The data reader. </param>
        internal static void CloseConnectionAssociatedWithDataReaderInternal(DbDataReader dataReader)
        {
            // A null reader changes nothing.
            if (dataReader == null)
            {
                return;
            }
            // The reader is closed before the lookup. Its entry is still found by reference even
            // though the reader is now closed.
            dataReader.Close();
            List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsCloseConnectionsAssociatedWithReader = GetAllocatedConnections(DataBase.SessionId);
            SynchronizationUtility.MonitorEnter(localAllocatedConnectionsCloseConnectionsAssociatedWithReader);
            try
            {
                for (int loopAllocatedConnectionsCloseConnectionsAssociatedWithReader = 0; loopAllocatedConnectionsCloseConnectionsAssociatedWithReader < localAllocatedConnectionsCloseConnectionsAssociatedWithReader.Count; loopAllocatedConnectionsCloseConnectionsAssociatedWithReader++)
                {
                    DbConnection tempConnectionCloseConnectionsAssociatedWithReader = localAllocatedConnectionsCloseConnectionsAssociatedWithReader[loopAllocatedConnectionsCloseConnectionsAssociatedWithReader].Item1;
                    // ReSharper disable once InvertIf
                    if (tempConnectionCloseConnectionsAssociatedWithReader != null && (localAllocatedConnectionsCloseConnectionsAssociatedWithReader[loopAllocatedConnectionsCloseConnectionsAssociatedWithReader].Item2 == dataReader))
                    {
                        // The entry is removed before the connection is disposed, because
                        // disposing removes an entry of that connection from this same list.
                        localAllocatedConnectionsCloseConnectionsAssociatedWithReader.RemoveAt(loopAllocatedConnectionsCloseConnectionsAssociatedWithReader);
                        // Only the first entry holding the reader is handled. The return still
                        // runs the finally, which releases the lock.
                        CloseOrDisposeConnectionInternal(tempConnectionCloseConnectionsAssociatedWithReader);
                        return;
                    }
                }
            }
            finally
            {
                SynchronizationUtility.MonitorExit(localAllocatedConnectionsCloseConnectionsAssociatedWithReader);
            }
        }

        /// <summary>	Adds a connection string to read to configuration file internal. </summary>
        ///
        /// <param name="configFilePath">			 	Full pathname of the configuration file. </param>
        /// <param name="connectionStringToRead">	The connection string to read. </param>
        /// <param name="connectionString">			 	The connection string. </param>
        /// <param name="providerName">				 	Name of the provider. </param>
        internal static void AddConnectionStringToReadToConfigFileInternal(string configFilePath, string connectionStringToRead, string connectionString, string providerName)
        {
            // Adds an add element with name, connectionString and providerName under
            // /configuration/connectionStrings in the given file, unless an entry with that name
            // already exists.
            XmlDocument configDocument = new XmlDocument();
            // A null resolver keeps Load from fetching external resources, such as DTDs or
            // entities, that the file refers to.
            configDocument.XmlResolver = null;
            configDocument.Load(configFilePath);
            XmlElement configurationXmlElement = (XmlElement)configDocument.SelectSingleNode("/configuration/connectionStrings");
            // Without a connectionStrings section nothing is written.
            if (configurationXmlElement != null)
            {
                XmlNodeList addXmlNodeList = configurationXmlElement.SelectNodes("add");
                bool alreadyPresentCheck = false;
                for (int i = 0; addXmlNodeList != null && i < addXmlNodeList.Count; i++)
                {
                    // Entries are matched by name only. An existing entry with the same name is
                    // left unchanged, even if its string or provider differ.
                    XmlAttributeCollection connectionStringList = addXmlNodeList[i].Attributes;
                    // ReSharper disable once PossibleNullReferenceException
                    if (connectionStringList != null && (connectionStringList["name"].Value == connectionStringToRead))
                    {
                        alreadyPresentCheck = true;
                        break;
                    }
                }
                if (!alreadyPresentCheck)
                {
                    XmlElement connectionStringXmlElement = configDocument.CreateElement("add");
                    // ReSharper disable once PossibleNullReferenceException
                    connectionStringXmlElement.Attributes.Append(configDocument.CreateAttribute("name"));
                    // ReSharper disable once PossibleNullReferenceException
                    connectionStringXmlElement.Attributes.Append(configDocument.CreateAttribute("connectionString"));
                    // ReSharper disable once PossibleNullReferenceException
                    connectionStringXmlElement.Attributes.Append(configDocument.CreateAttribute("providerName"));

                    // ReSharper disable once PossibleNullReferenceException
                    connectionStringXmlElement.Attributes["name"].Value = connectionStringToRead;
                    // ReSharper disable once PossibleNullReferenceException
                    connectionStringXmlElement.Attributes["connectionString"].Value = connectionString;
                    // ReSharper disable once PossibleNullReferenceException
                    connectionStringXmlElement.Attributes["providerName"].Value = providerName;

                    configurationXmlElement.AppendChild(connectionStringXmlElement);

                    // The file is saved only when an element was added.
                    configDocument.Save(configFilePath);
                }
            }

            // This is set even when nothing was written. Later lookups by this name read whatever
            // the config holds.
            DataBase.ConnectionStringToRead = connectionStringToRead;
        }

        /// <summary>	Do patch connection string internal. </summary>
        ///
        /// <param name="databaseConnection">	The database connection. </param>
        internal static void DoPatchConnectionStringInternal(DbConnection databaseConnection)
        {
            // Nothing happens for a null connection or when no patcher delegate is set.
            if (databaseConnection != null && ConnectionStringPatcher.PatchConnectionString != null)
            {
                // The patched string is always derived from DataBase.ConnectionString, not from
                // the connection's current string.
                string normalConnectionString = DataBase.ConnectionString.ConnectionString;
                string patchedConnectionString = ConnectionStringPatcher.PatchConnectionString(normalConnectionString);
                // With patching on, the connection is moved to the patched string. Otherwise it is
                // moved back to the normal string.
                if (DataBase.IsPatchingConnectionString)
                {
                    // An open connection whose string differs is closed or disposed through the
                    // usual path before its string is changed.
                    if (databaseConnection.State == ConnectionState.Open && databaseConnection.ConnectionString != patchedConnectionString)
                    {
                        CloseOrDisposeConnectionInternal(databaseConnection);
                    }
                    // The string is assigned only when the current one is non-null. A connection
                    // with a null string is left as it is.
                    if (databaseConnection.ConnectionString != null && databaseConnection.ConnectionString != patchedConnectionString)
                    {
                        databaseConnection.ConnectionString = patchedConnectionString;
                    }
                }
                else
                {
                    if (databaseConnection.State == ConnectionState.Open && databaseConnection.ConnectionString != normalConnectionString)
                    {
                        CloseOrDisposeConnectionInternal(databaseConnection);
                    }
                    if (databaseConnection.ConnectionString != null && databaseConnection.ConnectionString != normalConnectionString)
                    {
                        databaseConnection.ConnectionString = normalConnectionString;
                    }
                }
            }
        }

        /// <summary>	Converted to char. </summary>
        ///
        /// <param name="value">	The value. </param>
        ///
        /// <returns>	Value converted into a string usable in the to_char function of the database. </returns>
        internal static string ToCharInternal(object value)
        {
            // The runtime type of the value, or null for a null value, is what a custom provider
            // receives.
            Type tempValuetype = null;
            // ReSharper disable once RedundantCheckBeforeAssignment
            if (value != null)
            {
                tempValuetype = value.GetType();
            }
            string charStringToReturn;

            // A provider registered in AddedProviders with a custom value object supplies its own
            // prefix and suffix.
            if (DataBase.ProviderName != null && DataBase.AddedProviders.ContainsKey(DataBase.ProviderName) && DataBase.AddedProviders[DataBase.ProviderName].CustomValue != null)
            {
                // The flag passed to GetToChar is true only for a DateTime whose hour, minute or
                // second is not zero. A time with only milliseconds, and any non-DateTime value,
                // gives false.
                string toCharStartString;
                string toCharEndString;
                // ReSharper disable once PossibleNullReferenceException
                DataBase.AddedProviders[DataBase.ProviderName].CustomValue.GetToChar(tempValuetype, value != null && (value is DateTime && (((DateTime)value).Hour != 0 || ((DateTime)value).Minute != 0 || ((DateTime)value).Second != 0)), out toCharStartString, out toCharEndString);
                // ReSharper disable once PossibleNullReferenceException
                charStringToReturn = toCharStartString + Convert.ToString(value, DataBase.m_DateCulture) + toCharEndString;
                // The value is formatted with m_DateCulture and placed between the prefix and
                // suffix, with no quoting or escaping here.
                return charStringToReturn;
            }
            // ReSharper disable once UseStringInterpolation
            if (DataBase.ProviderName == "System.Data.SqlClient")
            {
                // For SqlClient, commas are stripped and single quotes doubled inside the literal.
                // For example, text a'b,c becomes convert(varchar(20),'a''bc',120). Style 120 is
                // the SQL Server style yyyy-mm-dd hh:mi:ss.
                charStringToReturn = "convert(varchar(20),'" + Convert.ToString(value, DataBase.m_DateCulture).Replace(",", "").Replace("'", "''") + "',120)";
                return charStringToReturn;
            }
            // For any other provider, the formatted value goes into the cast without quotes.
            charStringToReturn = "cast(" + Convert.ToString(value, DataBase.m_DateCulture) + " as varchar(20))";
            return charStringToReturn;
        }

        /// <summary>	To the database date. </summary>
        ///
        /// <param name="value">	The value. </param>
        ///
        /// <returns>	Value converted into a string usable in the to_date function of the database. </returns>
        internal static string ToDateInternal(object value)
        {
            Type tempValuetype = null;
            // ReSharper disable once RedundantCheckBeforeAssignment
            if (value != null)
            {
                tempValuetype = value.GetType();
            }
            string dateStringToReturn;
            if (DataBase.ProviderName != null && DataBase.AddedProviders.ContainsKey(DataBase.ProviderName) && DataBase.AddedProviders[DataBase.ProviderName].CustomValue != null)
            {
                // Same scheme as ToCharInternal, but it calls GetToDate and converts to datetime
                // instead of varchar(20).
                string toDateStartString;
                string toDateEndString;
                // ReSharper disable once PossibleNullReferenceException
                DataBase.AddedProviders[DataBase.ProviderName].CustomValue.GetToDate(tempValuetype, value != null && (value is DateTime && (((DateTime)value).Hour != 0 || ((DateTime)value).Minute != 0 || ((DateTime)value).Second != 0)), out toDateStartString, out toDateEndString);
                // ReSharper disable once UseStringInterpolation
                dateStringToReturn = toDateStartString + Convert.ToString(value, DataBase.m_DateCulture) + toDateEndString;
                return dateStringToReturn;
            }
            // ReSharper disable once ConvertIfStatementToReturnStatement
            if (DataBase.ProviderName == "System.Data.SqlClient")
            {
                // ReSharper disable once UseStringInterpolation
                dateStringToReturn = "convert(datetime,'" + Convert.ToString(value, DataBase.m_DateCulture).Replace(",", "").Replace("'", "''") + "',120)";
                // Same comma stripping and quote doubling as in ToCharInternal, with style 120
                // read back into a datetime.
                return dateStringToReturn;
            }
            // ReSharper disable once UseStringInterpolation
            dateStringToReturn = "cast(" + Convert.ToString(value, DataBase.m_DateCulture) + " as datetime)";
            // For any other provider, the formatted value goes into the cast to datetime without
            // quotes.
            return dateStringToReturn;
        }

        /// <summary>	Database schema. </summary>
        ///
        /// <param name="schemaName">	Name of the schema. </param>
        ///
        /// <returns>	A Data Table. </returns>
        internal static DataTable DatabaseSchema(string schemaName)
        {
            // This is a separate connection from the provider factory and is never registered in a
            // session list.
            DbConnection connection = DataBase.Factory.CreateConnection();
            DataTable schemaTable = null;
            if (connection != null)
            {
                connection.ConnectionString = GetActualConnectionString();
                connection.Open();

                // GetSchema returns the metadata collection named by schemaName for the open
                // connection.
                schemaTable = connection.GetSchema(schemaName);

                // The connection goes through the usual close-or-dispose path. It was never
                // registered, so the list removal on the dispose path finds no entry.
                CloseOrDisposeConnectionInternal(connection);
            }
            return schemaTable;
        }

        /// <summary>	Gets the allocated connections. </summary>
        ///
        /// <param name="sessionId">	Identifier for the session. </param>
        ///
        /// <returns>	The allocated connections. </returns>
        internal static List<WritableTuplet<DbConnection, DbDataReader, string>> GetAllocatedConnections(string sessionId)
        {
            // The session's list is created lazily the first time its application slot is empty.
            if (HttpContextInternal.Application["Connections_" + sessionId + "GetAllocatedConnections"] == null)
            {
                SynchronizationUtility.MonitorEnter(DataBase.m_AllAllocatedConnections);
                try
                {
                    List<WritableTuplet<DbConnection, DbDataReader, string>> _allocatedConnections = new List<WritableTuplet<DbConnection, DbDataReader, string>>();
                    // Dictionary.Add throws if the session id is already a key, so the dictionary
                    // entry must be removed before the slot is cleared.
                    DataBase.m_AllAllocatedConnections.Add(sessionId, _allocatedConnections);
                    SetAllocatedConnections(sessionId, _allocatedConnections);
                }
                finally
                {
                    SynchronizationUtility.MonitorExit(DataBase.m_AllAllocatedConnections);
                }

            }
            // The list is read back from the application slot. A caller always receives the
            // instance stored there.
            return (List<WritableTuplet<DbConnection, DbDataReader, string>>)HttpContextInternal.Application["Connections_" + sessionId + "GetAllocatedConnections"];
        }

        /// <summary>	Check if data reader is attached to connection internal. </summary>
        ///
        /// <param name="databaseConnection">	The database connection. </param>
        ///
        /// <returns>	true if it succeeds, false if it fails. </returns>
        internal static bool CheckIfDataReaderIsAttachedToConnectionInternal(DbConnection databaseConnection)
        {
            // When connections close together with their readers, the method returns false at
            // once.
            if (DataBase.CloseConnectionWhenDataReaderCloses)
            {
                return false;
            }
            bool returnValue = false;
            int index = AllocatedConnectionsContainsConnection(databaseConnection);
            List<WritableTuplet<DbConnection, DbDataReader, string>> localAllocatedConnectionsCheckDataReaderIsAttachedToConnection = GetAllocatedConnections(DataBase.SessionId);
            // The result is true only when the connection is registered and its entry's reader is
            // still open.
            if (index >= 0 && localAllocatedConnectionsCheckDataReaderIsAttachedToConnection[index].Item2 != null && !localAllocatedConnectionsCheckDataReaderIsAttachedToConnection[index].Item2.IsClosed)
            {
                DbCommand commandToClose;
                DbConnection connectionToClose;
                // The outputs are discarded. The call's effect is to register a saved or new
                // connection in the session's list, through AllocatedConnectionsAddOrSet, and to
                // create a command.
                InitializeConnectionCommandInternal(out connectionToClose, out commandToClose);
                returnValue = true;
            }
            return returnValue;
        }

        /// <summary>	Closes all saved connections internal. </summary>
        internal static void CloseAllSavedConnectionsInternal()
        {
            SynchronizationUtility.MonitorEnter(DataBase.m_AllAllocatedConnections);
            try
            {
                // The key count is reread on every pass, because CloseSavedConnectionsInternal
                // removes keys from this dictionary.
                for (int loopDictionaryKeys = 0; loopDictionaryKeys < DataBase.m_AllAllocatedConnections.Keys.Count; loopDictionaryKeys++)
                {
                    // A fresh enumerator is built on every pass and advanced loopDictionaryKeys +
                    // 1 times to reach the key at that position. Changing the dictionary would
                    // invalidate a single enumerator kept across passes.
                    Dictionary<string, List<WritableTuplet<DbConnection, DbDataReader, string>>>.KeyCollection.Enumerator enumerator = DataBase.m_AllAllocatedConnections.Keys.GetEnumerator();
                    for (int move = 0; move <= loopDictionaryKeys; move++)
                    {
                        enumerator.MoveNext();
                    }
                    CloseSavedConnectionsInternal(enumerator.Current);
                }
            }
            finally
            {
                SynchronizationUtility.MonitorExit(DataBase.m_AllAllocatedConnections);
            }
        }

        /// <summary>	Gets the provider internal. </summary>
        ///
        /// <param name="connectionStringNameToReadForProvider">	Name of the connection string to read for
        ///  provider. </param>
        ///
        /// <returns>	The provider internal. </returns>
        internal static string GetProviderInternal(string connectionStringNameToReadForProvider)
        {
            // The provider is resolved in order: the configured ConnectionString object, then the
            // named config entry, then the namespace of the saved connection's type, and otherwise
            // null.
            if (DataBase.ConnectionString != null)
            {
                return DataBase.ConnectionString.ProviderName;
            }
            if (ConfigurationManager.ConnectionStrings[connectionStringNameToReadForProvider] != null)
            {
                return ConfigurationManager.ConnectionStrings[connectionStringNameToReadForProvider].ProviderName;
            }
            // Each call to GetSavedConnectionDontOpenInternal can clear readers and change
            // connection strings in the session's list, and it is called twice here.
            if (GetSavedConnectionDontOpenInternal(DataBase.SessionId) != null)
            {
                // ReSharper disable once PossibleNullReferenceException
                return GetSavedConnectionDontOpenInternal(DataBase.SessionId).GetType().Namespace;
            }
            return null;
        }

        /// <summary>	Initializes the connection command internal. </summary>
        ///
        /// <param name="databaseConnection">	The connection. </param>
        /// <param name="databaseCommand">   	The command. </param>
        internal static void InitializeConnectionCommandInternal(out DbConnection databaseConnection, out DbCommand databaseCommand)
        {
            // With close-on-reader-close, every command gets a new connection. Otherwise the
            // session's reusable connection is preferred, and a new one is made only when there is
            // none.
            if (DataBase.CloseConnectionWhenDataReaderCloses)
            {
                databaseConnection = LowLevelGetter.GetNewConnection();
            }
            else
            {
                databaseConnection = GetSavedConnectionDontOpenInternal(DataBase.SessionId);
                if (databaseConnection == null)
                {
                    databaseConnection = LowLevelGetter.GetNewConnection();
                }
            }
            // The connection is registered with no reader and with DataBase.ConnectionString's
            // string, so DataBase.ConnectionString must be non-null here. This throws if the entry
            // found still has an open reader.
            AllocatedConnectionsAddOrSet(databaseConnection, null, DataBase.ConnectionString.ConnectionString);
            // ReSharper disable once RedundantCheckBeforeAssignment
            databaseCommand = DataBase.Factory.CreateCommand();
            // If the factory returns no command, the out command is null and none of the settings
            // below are applied.
            if (databaseCommand != null)
            {
                // Commands join the current transaction and use the configured timeout.
                databaseCommand.Transaction = DataBase.CurrentTransaction;
                databaseCommand.CommandTimeout = DataBase.CommandTimeOut;
                databaseCommand.Connection = databaseConnection;
            }
        }

        /// <summary>	Factories by provider name internal. </summary>
        ///
        /// <param name="connectionStringNameToReadForProvider">	Name of the connection string to read for provider. </param>
        ///
        /// <returns>	A DbProviderFactory. </returns>
        internal static DbProviderFactory FactoryByProviderName(string connectionStringNameToReadForProvider)
        {
            // The factory cache is created lazily the first time it is needed.
            if (DataBase.m_Factories == null)
            {
                // ReSharper disable once RedundantCheckBeforeAssignment
                DataBase.m_Factories = new Dictionary<string, DbProviderFactory>();
            }
            string tempProvider = GetProviderInternal(connectionStringNameToReadForProvider);
            // An explicit ConnectionString's provider takes precedence over the one resolved
            // above.
            if (DataBase.ConnectionString != null)
            {
                tempProvider = DataBase.ConnectionString.ProviderName;
            }
            // With no provider name resolved, there is no factory to look up, and null is
            // returned.
            if (tempProvider == null)
            {
                return null;
            }
            return GetFactoryByProviderNameInternal(tempProvider);
        }

        /// <summary>	Gets factory by provider name internal. </summary>
        ///
        /// <param name="provider">	The provider. </param>
        ///
        /// <returns>	The factory by provider name internal. </returns>
        internal static DbProviderFactory GetFactoryByProviderNameInternal(string provider)
        {
            // Factories are cached per provider name. DbProviderFactories.GetFactory throws for a
            // provider name that is not registered, and then nothing is cached.
            SynchronizationUtility.MonitorEnter(DataBase.m_Factories);
            try
            {
                if (DataBase.m_Factories.ContainsKey(provider) == false)
                {
                    DataBase.m_Factories.Add(provider, DbProviderFactories.GetFactory(provider));
                }
            }
            finally
            {
                SynchronizationUtility.MonitorExit(DataBase.m_Factories);
            }

            // ReSharper disable once RedundantCheckBeforeAssignment
            return DataBase.m_Factories[provider];
        }

        /// <summary>	Filter command internal. </summary>
        ///
        /// <param name="commandText">	The command text. </param>
        ///
        /// <returns>	A string. </returns>
        internal static string FilterCommandInternal(string commandText)
        {
            // Without an AddWhereToCommandText delegate the text is returned unchanged.
            if (DataBase.AddWhereToCommandText != null)
            {
                bool selectCommandTypeInternalFilter;
                bool insertCommandTypeInternalFilter;
                bool updateCommandTypeInternalFilter;
                // The text is first classified as a delete, select, insert or update command, and
                // those flags are passed to the delegate.
                bool deleteAsWholeCommandTypeInternalFilter;
                // ReSharper disable once RedundantBoolCompare
                DataAccess.Utility.CommandTypeDiscoverer.DiscoverCommandType(commandText, CommandType.Text, out deleteAsWholeCommandTypeInternalFilter, out selectCommandTypeInternalFilter, out insertCommandTypeInternalFilter, out updateCommandTypeInternalFilter);
                // DiscoverCommandType returns the delete flag first, and the delegate takes the
                // flags in the order delete, select, insert, update.
                return DataBase.AddWhereToCommandText.Invoke(commandText, deleteAsWholeCommandTypeInternalFilter, selectCommandTypeInternalFilter, insertCommandTypeInternalFilter, updateCommandTypeInternalFilter);
            }
            return commandText;
        }

        /// <summary>	Closes one time connection internal. </summary>
        internal static void CloseOneTimeConnectionInternal()
        {
            // The property is read once into a local, so the close and the removal act on the same
            // object.
            DbConnection localOneTimeConnection = DataBase.OneTimeConnection;
            if (localOneTimeConnection != null)
            {
                // The connection is closed or disposed first and then unregistered from the
                // session's list.
                CloseOrDisposeConnectionInternal(localOneTimeConnection);
                AllocatedConnectionsRemove(localOneTimeConnection);
            }
        }
    }
}
