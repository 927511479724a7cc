/*
 * Numbers certificates automatically. After validating a start number, SetSyosyoNo reads students
 * whose ZaigakuCD is 在学 in the _maxGakunen grade, in the shared sort order. It gives them
 * consecutive SyosyoNo values from that start and writes them back through ClsSyousyoNoInputDB.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using PrjStudent.Print.Sotugyo.TeijiTuusin;

namespace PrjStudent.Print.Sotugyo
{
    /// <summary>
    /// 証書番号の自動設定：最高学年の在学生に、印刷順で開始番号から続けて証書番号を付ける
    /// </summary>
    public class FormS01SyosyoSetAuto : Form
    {
        private readonly TextBox txtStartNo = new TextBox { Location = new Point(140, 20), Width = 80, Text = "1" };
        private readonly Button btnKensaku = new Button { Text = "実行", Location = new Point(140, 60), Size = new Size(100, 32) };
        private readonly Button btnEnd = new Button { Text = "戻る", Location = new Point(250, 60), Size = new Size(100, 32) };

        public FormS01SyosyoSetAuto()
        {
            Text = "証書番号 自動設定";
            ClientSize = new Size(400, 120);
            StartPosition = FormStartPosition.CenterScreen;
            Controls.Add(new Label { Text = "開始番号", Location = new Point(20, 24) });
            Controls.AddRange(new Control[] { txtStartNo, btnKensaku, btnEnd });
            btnKensaku.Click += (s, e) =>
            {
                // Non-numeric input and values below 1 are rejected before any database access.
                if (!int.TryParse(txtStartNo.Text, out int startNo) || startNo < 1)
                {
                    MessageBox.Show("開始番号を入力してください", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }
                // The message shows the returned count, which is 0 when the update fails.
                MessageBox.Show("終了しました\r\n更新件数 : " + SetSyosyoNo(startNo), "処理終了");
            };
            btnEnd.Click += (s, e) => Close();
        }

        /// <summary>
        /// 証書番号を付けて、付けた人数を返す
        /// </summary>
        public static int SetSyosyoNo(int startNo)
        {
            DataTable table = DB.ClsDB.SelectDB_SQL(DB.DBName.生徒台帳,
                "select SeitoCode, SyosyoNo from SeitoDaicyo where ZaigakuCD = '在学' and Gakunen = @Gakunen" + ClsGlobalVar._sortSqlKey,
                new System.Data.SQLite.SQLiteParameter("@Gakunen", ClsGlobalVar._maxGakunen.ToString()));
            // Every row is flagged true in SelectChk before the table is handed to the update
            // routine.
            table.Columns.Add("SelectChk", typeof(bool));
            for (int i = 0; i < table.Rows.Count; i++)
            {
                table.Rows[i]["SelectChk"] = true;
                // Numbers follow row order: with start 5 and three students, they get 5, 6 and 7.
                table.Rows[i]["SyosyoNo"] = startNo + i;
            }
            // Returns the row count on success and 0 on failure; it is also 0 when no student
            // matched.
            return ClsSyousyoNoInputDB.DB_Update(DB.DBName.生徒台帳, table) ? table.Rows.Count : 0;
        }
    }
}
