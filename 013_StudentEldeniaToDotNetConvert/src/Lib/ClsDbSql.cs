/*
 * Adds transactional execution on the base connection pConn, used in the order Open,
 * CreateCommand, Begin, any number of UPDATE_Tran calls, Commit, then Close.
 */
using System.Data.SQLite;

namespace StudentEldeniaToDotNetConvert.Lib
{
    /// <summary>
    /// 009 の ClsDbSql に、変換処理が使うトランザクション付きの実行を加えたもの。
    /// </summary>
    internal class ClsDbSql : PrjStudent.Lib.ClsDbSql
    {
        private SQLiteCommand _command;
        private SQLiteTransaction _transaction;

        public ClsDbSql() { }

        public ClsDbSql(string sqlcmd) : base(sqlcmd) { }

        public void Open()
        {
            pConn.Open();
        }

        public void CreateCommand()
        {
            // Begin and UPDATE_Tran both use this command, so it must exist first.
            _command = pConn.CreateCommand();
        }

        public void Begin()
        {
            _transaction = pConn.BeginTransaction();
            _command.Transaction = _transaction;
        }

        public int UPDATE_Tran(string sql, params SQLiteParameter[] parameters)
        {
            _command.CommandText = sql;
            // Clearing stops the previous statement's parameters from carrying over; the return
            // value is the number of affected rows.
            _command.Parameters.Clear();
            _command.Parameters.AddRange(parameters);
            return _command.ExecuteNonQuery();
        }

        public void Commit()
        {
            _transaction.Commit();
            _transaction = null;
        }

        public void Close()
        {
            // A transaction that was never committed is rolled back when it is disposed.
            _transaction?.Dispose();
            _command?.Dispose();
            pConn?.Close();
        }
    }
}
