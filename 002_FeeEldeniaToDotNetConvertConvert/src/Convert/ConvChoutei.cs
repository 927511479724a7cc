using System.Data.SQLite;
using System.Windows.Forms;
using NorriTra.CSV;
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Lib;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 今年度用調定表（過年度用 ConvChouteiL と同じ欄で、今年度の行を入れ替える）
    /// </summary>
    public class ConvChoutei : ConvChouteiL
    {
        public ConvChoutei(ClsParameter param) : base(param)
        {
            _parameters = new[] { new SQLiteParameter("@Seireki", ClsCommon.GetTodaySeirekiNendo(true)) };
        }

        protected override void CsvReader()
        {
            _dataList = ClsCsv.FileReadEx(_param.CsvPathAndFileName, true);
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            // 西暦年を前年度から今年度（@Seireki）にする
            return base.CreateSQL(line, index).Replace("Values( " + ClsCommon.GetTodaySeirekiNendo(false), "Values( @Seireki");
        }

        protected override bool DBDelete()
        {
            string sql = "Delete from " + _param.TableName + " where Seireki = @Seireki";
            ClsDbSql cDbSql = new ClsDbSql(sql);
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + Ini.ClsStaticDB.StaticDB))
            {
                try
                {
                    cDbSql.pConn = conn;
                    cDbSql.Open();
                    cDbSql.CreateCommand();
                    cDbSql.Begin();
                    cDbSql.UPDATE_Tran(sql, _parameters);
                    cDbSql.Commit();
                    return true;
                }
                catch (System.Exception ex)
                {
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
                finally
                {
                    cDbSql.Close();
                }
            }
        }
    }
}
