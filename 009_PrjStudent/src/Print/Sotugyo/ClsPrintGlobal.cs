/*
 * Helpers that change a passed DataTable in place or set two radio buttons. One turns
 * whitespace-only cells into DBNull. One replaces each row's Class with the Class of the Class別名
 * row whose ID matches. One enables and checks Zenki or Kouki by which SotugyouKubunCD values
 * students with ZaigakuCD 在学 have.
 */
using System;
using System.Data;
using System.Linq;
using PrjStudent.DB;
using System.Windows.Forms;

namespace PrjStudent.Print.Sotugyo
{
    public static class ClsPrintGlobal
    {
        /// <summary>
        /// データにスペースが入力されているときにNULLにして値を入力する処理
        /// </summary>
        /// <param name="datatable"></param>
        public static void PrintData_SpaceToNull(DataTable datatable)
        {
            foreach (DataRow drow in datatable.Rows)
            {
                for (int cnt = 0; cnt < datatable.Columns.Count; cnt++)
                {
                    // DBNull cells give an empty string here, so only values such as "" or "  "
                    // are really changed; every column of every row is checked, whatever its type.
                    if (string.IsNullOrWhiteSpace(drow[cnt].ToString()))
                    {
                        drow[cnt] = DBNull.Value;
                    }
                }
            }
        }

        /// <summary>
        /// Class別名取得データテーブルから見つかれば置き換え
        /// </summary>
        /// <param name="dataTable"></param>
        public static void Class_Update(DataTable dataTable)
        {
            DataTable Class別名 = ClsDB.SelectDB(DBName.Class別名, "Not Class Is Null", "");

            if (Class別名.Rows.Count == 0)
            {
                return;
            }
            else
            {
                foreach (DataRow drow in dataTable.Rows)
                {
                    // Single quotes are doubled so the ID can sit inside a Select filter literal,
                    // e.g. O'B becomes 'O''B'.
                    string classId = drow["Class"].ToString().Replace("'", "''");
                    if (Class別名.Select("ID = '" + classId + "'").Count() != 0)
                    {
                        DataRow[] drowCls = Class別名.Select("ID = '" + classId + "'");
                        // If several alias rows share the ID, the first one returned wins; rows
                        // with no match keep their original Class.
                        drow["Class"] = drowCls[0]["Class"];
                    }
                }
            }
        }

        /// <summary>
        /// 卒業区分によってラジオボタンを設定する
        /// </summary>
        /// <param name="Zenki"></param>
        /// <param name="Kouki"></param>
        /// <param name="Syousyo_Flag"></param>
        public static void SotugyouKubun_Set(RadioButton Zenki, RadioButton Kouki, Boolean Syousyo_Flag)
        {
            string sql = "select * FROM SeitoDaicyo ";
            if (Syousyo_Flag == true)
            {
                sql += "where ZaigakuCD = '在学' and SyosyoNo <> '' and SyosyoNo > 0 and SotugyouKubunCD In(1,2)";
            }
            else
            {
                 sql += "where ZaigakuCD = '在学' and SotugyouKubunCD In(1,2)";
            
            }
            DataTable dataTable = ClsDB.SelectDB_SQL(DBName.生徒台帳, sql);
            
            // Code 1 takes priority: when any row has it, Zenki is checked and Kouki is disabled,
            // and Kouki's Checked value is left as it was.
            if (dataTable.Select("SotugyouKubunCD = 1").Count() == 0)
            {
                Zenki.Enabled = false;
                Zenki.Checked = false;
            }
            else
            {
                Zenki.Enabled = true;
                Zenki.Checked = true;
                Kouki.Enabled = false;
            }
            if (Zenki.Checked == false)
            {
                // Reached only when no code-1 row exists; e.g. rows with codes {2,2} enable and
                // check Kouki, while no rows at all disable both buttons.
                if (dataTable.Select("SotugyouKubunCD = 2").Count() == 0)
                {
                    Kouki.Enabled = false;
                    Kouki.Checked = false;
                }
                else
                {
                    Kouki.Enabled = true;
                    Kouki.Checked = true;
                }
            }
        }
    }
}
