/*
 * Scopes a transaction on a connection using plain SQL statements. The constructor issues BEGIN
 * TRANSACTION, and isCompleted is false only while a transaction is open, so Commit and Rollback
 * each act once and are no-ops afterwards. If BEGIN fails, the error is ignored and the block does
 * nothing. Dispose rolls back whatever was not committed, so the intended order is a using block
 * with Commit as its last step.
 */
using System;
using System.Data;

namespace DataImportExport
{
    class TransactionBlock:IDisposable
    {
        private IDbCommand cmd;
        private bool isCompleted;

        public TransactionBlock(IDbConnection conn)
        {
            cmd = conn.CreateCommand();
            cmd.CommandType = CommandType.Text;
            isCompleted = true;
            this.BeginTransaction();
        }

        private void BeginTransaction()
        {
            if (isCompleted)
            {
                try
                {
                    cmd.CommandText = "BEGIN TRANSACTION";
                    cmd.ExecuteNonQuery();
                    isCompleted = false;
                }
                catch (Exception)
                {
                    //忽略，不支持
                }
            }
        }

        public void Commit()
        {
            if (!isCompleted)
            {
                cmd.CommandText = "COMMIT TRANSACTION";
                cmd.ExecuteNonQuery();
                isCompleted = true;
            }
        }

        public void Rollback()
        {
            if (!isCompleted)
            {
                cmd.CommandText = "ROLLBACK TRANSACTION";
                cmd.ExecuteNonQuery();
                isCompleted = true;
            }
        }


        #region IDisposable 成员

        public void Dispose()
        {
            // After Commit this rollback is a no-op, so disposing a committed block keeps the
            // work.
            this.Rollback();
            cmd.Dispose();
        }

        #endregion
    }
}
