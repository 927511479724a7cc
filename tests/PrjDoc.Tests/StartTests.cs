using System;
using System.IO;
using PrjDoc.DB;
using Xunit;

namespace PrjDoc.Tests
{
    public class StartTests
    {
        [Fact]
        public void ANewDatabasePassesTheCheckAndAnotherDatabaseDoesNot()
        {
            string file = Ui.NewDB();
            Assert.True(ClsDB.DB_Check(file));

            string other = Path.Combine(Path.GetTempPath(), "other-" + Guid.NewGuid().ToString("N") + ".db");
            System.Data.SQLite.SQLiteConnection.CreateFile(other);
            ClsDB.ExecuteNonQuery(new[] { "CREATE TABLE 文書 (年度 INTEGER)", "CREATE TABLE 配布先 (ID INTEGER)" }, other);
            Assert.False(ClsDB.DB_Check(other));
            Assert.False(ClsDB.DB_Check(other + ".missing"));
        }
    }
}
