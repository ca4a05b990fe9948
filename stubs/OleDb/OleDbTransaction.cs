// Stand-in for System.Data.OleDb.OleDbTransaction: an SQLite transaction on the connection's database.
using System.Data.Common;
using Microsoft.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbTransaction : DbTransaction
    {
        private OleDbConnection connection;
        private readonly IsolationLevel isolationLevel;

        internal OleDbTransaction(OleDbConnection connection, SqliteTransaction inner, IsolationLevel isolationLevel)
        {
            this.connection = connection;
            Inner = inner;
            this.isolationLevel = isolationLevel == IsolationLevel.Unspecified ? IsolationLevel.ReadCommitted : isolationLevel;
        }

        internal SqliteTransaction Inner { get; private set; }

        public new OleDbConnection Connection { get { return connection; } }

        protected override DbConnection DbConnection { get { return connection; } }

        public override IsolationLevel IsolationLevel { get { return isolationLevel; } }

        public override void Commit()
        {
            Finish().Commit();
        }

        public override void Rollback()
        {
            Finish().Rollback();
        }

        private SqliteTransaction Finish()
        {
            if (Inner == null)
                throw new InvalidOperationException("This OleDbTransaction has completed; it is no longer usable.");
            var inner = Inner;
            Inner = null;
            if (connection.Transaction == this)
                connection.Transaction = null;
            return inner;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && Inner != null)
                Rollback();
            base.Dispose(disposing);
        }
    }
}
