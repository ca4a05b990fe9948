/*
 * Tracks one transaction in DataBase.CurrentTransaction on the current session's saved connection.
 * BeginTran returns an existing transaction instead of nesting, so repeated calls share it, and
 * the first CommitTran or RollbackTran ends it. Both end methods act only when the stored
 * transaction's connection is the session's saved connection object, and clear the stored
 * transaction either way.
 */
using System.Data.Common;
using DataLibrary.DataAccess.Internal;

namespace DataLibrary.DataAccess.Utility
{
    public class TransactionUtility
    {
        public static DbTransaction BeginTran()
        {
            if (DataBase.CurrentTransaction != null)
            {
                return DataBase.CurrentTransaction;
            }

            DbConnection conn = InternalDataBaseUtility.GetSavedConnectionDontOpenInternal(DataBase.SessionId);

            // The saved connection is fetched without opening, so it is opened here because
            // BeginTransaction needs an open connection.
            if (conn.State != System.Data.ConnectionState.Open)
            {
                conn.Open();
            }

            DataBase.CurrentTransaction = conn.BeginTransaction();

            return DataBase.CurrentTransaction;
        }

        public static void CommitTran()
        {
            // For security check we're not using a transaction
            // created in another session
            if (DataBase.CurrentTransaction != null && DataBase.CurrentTransaction.Connection == InternalDataBaseUtility.GetSavedConnectionDontOpenInternal(DataBase.SessionId) )
            {
                DataBase.CurrentTransaction.Commit();
            }
            DataBase.CurrentTransaction = null;
        }

        public static void RollbackTran()
        {
            // For security check we're not using a transaction
            // created in another session

            if (DataBase.CurrentTransaction != null && DataBase.CurrentTransaction.Connection == InternalDataBaseUtility.GetSavedConnectionDontOpenInternal(DataBase.SessionId))
            {
                DataBase.CurrentTransaction.Rollback();
            }
            DataBase.CurrentTransaction = null;
        }
    }
}
