/*
 * Loads the previous-year student register CSV into the SQLite table named by _param.TableName.
 * DBDelete removes every row whose Seireki is below today's computed year and then stores the next
 * free No in _maxId. CreateSQL stamps each row with the era, Japanese year and western year of the
 * date one year before today, uses _maxId for No, and reshapes the transfer date and the line[18]
 * value. ThroughCondition skips rows without a student code.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Ini;
using FeeEldeniaToDotNetConvert.Lib;
using System;
using System.Data;
using System.Data.SQLite;
using System.Text;
using System.Windows.Forms;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 過年度生徒台帳ファイル変換クラス
    /// </summary>
    public class ConvSeitoDaicyoL : AbstractConvert
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="param">パラメータクラス</param>
        public ConvSeitoDaicyoL(ClsParameter param)
            : base(param)
        {
        }

        /// <summary>
        /// 列名配列作成
        /// </summary>
        protected override void CreateColumn()
        {

            //マスタ名　西暦年、生徒No
            columns = new string[] { "番号", "生徒CD", "在学CD", "学科名", "学年", "クラス", "出席番号", "生徒氏名", "ふりがな", "郵便番号", "保護者住所", "電話番号", "保護者氏名", "出身中学", "ﾀｯｸ", "ＦＬＡＧ", "整列順", "学科CD", "クラスCD", "停止月", "異動年月日" };
        }

        /// <summary>
        /// 行からSQLを作成
        /// </summary>
        /// <param name="line">CSVの行</param>
        /// <param name="index">index行目</param>
        /// <returns></returns>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            //今日の、日付
            DateTime today = DateTime.Today;
            //日付を１年減算
            today = today.AddYears(-1);
            // The shifted date is formatted as text once, and all three year helpers below read
            // that same string.
            string strDate = today.ToString("yyyy/MM/dd");

            //今日の和暦年(前年度分)
            int year = ClsCommon.GetWarekiNendo(strDate);
            //今日の元号(前年度分)
            string gengo = ClsCommon.GetTodayGengoShortName(strDate);
            //今年の西暦年度(前年度分) 
            int nendo = ClsCommon.GetSeirekiNendo(strDate);

            //異動年月日
            string StrTmp = "";
            // line[20] is read unconditionally, so rows must have at least twenty-one cells.
            string IdoYMD = line[20];
            if (IdoYMD != "")
            {
                // Exactly one space is required, and then the part before it goes to GetYmd. Any
                // other shape leaves StrTmp empty.
                string[] strs = IdoYMD.Split(' ');
                if (strs.Length == 2)
                {
                    StrTmp = ClsCommon.GetYmd(strs[0]);
                }
            }
            //停止月
            string strTeishiTuki = "";
            // Single characters are padded with a leading space, so "7" becomes " 7". Longer or
            // empty values pass through unchanged.
            if (line[18].Length == 1)
            {
                strTeishiTuki = " " + line[18];
            }
            else
            {
                strTeishiTuki = line[18];
            }
            //insert文作成
            System.Text.StringBuilder sql = new System.Text.StringBuilder();
            // Column names and values are paired only by position. By that pairing the padded
            // line[18] value fills ClassCD, line[19] fills TeishiTuki, and StrTmp fills IdoYMD.
            sql.Append("Insert into " + _param.TableName + " ( ");
            sql.Append("  Gengo ");	//元号
            sql.Append(" ,Nendo ");	//年度
            sql.Append(" ,Seireki ");	//西暦年度	今年
            sql.Append(" ,No ");	//生徒NO	AUTO
            sql.Append(" ,StudentCD ");	//生徒CD	○○○○○
            sql.Append(" ,ZaigakuCD ");	//在学CD	01234567
            sql.Append(" ,Gakka ");	//学科	普通科
            sql.Append(" ,Gakunen ");	//学年	9（過年度）2
            sql.Append(" ,Class ");	//クラス	△組
            sql.Append(" ,SyussekiNo ");	//出席番号
            sql.Append(" ,Name ");	//生徒氏名
            sql.Append(" ,Namekana ");	//生徒ふりがな
            sql.Append(" ,Post ");	//郵便番号
            sql.Append(" ,ParentAddres ");	//保護者住所
            sql.Append(" ,Phone ");	//電話番号
            sql.Append(" ,ParentName ");	//保護者氏名
            sql.Append(" ,SyussinCyugaku ");	//出身中学
            sql.Append(" ,Tac ");	//ﾀｯｸ
            sql.Append(" ,Flag ");	//ＦＬＡＧ 1:卒業 2:退学 3: 転学　4:留年
            sql.Append(" ,SeiretuJun ");	//整列順	任意の数字
            sql.Append(" ,GakkaCD ");	//学科CD	SEED暫定の学科CD
            sql.Append(" ,ClassCD ");	//クラスCD	SEED暫定のクラスCD
            sql.Append(" ,TeishiTuki ");	//停止月	無い場合は何も入れない
            sql.Append(" ,IdoYMD ");	//異動年月日	YYYYMMDD
            sql.Append("    )Values( ");
            // The era, Nendo and Seireki all come from the date one year back, not from the CSV,
            // so they are identical for every row of a run.
            sql.Append(ClsDbSql.SqlEescape(gengo));
            sql.Append("," + year);
            sql.Append("," + nendo);
            // _maxId is not changed here. In this class only DBDelete sets it, from GetMaxNo, and
            // line[0] is not used.
            sql.Append("," + _maxId);
            sql.Append("," + ClsDbSql.SqlEescape(line[1]));
            sql.Append("," + ClsDbSql.SqlEescape(line[2]));
            sql.Append("," + ClsDbSql.SqlEescape(line[3]));
            // Grade and attendance number use StrToInt, while codes, names, address and phone are
            // escaped as text.
            sql.Append("," + ClsCommon.StrToInt(line[4]));
            sql.Append("," + ClsDbSql.SqlEescape(line[5]));
            sql.Append("," + ClsCommon.StrToInt(line[6]));
            sql.Append("," + ClsDbSql.SqlEescape(line[7]));
            sql.Append("," + ClsDbSql.SqlEescape(line[8]));
            sql.Append("," + ClsDbSql.SqlEescape(line[9]));
            sql.Append("," + ClsDbSql.SqlEescape(line[10]));
            sql.Append("," + ClsDbSql.SqlEescape(line[11]));
            sql.Append("," + ClsDbSql.SqlEescape(line[12]));
            sql.Append("," + ClsDbSql.SqlEescape(line[13]));
            // Positions 14 and 15 go through NullOrInt, and positions 16 and 17 go through
            // StrToInt.
            sql.Append("," + ClsCommon.NullOrInt(line[14]));
            sql.Append("," + ClsCommon.NullOrInt(line[15]));
            sql.Append("," + ClsCommon.StrToInt(line[16]));
            sql.Append("," + ClsCommon.StrToInt(line[17]));
            sql.Append("," + ClsDbSql.SqlEescape(strTeishiTuki));
            sql.Append("," + ClsCommon.NullOrInt(line[19]));
            // An empty StrTmp, from a missing or oddly shaped transfer value, is passed to
            // NullOrString.
            sql.Append("," + ClsCommon.NullOrString(StrTmp));
            sql.Append(")");

            // The caller runs the returned INSERT text.
            return sql.ToString();
        }

        /// <summary>
        /// 通常の行なら False、スルーなら True
        /// </summary>
        /// <param name="line">CSVの行</param>
        /// <returns></returns>
        protected override bool ThroughCondition(string[] line)
        {
            //生徒CDが空白なら、スルー
            if (string.IsNullOrEmpty(line[1]))
            {
                // string.IsNullOrEmpty skips both null and empty student codes.
                throughMsg = "過年度生徒マスタ：生徒CDが入っていません。";
                return true;
            }
            // Every row with a student code is converted.
            return false;
        }
        /// <summary>
        /// DBから該当年度を削除
        /// </summary>
        /// <returns></returns>
        protected override bool DBDelete()
        {
            //年度取得
            int iNendo = ClsCommon.GetTodaySeirekiNendo(true);
            //削除用sql作成
            string strSQL = "Delete from " + _param.TableName;
            //年度取得「今日年度 - 1」、4月1日以降は 今日年度、未満は 今日年度 - 1 を返す。
            strSQL = strSQL + " where Seireki < " + iNendo;

            // Only an exception during the delete sets this to false.
            bool result = true;
            //削除用SQL
            ClsDbSql clsDbSql = new ClsDbSql(strSQL);
            // The using block disposes the connection after the finally block has called
            // clsDbSql.Close.
            using (SQLiteConnection conn = new SQLiteConnection())
            {
                try
                {
                    // The path is ClsStaticDB.StaticDB, the same file GetMaxNo reads.
                    conn.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;
                    clsDbSql.pConn = conn;
                    //開く
                    clsDbSql.Open();
                    //コマンド作成
                    clsDbSql.CreateCommand();
                    //トランザクション開始
                    clsDbSql.Begin();
                    //更新
                    clsDbSql.UPDATE_Tran(strSQL);
                    //Tranをコミット
                    clsDbSql.Commit();
                    // The next No is read after the Commit. If the earlier years hold Nos 1 to 4
                    // and rows 5 to 7 remain, _maxId becomes 8.
                    _maxId = GetMaxNo();
                }
                catch (Exception exp)
                {
                    result = false;
                    // On failure, Commit and GetMaxNo are both skipped and _maxId keeps its
                    // previous value.
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + exp.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    clsDbSql.Close();
                }

            }
            // True means the delete was committed and the next No was looked up.
            return result;
        }
        /// <summary>
        /// Computes one more than the largest No across the whole table, with 1 for an empty table
        /// through ifnull, and returns 0 if anything throws.
        /// </summary>
        public long GetMaxNo()
        {
            // Stays 0 unless the query and the cast both succeed.
            long result = 0;
            //取得用sql作成
            string strSQL = "select ifnull(max(No),0) + 1 as maxno from " + _param.TableName;
            // This connection is separate from the delete's connection and is opened directly with
            // conn.Open.
            using (SQLiteConnection conn = new SQLiteConnection())
            {
                conn.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;
                try
                {
                    ClsDbSql pClsDbSql = new ClsDbSql();
                    //開く
                    conn.Open();
                    pClsDbSql.pConn = conn;
                    //取得SQLセット
                    pClsDbSql.Set(strSQL);
                    //読む
                    pClsDbSql.read();
                    // Unboxing to long throws if the cell holds another type. The catch then
                    // leaves result at 0.
                    result = (long)pClsDbSql.pTable.Rows[0]["maxno"];
                }
                catch (Exception exp)
                {
                    // The failure is shown to the user but not rethrown, so DBDelete still returns
                    // true with _maxId set to 0.
                    MessageBox.Show("No取得にに失敗しました。\n" + exp.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    // The state check keeps Close from running when Open never succeeded.
                    if (conn.State == System.Data.ConnectionState.Open)
                    {
                        conn.Close();
                    }
                }
            }
            // A table whose largest No is 12 gives 13.
            return result;
        }
    }
}
