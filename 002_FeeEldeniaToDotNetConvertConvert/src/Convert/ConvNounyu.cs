/*
 * Converts rows of an 18-column CSV of monthly figures into SQL INSERT statements, and deletes the
 * current year's rows from the target table. DBDelete opens its own SQLite connection to
 * ClsStaticDB.StaticDB and runs a single DELETE inside a transaction. CreateSQL derives an era
 * name and a western year from the year column and appends the remaining columns in header order.
 * ThroughCondition rejects rows whose year is empty. The table name and alias come from the
 * parameter object given to the constructor.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Ini;
using FeeEldeniaToDotNetConvert.Lib;
using System;
using System.Data.SQLite;
using System.Text;
using System.Windows.Forms;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 納入生徒数で使用するConvertクラス
    /// </summary>
    public class ConvNounyu : AbstractConvert
    {
        public ConvNounyu(ClsParameter param) : base(param) { }

        /// <summary>
        /// Deletes rows whose Seireki equals the value from GetTodaySeirekiNendo(true), except rows
        /// with Gakunen 9. If that value is N, a row with Seireki N and Gakunen 9 stays, a row with
        /// Seireki N and Gakunen 1 goes, and rows of other years are untouched. Returns false after
        /// an error box if any step throws.
        /// </summary>
        protected override bool DBDelete()
        {
            int todaySeireki = ClsCommon.GetTodaySeirekiNendo(true);
            string sql = "Delete from " + _param.TableName;
            sql = sql + " where Gakunen <> 9 and Seireki=" + todaySeireki;

            bool result = true;

            // The SQL is given to the constructor and again to UPDATE_Tran. Once the connection is
            // set on pConn, Open, CreateCommand, Begin, UPDATE_Tran and Commit run in that order.
            ClsDbSql cls = new ClsDbSql(sql);

            // データベースの生成
            using (SQLiteConnection aConnection = new SQLiteConnection())
            {

                try
                {
                    aConnection.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;

                    cls.pConn = aConnection;   // connection

                    // SQL文の実行
                    cls.Open();

                    // 空のオブジェクトを生成
                    cls.CreateCommand();

                    // 排他制御をかけたトランザクションを開始する
                    cls.Begin();

                    cls.UPDATE_Tran(sql);

                    //// トランザクションを確定する
                    cls.Commit();

                }
                catch (Exception e)
                {
                    // Commit is skipped when an earlier step throws, and the alias names the table
                    // in the error text.
                    result = false;
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + e.Message, "エラー",
                   MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    // Close runs in every case, before the using block disposes the connection.
                    cls.Close();
                }
            }

            return result;
        }

        protected override void CreateColumn()
        {
            // There are eighteen header entries. CreateSQL reads positions 0 to 17, with the
            // month amounts starting at position 3.
            this.columns = new string[] {
                "年度", "学科", "授業料",  "4",   "5",   "6",   "7",   "8",   "9",   "10",  "11",  "12",  "1",   "2",   "3", "私費合計", "FLAG", "キー"
            };
        }

        /// <summary>
        /// Seireki here is the western calendar year of the date built from the fixed month "04"
        /// and day "02". It is taken straight from the converted date, not passed through
        /// GetSeirekiNendo, and it is the column DBDelete matches against the current fiscal year.
        /// Column names and values pair by position.
        /// </summary>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            int nendo;
            // A non-numeric year leaves nendo at 0, since ThroughCondition only rejects an empty
            // year.
            int.TryParse(line[0], out nendo);
            var gengo = ClsCommon.GetTaisyoGengoShortName(nendo);
            var gengoSeireki = ClsCommon.WarekiToSeireki(ClsCommon.GetShortNameToGengo(gengo) + line[0] + "年" + "04" + "月" + "02" + "日");
            var seiYear = gengoSeireki.Year;

            StringBuilder _sb = new StringBuilder();
            _sb.Append("Insert into " + this._param.TableName + " ( ");
            _sb.Append(" Gengo ");
            _sb.Append(" ,Nendo ");
            _sb.Append(" ,Seireki ");
            _sb.Append(" ,Gakunen ");
            _sb.Append(" ,Fee ");
            _sb.Append(" ,Fee04 ");
            _sb.Append(" ,Fee05 ");
            _sb.Append(" ,Fee06 ");
            _sb.Append(" ,Fee07 ");
            _sb.Append(" ,Fee08 ");
            _sb.Append(" ,Fee09 ");
            _sb.Append(" ,Fee10 ");
            _sb.Append(" ,Fee11 ");
            _sb.Append(" ,Fee12 ");
            _sb.Append(" ,Fee01 ");
            _sb.Append(" ,Fee02 ");
            _sb.Append(" ,Fee03 ");
            _sb.Append(" ,SUM ");
            _sb.Append(" ,Flag ");
            _sb.Append(" ,Key ");
            _sb.Append("    )Values( ");

            /* 項目 */
            _sb.Append(ClsDbSql.SqlEescape(gengo)); // 元号
            _sb.Append("," + nendo);
            _sb.Append("," + seiYear); // 西暦
            // Gakunen takes position 1, which the column list labels 学科. This is the value the
            // delete's Gakunen <> 9 test checks.
            _sb.Append("," + ClsCommon.StrToInt(line[1])); // 学年
            // Position 2 goes into Fee.
            _sb.Append("," + ClsCommon.StrToInt(line[2]));
            _sb.Append("," + ClsCommon.StrToInt(line[3]));// 4
            _sb.Append("," + ClsCommon.StrToInt(line[4])); // 5
            _sb.Append("," + ClsCommon.StrToInt(line[5])); // 6
            _sb.Append("," + ClsCommon.StrToInt(line[6])); // 7
            _sb.Append("," + ClsCommon.StrToInt(line[7])); // 8
            _sb.Append("," + ClsCommon.StrToInt(line[8])); // 9
            _sb.Append("," + ClsCommon.StrToInt(line[9])); // 10
            _sb.Append("," + ClsCommon.StrToInt(line[10])); // 11 
            _sb.Append("," + ClsCommon.StrToInt(line[11])); // 12
            _sb.Append("," + ClsCommon.StrToInt(line[12])); // 1
            _sb.Append("," + ClsCommon.StrToInt(line[13])); // 2
            _sb.Append("," + ClsCommon.StrToInt(line[14])); // 3
            // Position 15 goes into SUM as it stands in the CSV; no total is worked out from the
            // monthly columns.
            _sb.Append("," + ClsCommon.StrToInt(line[15])); // 私費
            _sb.Append("," + ClsCommon.NullOrInt(line[16])); // Flag
            _sb.Append("," + ClsCommon.NullOrInt(line[17])); // キー
            _sb.Append(")");

            return _sb.ToString();
        }

        /// <summary>
        /// Returns true with a message in throughMsg only when the year is the empty string. No
        /// other column is checked.
        /// </summary>
        protected override bool ThroughCondition(string[] line)
        {
            if (line[0] == "") {
                this.throughMsg = "納入生徒数：年度が入っていません。";
                return true;
            }
            return false;
        }
    }
}
