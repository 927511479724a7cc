/*
 * Turns each row of a 44-field CSV of per-student monthly values into a 46-column SQL INSERT and
 * deletes the current fiscal year's rows from a SQLite table. CreateColumn supplies the expected
 * header names. ThroughCondition flags rows without a year or student code and stores the reason
 * in throughMsg. CreateSQL builds the insert text for a row. DBDelete opens its own connection and
 * runs the delete inside a transaction. All table details come from the inherited _param.
 */
using System;

using System.Windows.Forms;

using System.Text;
using FeeEldeniaToDotNetConvert.Lib;
using FeeEldeniaToDotNetConvert.Cls;
using System.Data.SqlTypes;


namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <remarks>未納者数量入力用コンバートクラス.</remarks>
    public class ConvMinousyaInput : AbstractConvert
    {
        /// <summary>
        /// Only forwards the parameter to AbstractConvert; table name and alias are read later
        /// through _param.
        /// </summary>
        public ConvMinousyaInput(ClsParameter param) : base(param)
        {
        }

        /// <summary>
        /// 列名セットする.
        /// </summary>
        protected override void CreateColumn()
        {
            //未納者台帳入力
            this.columns = new string[] { "年度", "生徒CD", "学科", "学年", "クラス", "出席番号", "生徒氏名", "滞納フラグ4月", "滞納フラグ5月", "滞納フラグ6月", "滞納フラグ7月", "滞納フラグ8月", "滞納フラグ9月", "滞納フラグ10月", "滞納フラグ11月", "滞納フラグ12月", "滞納フラグ1月", "滞納フラグ2月", "滞納フラグ3月", "窓口", "在学CD", "減　免", "Ｐ免", "停止月", "比較月", "ＦＬＡＧ", "整列順", "学科CD", "クラスCD", "4", "5", "6", "7", "8", "9", "10", "11", "12", "1", "2", "3", "月数計", "異動年月日", "キー" };
        }

        /// <summary>
        /// SQLを作成する.
        /// </summary>
        /// <param name="line">CSVデータ行.</param>
        /// <returns>SQLを返す。.</returns>
        protected override string CreateSQL(string[] line, int index = 0)
        {

            //年
            int nendo = 0;
            // When line[0] is not a whole number, nendo stays 0. Because ThroughCondition rejects
            // only an empty year, such a row still gets here, and its raw text is still used in
            // the date string below.
            int.TryParse(line[0], out nendo);
            // The era short name for nendo becomes the Gengo value. It is also expanded through
            // GetShortNameToGengo to prefix the text for WarekiToSeireki; with line[0] "2" that
            // text ends in "2年04月02日". Only the Year of the result is kept and is paired with
            // 04/02 for the fiscal-year lookup.
            string gengo = ClsCommon.GetTaisyoGengoShortName(nendo);
            //和暦から西暦を割り出し
            DateTime nendoDate = ClsCommon.WarekiToSeireki(ClsCommon.GetShortNameToGengo(gengo) + line[0] + "年04月02日");
            //年度4月2日から年度を取得
            int seirekiSecondNen = ClsCommon.GetSeirekiNendo(nendoDate.Year.ToString() + "/04/02");

            // The date field here is line[42]. It is used only when it splits on spaces into
            // exactly two parts, as in "2022/06/30 0:00:00", which sends "2022/06/30" to GetYmd;
            // anything else leaves ido_date empty.
            string ido_date = "";
            string ido_str = line[42];
            if (ido_str != "")
            {
                //日付と時刻が分離されているか
                string[] ido_strs = ido_str.Split(' ');
                if (ido_strs.Length == 2)
                {
                    ido_date = ClsCommon.GetYmd(ido_strs[0]);
                }
            }

            //1文字の場合は先頭に空白を付ける
            string teisi_month = "";
            // The field padded here is line[28]. A single character gets a leading space, so "3"
            // becomes " 3", while longer or empty values stay unchanged.
            if (line[28].Length == 1)
            {
                teisi_month = " " + line[28];
            }
            else
            {
                teisi_month = line[28];
            }


            //挿入SQLを作る.
            StringBuilder sb = new StringBuilder();

            sb.Clear();
            // The table name is concatenated as is. The 46 column names pair with the 46 appended
            // values by position alone, so any change must be made on both sides.
            sb.Append("Insert into " + _param.TableName + " ( ");
            sb.Append("  Seireki ");		//0
            sb.Append(" ,Gengo ");			//1
            sb.Append(" ,Nendo ");			//2
            sb.Append(" ,StudentCD ");		//3
            sb.Append(" ,Gakka ");			//4
            sb.Append(" ,Gakunen ");		//5
            sb.Append(" ,Class ");			//6
            sb.Append(" ,StudentNo ");		//7
            sb.Append(" ,StudentName ");	//8
            sb.Append(" ,Fee04 ");			//9
            sb.Append(" ,Fee05 ");			//10
            sb.Append(" ,Fee06 ");			//11
            sb.Append(" ,Fee07 ");			//12
            sb.Append(" ,Fee08 ");			//13
            sb.Append(" ,Fee09 ");			//14
            sb.Append(" ,Fee10 ");			//15
            sb.Append(" ,Fee11 ");			//16
            sb.Append(" ,Fee12 ");			//17
            sb.Append(" ,Fee01 ");			//18
            sb.Append(" ,Fee02 ");			//19
            sb.Append(" ,Fee03 ");			//20
            sb.Append(" ,Madoguchi ");		//21
            sb.Append(" ,ZaigakuCD ");		//22
            sb.Append(" ,Genmen ");			//23
            sb.Append(" ,Pmen ");			//24
            sb.Append(" ,TeisiTuki ");		//25
            sb.Append(" ,HikakuTuki ");		//26
            sb.Append(" ,Flag ");			//27
            sb.Append(" ,SeiretuJyun ");	//28
            sb.Append(" ,GakkaCD ");		//29
            sb.Append(" ,ClassCD ");		//30
            sb.Append(" ,FeeB04 ");			//31
            sb.Append(" ,FeeB05 ");			//32
            sb.Append(" ,FeeB06 ");			//33
            sb.Append(" ,FeeB07 ");			//34
            sb.Append(" ,FeeB08 ");			//35
            sb.Append(" ,FeeB09 ");			//36
            sb.Append(" ,FeeB10 ");			//37
            sb.Append(" ,FeeB11 ");			//38
            sb.Append(" ,FeeB12 ");			//39
            sb.Append(" ,FeeB01 ");			//40
            sb.Append(" ,FeeB02 ");			//41
            sb.Append(" ,FeeB03 ");			//42
            sb.Append(" ,TukiSuSUM ");		//43
            sb.Append(" ,IdoYMD ");			//44
            sb.Append(" ,Key ");			//45
            sb.Append("    )Values( ");
            // The first three values are derived: the fiscal year computed above, the escaped era
            // short name, and nendo, which is 0 for a non-numeric year.
            sb.Append(seirekiSecondNen);
            sb.Append("," + ClsDbSql.SqlEescape(gengo));
            sb.Append("," + nendo);
            // CSV fields follow in index order. Text fields go through SqlEescape and numbers
            // through StrToInt or NullOrInt. Since indexes up to 43 are read, a row with fewer
            // than 44 fields throws IndexOutOfRangeException.
            sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            sb.Append("," + ClsDbSql.SqlEescape(line[2]));
            sb.Append("," + ClsCommon.StrToInt(line[3]));
            sb.Append("," + ClsDbSql.SqlEescape(line[4]));
            sb.Append("," + ClsCommon.StrToInt(line[5]));
            sb.Append("," + ClsDbSql.SqlEescape(line[6]));
            sb.Append("," + ClsCommon.NullOrInt(line[7]));
            sb.Append("," + ClsCommon.NullOrInt(line[8]));
            sb.Append("," + ClsCommon.NullOrInt(line[9]));
            sb.Append("," + ClsCommon.NullOrInt(line[10]));
            sb.Append("," + ClsCommon.NullOrInt(line[11]));
            sb.Append("," + ClsCommon.NullOrInt(line[12]));
            sb.Append("," + ClsCommon.NullOrInt(line[13]));
            sb.Append("," + ClsCommon.NullOrInt(line[14]));
            sb.Append("," + ClsCommon.NullOrInt(line[15]));
            sb.Append("," + ClsCommon.NullOrInt(line[16]));
            sb.Append("," + ClsCommon.NullOrInt(line[17]));
            sb.Append("," + ClsCommon.NullOrInt(line[18]));
            sb.Append("," + ClsDbSql.SqlEescape(line[19]));
            sb.Append("," + ClsDbSql.SqlEescape(line[20]));
            sb.Append("," + ClsDbSql.SqlEescape(line[21]));
            sb.Append("," + ClsDbSql.SqlEescape(line[22]));
            sb.Append("," + ClsCommon.NullOrInt(line[23]));
            sb.Append("," + ClsCommon.StrToInt(line[24]));
            sb.Append("," + ClsCommon.NullOrInt(line[25]));
            sb.Append("," + ClsCommon.NullOrInt(line[26]));
            sb.Append("," + ClsCommon.NullOrInt(line[27]));
            // The padded value stands where line[28] would be, so the sequence continues at
            // line[29].
            sb.Append("," + ClsDbSql.SqlEescape(teisi_month));
            sb.Append("," + ClsCommon.NullOrInt(line[29]));
            sb.Append("," + ClsCommon.NullOrInt(line[30]));
            sb.Append("," + ClsCommon.NullOrInt(line[31]));
            sb.Append("," + ClsCommon.NullOrInt(line[32]));
            sb.Append("," + ClsCommon.NullOrInt(line[33]));
            sb.Append("," + ClsCommon.NullOrInt(line[34]));
            sb.Append("," + ClsCommon.NullOrInt(line[35]));
            sb.Append("," + ClsCommon.NullOrInt(line[36]));
            sb.Append("," + ClsCommon.NullOrInt(line[37]));
            sb.Append("," + ClsCommon.NullOrInt(line[38]));
            sb.Append("," + ClsCommon.NullOrInt(line[39]));
            sb.Append("," + ClsCommon.NullOrInt(line[40]));
            sb.Append("," + ClsCommon.NullOrInt(line[41]));
            // The date from line[42] fills that field's slot, and line[43] is the last value.
            sb.Append("," + ClsCommon.NullOrString(ido_date));
            sb.Append("," + ClsCommon.NullOrInt(line[43]));
            sb.Append(")");

            return sb.ToString();
        }

        /// <summary>
        /// 特別判定条件.
        /// </summary>
        /// <param name="line">CSVデータ行.</param>
        /// <returns>true:処理をスルーする</returns>
        protected override bool ThroughCondition(string[] line)
        {
            //年
            if (line[0] == "") { throughMsg = "未納者入力：年度が入っていません。"; return true; }
            //「生徒CD」
            if (string.IsNullOrEmpty(line[1])) { throughMsg = "未納者入力：生徒CDが入っていません。"; return true; }

            // Both checks passed. The year is tested first, so a row lacking both gets only the
            // year message.
            return false;
        }


        /// <summary>
        /// DB削除文を作る.
        /// </summary>
        /// <returns>true:OK</returns>
        protected override bool DBDelete()
        {
            // The delete uses today's fiscal year, not the years in the CSV. Only rows whose
            // Seireki equals it are removed, and other years stay.
            int nendo = ClsCommon.GetTodaySeirekiNendo(true);
            string sql = "Delete from " + _param.TableName;
            sql += " where Seireki = " + nendo;
            bool result = true;
            // The steps below set the connection, open it, create the command, begin a
            // transaction, run the delete and commit, in that order.
            ClsDbSql dbsql = new ClsDbSql(sql);
            using (System.Data.SQLite.SQLiteConnection SQLcon = new System.Data.SQLite.SQLiteConnection())
            {
                try
                {

                    SQLcon.ConnectionString = "Data Source=" + Ini.ClsStaticDB.StaticDB;
                    dbsql.pConn = SQLcon;
                    dbsql.Open();
                    dbsql.CreateCommand();
                    dbsql.Begin();
                    dbsql.UPDATE_Tran(sql);
                    dbsql.Commit();
                }
                catch (System.Exception ex)
                {
                    // Any exception inside the try block sets the result to false and shows the
                    // alias with the message. It is not rethrown, so only the return value reports
                    // the failure.
                    result = false;
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);

                }
                finally
                {
                    // Close runs on both outcomes, and the using block then disposes SQLcon.
                    dbsql.Close();
                }
            }
            // True only when every step from Open to Commit finished without throwing.
            return result;
        }
    }
}
