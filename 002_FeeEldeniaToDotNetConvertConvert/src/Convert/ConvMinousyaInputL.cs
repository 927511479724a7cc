/*
 * Converts the rows of a CSV file into SQL INSERT statements for the table named in the parameter
 * object, and deletes rows older than the current fiscal year from that table. CsvReader fills
 * _dataList, and CreateColumn fixes the 44 expected header names. ThroughCondition rejects rows
 * that lack a year or a student code. CreateSQL turns a row into one statement whose values follow
 * the header order. DBDelete opens its own SQLite connection to ClsStaticDB.StaticDB. All methods
 * read their settings, such as the CSV path, table name and alias, from _param.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Ini;
using FeeEldeniaToDotNetConvert.Lib;
using NorriTra.CSV;
using System;
using System.Collections;
using System.Data.SQLite;
using System.Text;
using System.Windows.Forms;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 未納者入力過年度で使用するConvertクラス
    /// </summary>
    public class ConvMinousyaInputL : AbstractConvert
    {
        /// <summary>
        /// Hands the parameter object to the base class, where it becomes the _param that every
        /// method below reads.
        /// </summary>
        public ConvMinousyaInputL(ClsParameter param) : base(param) { }

        protected override void CreateColumn()
        {
            // There are 44 headers, at positions 0 to 43. Year and student code come first, then
            // five student fields. Positions 7 to 18 hold the twelve monthly flags from April to
            // March, and 19 to 25 hold seven office and status fields. Sort order, course code and
            // class code are at 26 to 28, and the twelve monthly amounts at 29 to 40. The month
            // count, transfer date and key close the list at 41 to 43.
            this.columns = new string[] { 
                "年度", "生徒CD",
                "学科", "学年", "クラス",  "出席番号", "生徒氏名",
                "滞納フラグ4月",   "滞納フラグ5月",	  "滞納フラグ6月",	 "滞納フラグ7月",	  "滞納フラグ8月",  "滞納フラグ9月",
                "滞納フラグ10月",  "滞納フラグ11月",  "滞納フラグ12月",  "滞納フラグ1月",   "滞納フラグ2月",   "滞納フラグ3月",
                "窓口",  "在学CD",  "減　免",  "Ｐ免",  "停止月",  "比較月",  "ＦＬＡＧ",
                "整列順",  "学科CD",  "クラスCD",
                "4",  "5",  "6",  "7",  "8",  "9",  "10",  "11",  "12",  "1",  "2", "3", "月数計",  "異動年月日",  "キー"
            };
        }

        /// <summary>
        /// サブルーチン：CSV読み込み
        /// </summary>
        protected override void CsvReader()
        {
            // When the CSV file does not exist, _dataList becomes a list holding a single row with
            // the one entry "dummy", and the method returns without reading anything.
            if (!System.IO.File.Exists(this._param.CsvPathAndFileName))
            {
                var columns = new string[] { "dummy" };
                this._dataList = new ArrayList();
                this._dataList.Add(columns);
                return;
            }
            // ファイル読み取り(CSV)(カンマが入っているデータがあるので少しだけ特殊)
            this._dataList = NorriTra.CSV.ClsCsv.FileReadEx(this._param.CsvPathAndFileName, true);
        }

        /// <summary>
        /// Builds one INSERT for a CSV row. The year is parsed into nendo and turned into an era
        /// short name and a western fiscal year. The transfer date is cut to its date part and the
        /// class code is padded. Every column from position 1 to 43 is then appended in header
        /// order. Text goes through SqlEescape and numbers through StrToInt or NullOrInt, while
        /// nendo and seiNendo are appended as they are.
        /// </summary>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            int nendo;
            // If line[0] is not a number, TryParse leaves nendo at 0 and the statement is still
            // built with it, because ThroughCondition only rejects an empty year.
            int.TryParse(line[0], out nendo);
            var gengo = ClsCommon.GetTaisyoGengoShortName(nendo);
            // Rebuilds a Japanese-calendar date from the era of nendo, the row's year and the
            // fixed month "04" and day "02", so the western year never depends on a date column of
            // the CSV. seiNendo is what GetSeirekiNendo returns for that western date.
            var gengoSeireki = ClsCommon.WarekiToSeireki(ClsCommon.GetShortNameToGengo(gengo) + line[0] + "年" + "04" + "月" + "02" + "日");
            var seiNendo = ClsCommon.GetSeirekiNendo(gengoSeireki.Year + "/" + "04" + "/" + "02");

            // 異動年月日
            string ymd = "";
            // Position 42 holds the transfer date. When it is empty, ymd stays the empty string.
            var ido_str = line[42];
            if (ido_str != "")
            {
                var ido_strs = ido_str.Split(' '); // スペースで分割し YYYY/MM/DD hh:nn:ss の YYYY/MM/DD だけを取得します

                // Only a value with exactly one space, a date followed by a time, is used. A date
                // without a time gives one part and a value with two spaces gives three, and in
                // both cases ymd stays empty.
                if (ido_strs.Length == 2)
                {    // 正しくスペースで分割できた場合
                    ymd = ClsCommon.GetYmd(ido_strs[0]);
                }
            }

            // 滞納テーブルには ' 9' というデータが入っているので外す
            string flag; // フラグ
            // A one-character class code gets a leading space, so "9" becomes " 9". An empty code
            // and codes of two or more characters pass unchanged.
            if (line[28].Length == 1)
                flag = " " + line[28];
            else
                flag = line[28];

            StringBuilder _sb = new StringBuilder();
            _sb.Clear();
            // These 46 column names pair with the 46 values appended below by position, so adding,
            // removing or reordering one side means changing the other in the same way.
            _sb.Append("Insert into " + this._param.TableName + " ( ");
            _sb.Append("  Seireki ");
            _sb.Append(" ,Gengo ");
            _sb.Append(" ,Nendo ");
            _sb.Append(" ,StudentCD ");
            _sb.Append(" ,Gakka ");
            _sb.Append(" ,Gakunen ");
            _sb.Append(" ,Class ");
            _sb.Append(" ,StudentNo ");
            _sb.Append(" ,StudentName ");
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
            _sb.Append(" ,Madoguchi ");
            _sb.Append(" ,ZaigakuCD ");
            _sb.Append(" ,Genmen ");
            _sb.Append(" ,Pmen ");
            _sb.Append(" ,TeisiTuki ");
            _sb.Append(" ,HikakuTuki ");
            _sb.Append(" ,Flag ");
            _sb.Append(" ,SeiretuJyun ");
            _sb.Append(" ,GakkaCD ");
            _sb.Append(" ,ClassCD ");
            _sb.Append(" ,FeeB04 ");
            _sb.Append(" ,FeeB05 ");
            _sb.Append(" ,FeeB06 ");
            _sb.Append(" ,FeeB07 ");
            _sb.Append(" ,FeeB08 ");
            _sb.Append(" ,FeeB09 ");
            _sb.Append(" ,FeeB10 ");
            _sb.Append(" ,FeeB11 ");
            _sb.Append(" ,FeeB12 ");
            _sb.Append(" ,FeeB01 ");
            _sb.Append(" ,FeeB02 ");
            _sb.Append(" ,FeeB03 ");
            _sb.Append(" ,TukiSuSUM ");
            _sb.Append(" ,IdoYMD ");
            _sb.Append(" ,Key ");
            _sb.Append("    )Values( ");

            /* 項目 */
            _sb.Append(seiNendo); // 西暦年度		
            _sb.Append("," + ClsDbSql.SqlEescape(gengo)); // 元号
            _sb.Append("," + nendo); // 年度
            _sb.Append("," + ClsDbSql.SqlEescape(line[1])); // 生徒CD
            _sb.Append("," + ClsDbSql.SqlEescape(line[2])); // 学科
            _sb.Append("," + ClsCommon.StrToInt(line[3])); // 学年
            _sb.Append("," + ClsDbSql.SqlEescape(line[4])); // クラス			
            _sb.Append("," + ClsCommon.StrToInt(line[5])); // 出席番号
            _sb.Append("," + ClsDbSql.SqlEescape(line[6])); // 生徒氏名
            _sb.Append("," + ClsCommon.NullOrInt(line[7])); // 滞納フラグ4
            _sb.Append("," + ClsCommon.NullOrInt(line[8])); // 滞納フラグ5
            _sb.Append("," + ClsCommon.NullOrInt(line[9])); // 滞納フラグ6
            _sb.Append("," + ClsCommon.NullOrInt(line[10])); // 滞納フラグ7
            _sb.Append("," + ClsCommon.NullOrInt(line[11])); // 滞納フラグ8
            _sb.Append("," + ClsCommon.NullOrInt(line[12])); // 滞納フラグ9
            _sb.Append("," + ClsCommon.NullOrInt(line[13])); // 滞納フラグ10
            _sb.Append("," + ClsCommon.NullOrInt(line[14])); // 滞納フラグ11
            _sb.Append("," + ClsCommon.NullOrInt(line[15])); // 滞納フラグ12
            _sb.Append("," + ClsCommon.NullOrInt(line[16])); // 滞納フラグ1
            _sb.Append("," + ClsCommon.NullOrInt(line[17])); // 滞納フラグ2
            _sb.Append("," + ClsCommon.NullOrInt(line[18])); // 滞納フラグ3

            _sb.Append("," + ClsDbSql.SqlEescape(line[19])); // 窓口
            _sb.Append("," + ClsDbSql.SqlEescape(line[20])); // 在学コード
            _sb.Append("," + ClsDbSql.SqlEescape(line[21])); // 減免
            _sb.Append("," + ClsDbSql.SqlEescape(line[22])); // Ｐメン
            _sb.Append("," + ClsCommon.NullOrInt(line[23])); // 停止月
            _sb.Append("," + ClsCommon.StrToInt(line[24])); // 比較月
            _sb.Append("," + ClsCommon.NullOrInt(line[25])); // Ｆｌａｇ
            _sb.Append("," + ClsCommon.NullOrInt(line[26])); // 整列順
            _sb.Append("," + ClsCommon.NullOrInt(line[27])); // 学科ｺｰﾄﾞ
            // ClassCD takes the padded flag built from position 28 rather than the raw column.
            _sb.Append("," + ClsDbSql.SqlEescape(flag)); // クラスコード" & fields("YOBI4")  は空白が含まれているようです。

            _sb.Append("," + ClsCommon.NullOrInt(line[29])); // 授業料4
            _sb.Append("," + ClsCommon.NullOrInt(line[30])); // 授業料5
            _sb.Append("," + ClsCommon.NullOrInt(line[31])); // 授業料6
            _sb.Append("," + ClsCommon.NullOrInt(line[32])); // 授業料7
            _sb.Append("," + ClsCommon.NullOrInt(line[33])); // 授業料8
            _sb.Append("," + ClsCommon.NullOrInt(line[34])); // 授業料9
            _sb.Append("," + ClsCommon.NullOrInt(line[35])); // 授業料10
            _sb.Append("," + ClsCommon.NullOrInt(line[36])); // 授業料11
            _sb.Append("," + ClsCommon.NullOrInt(line[37])); // 授業料12
            _sb.Append("," + ClsCommon.NullOrInt(line[38])); // 授業料1
            _sb.Append("," + ClsCommon.NullOrInt(line[39])); // 授業料2
            _sb.Append("," + ClsCommon.NullOrInt(line[40])); // 授業料3
            _sb.Append("," + ClsCommon.NullOrInt(line[41])); // 月数計
            // IdoYMD gets ymd through NullOrString, including the empty string when no usable date
            // was found.
            _sb.Append("," + ClsCommon.NullOrString(ymd)); // 異動年月日
            _sb.Append("," + ClsCommon.NullOrInt(line[43])); // キー
            _sb.Append(")");

            return _sb.ToString();
        }

        /// <summary>
        /// Returns true with a message in throughMsg when the year or the student code is missing,
        /// and false otherwise. The year is only compared with the empty string, while the student
        /// code is also checked for null.
        /// </summary>
        protected override bool ThroughCondition(string[] line)
        {
            if (line[0] == "") {
                this.throughMsg = "未納者入力過年度：年度が入っていません。";
                return true;
            }

            if (String.IsNullOrEmpty(line[1]))
            {
                throughMsg = "未納者入力過年度：生徒CDが入っていません。";
                return true;
            }

            return false;
        }

        /// <summary>
        /// Removes every row whose Seireki is less than the value from GetTodaySeirekiNendo(true).
        /// If that value is N, rows of N-1 and earlier are deleted and rows of N and later stay.
        /// Returns true on success, or false after showing an error box when any step throws.
        /// </summary>
        protected override bool DBDelete()
        {
            int todaySeireki = ClsCommon.GetTodaySeirekiNendo(true);
            string sql = "Delete from " + _param.TableName;
            sql = sql + " where Seireki < " + todaySeireki;

            bool result = true;

            // The same SQL text is given to the constructor and again to UPDATE_Tran.
            ClsDbSql cls = new ClsDbSql(sql);

            // データベースの生成
            using (SQLiteConnection aConnection = new SQLiteConnection())
            {

                try
                {
                    // The steps run in a fixed order: connection string, pConn, Open,
                    // CreateCommand, Begin, the delete, Commit.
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
                    // Commit is skipped when an earlier step throws, and the table alias names the
                    // table in the error text.
                    result = false;
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + e.Message, "エラー",
                   MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    // Close runs on success and on failure alike, and the using block then
                    // disposes the connection.
                    cls.Close();
                }
            }

            return result;
        }
    }
}
