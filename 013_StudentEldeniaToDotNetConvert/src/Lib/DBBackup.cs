namespace StudentEldeniaToDotNetConvert.Lib
{
    /// <summary>
    /// DBファイルのバックアップ（009 の ClsDBBackup）
    /// </summary>
    public class DBBackup : PrjStudent.Lib.ClsDBBackup
    {
        public DBBackup(string dbFileName) : base(dbFileName) { }
    }
}
