/*
 * Turns each row of a 60-field ledger CSV into a 61-column SQL INSERT and deletes the current
 * fiscal year's rows from a SQLite table. CreateColumn lists the expected header names.
 * ThroughCondition flags rows that have no year or student code and stores the reason in
 * throughMsg. CreateSQL builds the insert text for a row. DBDelete opens its own connection and
 * runs the delete inside a transaction. The table name and its display alias come from the
 * inherited _param, and no other state is kept.
 */
using System;
using System.Windows.Forms;
using System.Text;
using FeeEldeniaToDotNetConvert.Lib;
using FeeEldeniaToDotNetConvert.Cls;
using System.Data.SqlTypes;


namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <remarks>未納者台帳兼授業料月数設定台帳用コンバートクラス.</remarks>
    public class ConvMinousyaDaicyo : AbstractConvert
    {
        /// <summary>
        /// Only hands the parameter to AbstractConvert; the later methods read the table name and
        /// alias through the inherited _param.
        /// </summary>
        public ConvMinousyaDaicyo(ClsParameter param) : base(param)
        {
        }

        /// <summary>
        /// 列名セットする.
        /// </summary>
        protected override void CreateColumn()
        {
            //未納者台帳兼授業料月数設定台帳
            this.columns = new string[] { "年度", "生徒CD", "学科", "学年", "クラス", "出席番号", "生徒氏名", "滞納フラグ4月", "滞納フラグ5月", "滞納フラグ6月", "滞納フラグ7月", "滞納フラグ8月", "滞納フラグ9月", "滞納フラグ10月", "滞納フラグ11月", "滞納フラグ12月", "滞納フラグ1月", "滞納フラグ2月", "滞納フラグ3月", "計", "授業料", "私費", "合計", "窓口", "減　免", "比較月", "Ｐ免", "計算4", "計算5", "計算6", "計算7", "計算8", "計算9", "計算10", "計算11", "計算11", "計算12", "計算1", "計算2", "計算3", "ＦＬＡＧ", "整列順", "学科CD", "クラスCD", "4", "5", "6", "7", "8", "9", "10", "11", "12", "1", "2", "3", "月数計", "異動年月日", "停止月", "キー" };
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
            // TryParse leaves nendo at 0 when line[0] is not a whole number. ThroughCondition
            // rejects only an empty year, so such a row still reaches this point, and its raw
            // line[0] text is still placed into the date string below.
            int.TryParse(line[0], out nendo);
            // The era short name for nendo is stored as the Gengo value. It is also passed through
            // GetShortNameToGengo to prefix the date text given to WarekiToSeireki: line[0] "3"
            // yields that prefix followed by "3年04月02日". Only the Year of the result is kept, and
            // month and day are reset to 04/02 before the fiscal-year lookup.
            string gengo = ClsCommon.GetTaisyoGengoShortName(nendo);
            //和暦から西暦を割り出し
            DateTime nendoDate = ClsCommon.WarekiToSeireki(ClsCommon.GetShortNameToGengo(gengo) + line[0] + "年04月02日");
            //年度4月2日から年度を取得
            int seirekiSecondNen = ClsCommon.GetSeirekiNendo(nendoDate.Year.ToString() + "/04/02");

            // ido_date stays empty unless line[56] splits on spaces into exactly two parts. For
            // example, "2021/05/01 0:00:00" gives two parts and only "2021/05/01" goes to GetYmd.
            // A bare "2021/05/01" or text with two spaces leaves ido_date empty.
            string ido_date = "";
            string ido_str = line[56];
            if (ido_str != "")
            {
                //日付と時刻が分離されているか
                string[] ido_strs = ido_str.Split(' ');
                if (ido_strs.Length == 2)
                {
                    ido_date = ClsCommon.GetYmd(ido_strs[0]);
                }
            }


            //停止月が1文字の場合は先頭に空白を付ける
            string teisi_month = "";
            // A one-character line[42] gets a leading space, so "4" becomes " 4". Values such as
            // "10" and an empty value pass through unchanged.
            if (line[42].Length == 1)
            {
                teisi_month = " " + line[42];
            }
            else
            {
                teisi_month = line[42];
            }


            //挿入SQLを作る.
            //StringBuilder比較は不要だが、他のConvもあるので一応入れとく
            StringBuilder sb = new StringBuilder();

            // The table name is concatenated as is. Values match this column list by position
            // only, so a column added, removed or moved here needs the same change on the value
            // side. Both sides hold 61 items.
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
            sb.Append(" ,SumA ");			//21
            sb.Append(" ,Fee ");			//22
            sb.Append(" ,PrivateFee ");		//23
            sb.Append(" ,SumB ");			//24
            sb.Append(" ,Madoguchi ");		//25
            sb.Append(" ,Genmen ");			//26
            sb.Append(" ,HikakuTuki ");		//27
            sb.Append(" ,Pmen ");			//28
            sb.Append(" ,Calc04 ");			//29
            sb.Append(" ,Calc05 ");			//30
            sb.Append(" ,Calc06 ");			//31
            sb.Append(" ,Calc07 ");			//32
            sb.Append(" ,Calc08 ");			//33
            sb.Append(" ,Calc09 ");			//34
            sb.Append(" ,Calc10 ");			//35
            sb.Append(" ,Calc11 ");			//36
            sb.Append(" ,Calc12 ");			//37
            sb.Append(" ,Calc01 ");			//38
            sb.Append(" ,Calc02 ");			//39
            sb.Append(" ,Calc03 ");			//40
            sb.Append(" ,Flag ");			//41
            sb.Append(" ,SeiretuJyun ");	//42
            sb.Append(" ,GakkaCD ");		//43
            sb.Append(" ,ClassCD ");		//44
            sb.Append(" ,FeeB04 ");			//45
            sb.Append(" ,FeeB05 ");			//46
            sb.Append(" ,FeeB06 ");			//47
            sb.Append(" ,FeeB07 ");			//48
            sb.Append(" ,FeeB08 ");			//49
            sb.Append(" ,FeeB09 ");			//50
            sb.Append(" ,FeeB10 ");			//51
            sb.Append(" ,FeeB11 ");			//52
            sb.Append(" ,FeeB12 ");			//53
            sb.Append(" ,FeeB01 ");			//54
            sb.Append(" ,FeeB02 ");			//55
            sb.Append(" ,FeeB03 ");			//56
            sb.Append(" ,TukiSuSUM ");		//57
            sb.Append(" ,IdoYMD ");			//58
            sb.Append(" ,TeisiTuki ");		//59
            sb.Append(" ,Key ");			//60
            sb.Append("    )Values( ");
            // The first three values are derived rather than copied: the fiscal year computed
            // above, the escaped era short name, and the parsed nendo (0 for a non-numeric year).
            sb.Append(seirekiSecondNen);
            sb.Append("," + ClsDbSql.SqlEescape(gengo));
            sb.Append("," + nendo);
            // From here the CSV fields follow in order. Text fields go through SqlEescape and
            // numeric fields through StrToInt or NullOrInt. Indexes up to 58 are read, so a row
            // with fewer than 59 fields fails with IndexOutOfRangeException.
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
            sb.Append("," + ClsCommon.NullOrInt(line[19]));
            sb.Append("," + ClsCommon.NullOrInt(line[20]));
            sb.Append("," + ClsCommon.NullOrInt(line[21]));
            sb.Append("," + ClsCommon.NullOrInt(line[22]));
            sb.Append("," + ClsDbSql.SqlEescape(line[23]));
            sb.Append("," + ClsDbSql.SqlEescape(line[24]));
            sb.Append("," + ClsCommon.StrToInt(line[25]));
            sb.Append("," + ClsDbSql.SqlEescape(line[26]));
            sb.Append("," + ClsCommon.NullOrInt(line[27]));
            sb.Append("," + ClsCommon.NullOrInt(line[28]));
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
            // The padded value takes the slot where line[42] would be, so line[42] is not appended
            // again and the sequence resumes at line[43].
            sb.Append("," + ClsDbSql.SqlEescape(teisi_month));		//43欠番、42番に置き換えたので。
            sb.Append("," + ClsCommon.NullOrInt(line[43]));
            sb.Append("," + ClsCommon.NullOrInt(line[44]));
            sb.Append("," + ClsCommon.NullOrInt(line[45]));
            sb.Append("," + ClsCommon.NullOrInt(line[46]));
            sb.Append("," + ClsCommon.NullOrInt(line[47]));
            sb.Append("," + ClsCommon.NullOrInt(line[48]));
            sb.Append("," + ClsCommon.NullOrInt(line[49]));
            sb.Append("," + ClsCommon.NullOrInt(line[50]));
            sb.Append("," + ClsCommon.NullOrInt(line[51]));
            sb.Append("," + ClsCommon.NullOrInt(line[52]));
            sb.Append("," + ClsCommon.NullOrInt(line[53]));
            sb.Append("," + ClsCommon.NullOrInt(line[54]));
            sb.Append("," + ClsCommon.NullOrInt(line[55]));
            // The date extracted from line[56] takes that field's slot, and the last two values
            // come from line[57] and line[58].
            sb.Append("," + ClsCommon.NullOrString(ido_date));
            sb.Append("," + ClsCommon.NullOrInt(line[57]));
            sb.Append("," + ClsCommon.NullOrInt(line[58]));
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
            if (line[0] == "") { throughMsg = "未納者台帳兼授業料月数設定台帳：年度が入っていません。"; return true; }
            //「生徒CD」
            if (string.IsNullOrEmpty(line[1])) { throughMsg = "未納者台帳兼授業料月数設定台帳：生徒CDが入っていません。"; return true; }

            // This is reached only when both checks pass. The year check runs first, so a row
            // missing both values reports only the year message.
            return false;
        }


        /// <summary>
        /// DB削除文を作る.
        /// </summary>
        /// <returns>true:OK</returns>
        protected override bool DBDelete()
        {
            // The delete is keyed to today's fiscal year from GetTodaySeirekiNendo, not to the
            // years present in the CSV. Only rows whose Seireki equals that year are removed, and
            // all other years remain.
            int nendo = ClsCommon.GetTodaySeirekiNendo(true);
            string sql = "Delete from " + _param.TableName;
            sql += " where Seireki = " + nendo;
            bool result = true;
            // The steps below assign the connection, open it, create the command, begin a
            // transaction, run the delete and commit, in that order.
            ClsDbSql dbsql = new ClsDbSql(sql);
            using (System.Data.SQLite.SQLiteConnection SQLcon = new System.Data.SQLite.SQLiteConnection())
            {
                try
                {

                    // The database file is chosen only by Ini.ClsStaticDB.StaticDB; nothing in
                    // _param selects it.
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
                    // Any exception from Open through Commit makes the result false and shows the
                    // alias with the exception text. Nothing is rethrown, so the caller learns of
                    // the failure only from the return value.
                    result = false;
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);

                }
                finally
                {
                    // Close runs after both success and failure, and the using block then disposes
                    // SQLcon.
                    dbsql.Close();
                }
            }
            // True only when every step in the try block finished without throwing.
            return result;
        }
    }
}
