/*
 * Shows the enrolled students of one grade from the SQLite student ledger in a grid where only the
 * certificate number column can be edited, and writes the edits back to the database. On load it
 * reads the list of distinct grades and opens on the highest one; the ▲, ▼ and class-select
 * buttons then pick another grade from that list. Before any grade switch and on closing,
 * SubTouroku saves the grid's table through the same cDbW that loaded it, so the save must run
 * before SubDiseSeito replaces cDbW. One BindingSource feeds both the grid and the row counter
 * driven by the first/previous/next/last buttons.
 */
using System;
using System.Data;
using System.Windows.Forms;

namespace PrjStudent.Print.Sotugyo
{
    /// <summary>
    /// 卒業証書番号個別入力
    /// </summary>
    public partial class FormS02SyosyoSetKobetu : Form
    {
        /// <summary>検索SQL</summary>
        private string StrSql = "";
        private string StrMaxGakunen;
        /// <summary>
        /// Grade currently shown; ▲ and ▼ look it up in DtGakunen through RetIndex to find their
        /// neighbour.
        /// </summary>
        private string StrGakunenDsp;

        /// <summary>
        /// Replaced by every query; after SubDiseSeito it holds the displayed student table, which
        /// SubTouroku writes back.
        /// </summary>
        Lib.ClsDbSql2 cDbW = new Lib.ClsDbSql2();
        DataTable DtSeito = new DataTable();
        /// <summary>
        /// One row per distinct Gakunen in ascending order; this row order decides where ▲ and ▼
        /// step.
        /// </summary>
        DataTable DtGakunen = new DataTable();
        private BindingSource _bindingSource = new BindingSource();
        /// <summary>
        /// 初期処理
        /// </summary>
        public FormS02SyosyoSetKobetu()
        {
            InitializeComponent();
        }

        private void FormS01SyosyoSetAuto_Load(object sender, EventArgs e)
        {
            using (var cn = new System.Data.SQLite.SQLiteConnection())
            {
                cn.ConnectionString = "Data Source = " + Ini.StaticDB.DBPathName;
                cn.Open();

                //生徒情報表示
                cDbW = new Lib.ClsDbSql2();
                cDbW.pConn = cn;
                StrSql = "select Gakunen from SeitoDaicyo";
                StrSql += " group by Gakunen";
                StrSql += " order by Gakunen";
                cDbW.Set(StrSql);
                cDbW.read();
                DtGakunen = cDbW.pTable;

                cDbW = new Lib.ClsDbSql2();
                cDbW.pConn = cn;
                StrSql = "select max(Gakunen) from SeitoDaicyo";
                cDbW.Set(StrSql);
                cDbW.read();
                // max() always returns one row, so Rows.Count - 1 below is 0; if SeitoDaicyo has
                // no rows the value is DBNull and no grid is loaded.
                if (cDbW.pTable.Rows[0][0] != DBNull.Value)
                {
                    if (cDbW.pTable.Rows[0][0].ToString() != "")
                    {
                        StrMaxGakunen = cDbW.pTable.Rows[cDbW.pTable.Rows.Count - 1][0].ToString();
                    }
                    else
                    {
                        StrMaxGakunen = "";
                    }
                    SubDiseSeito(cn.ConnectionString, StrMaxGakunen);
                }
            }

            // Subscribed only after the first load, so the count for the initial grid comes from
            // the explicit DisplayCnt call that follows.
            _bindingSource.CurrentChanged += BindingSource_CurrentChanged;
            DisplayCnt();
        }
        private void DisplayCnt()
        {

            string mm = System.String.Empty;
            if (_bindingSource.Current == null || _bindingSource.Count == 0)
            {
                mm = @"0/0";
                lblCnt.Text = mm;
            }
            else
            {
                // Example: Position 0 of 1234 rows gives "1/1,234". The "#,###" format would print
                // nothing for zero, so the empty case above writes "0/0" literally.
                mm = (_bindingSource.Position + 1).ToString("#,###") + @"/" + _bindingSource.Count.ToString("#,###");
                lblCnt.Text = mm;
            }
        }
        private void BindingSource_CurrentChanged(object sender, EventArgs e)
        {
            DisplayCnt();
        }

        private void SubDiseSeito(string PConStr, string PGakunen)
        {

            using (var cn = new System.Data.SQLite.SQLiteConnection())
            {
                cn.ConnectionString = PConStr;

                //生徒情報表示
                StrSql = "select SeitoCode 生徒番号,GakusekiNo 学籍番号,Gakka 学科,Class クラス";
                StrSql += ",SyssekiNo as 出席番号,Name as 氏名,SyosyoNo as 証書番号";
                // Only rows with ZaigakuCD '在学' of the given grade; single quotes are doubled so
                // the grade value stays inside its string literal, and null becomes an empty
                // string.
                StrSql += " from SeitoDaicyo where ZaigakuCD = '在学' And Gakunen='" + (PGakunen ?? "").Replace("'", "''") + "'";
                // ClsGlobalVar._sortSqlKey is appended as-is after the where clause.
                StrSql += ClsGlobalVar._sortSqlKey;

                cDbW = new Lib.ClsDbSql2();
                cDbW.pConn = cn;
                cDbW.Set(StrSql);
                cDbW.read();
                // The table bound here stays in cDbW, and it is the table SubTouroku later saves.
                _bindingSource.DataSource = cDbW.pTable;
                Dgv1.DataSource = _bindingSource;


                // Lbl01Gakka shows the grade followed by 年, and StrGakunenDsp records the same
                // grade for ▲ and ▼.
                Lbl01Gakka.Text = PGakunen + "年";
                StrGakunenDsp = PGakunen;

                // Column indexes follow the select list: 2 (Gakka) and 5 (Name) get width 150, and
                // 6 (SyosyoNo) is the only editable column; the rest are read-only with a light
                // yellow background. Reordering the select list changes which columns these
                // indexes hit.
                for (int colIndex = 0; colIndex < cDbW.pTable.Columns.Count; colIndex++)
                {
                    Dgv1.Columns[colIndex].SortMode = DataGridViewColumnSortMode.NotSortable;
                    if (colIndex == 2 || colIndex == 5)
                    {
                        Dgv1.Columns[colIndex].Width = 150;
                    }

                    if (colIndex == 6)   //証書番号
                    {
                        Dgv1.Columns[colIndex].ReadOnly = false;
                    }
                    else
                    {
                        Dgv1.Columns[colIndex].ReadOnly = true;
                        Dgv1.Columns[colIndex].DefaultCellStyle.BackColor = System.Drawing.Color.LightYellow;
                    }
                    Dgv1.Columns[colIndex].DefaultCellStyle.Font = new System.Drawing.Font("MSゴシック", 11f);
                }
            }
        }

        /// <summary>
        /// The designer keeps this button hidden.
        /// </summary>
        private void btnKensaku_Click(object sender, EventArgs e)
        {
            int i = 0;
            using (var cn = new System.Data.SQLite.SQLiteConnection())
            {
                for (int ix = 0; ix < DtSeito.Rows.Count; ix++)
                {
                }
            }
            MessageBox.Show("終了しました\r\n更新件数 : " + i.ToString(), "処理終了");
        }

        private void btnEnd_Click(object sender, EventArgs e)
        {
            //変更されたらテーブル更新
            //生徒データ更新
            SubTouroku();

            // Saving happens first, because disposing the form ends access to its data.
            // Close, not Dispose: Mono leaves the screen that opened this one disabled after a Dispose.
            Close();
        }

        private void BtnClassSelect_Click(object sender, EventArgs e)
        {
            //変更されたらテーブル更新
            SubTouroku();


            // Without any grades the dialog is skipped and the current grid stays as it is.
            if (DtGakunen.Rows.Count > 0)
            {
                //表示学年選択
                var frm = new SinnendoSeito.FormGakkaSel();
                frm.PpGakkaTbl = DtGakunen;
                frm.ShowDialog();

                // Reloads the grid with whatever grade the dialog leaves in PpGakunen.
                SubDiseSeito("Data Source = " + Ini.StaticDB.DBPathName, frm.PpGakunen);
            }
        }

        private void BtnUP_Click(object sender, EventArgs e)
        {
            //変更されたらテーブル更新
            SubTouroku();

            int x;
            x = RetIndex(StrGakunenDsp);

            // 9999 means the shown grade is not in the list and 0 means it is the first; both
            // leave the grid unchanged. Example: with grades 1,2,3 showing "2", x is 1 and grade
            // "1" is loaded.
            if (x == 9999 || x == 0)
            {

            }
            else
                SubDiseSeito("Data Source = " + Ini.StaticDB.DBPathName, DtGakunen.Rows[x - 1]["Gakunen"].ToString());


        }

        private void BtnDOWN_Click(object sender, EventArgs e)
        {
            //変更されたらテーブル更新
            SubTouroku();

            int x;
            x = RetIndex(StrGakunenDsp);

            // Stops at the last list row; from "2" in grades 1,2,3 it loads "3".
            if (x == 9999 || x == DtGakunen.Rows.Count - 1)
            {

            }
            else
                SubDiseSeito("Data Source = " + Ini.StaticDB.DBPathName, DtGakunen.Rows[x + 1]["Gakunen"].ToString());
        }
        /// <summary>
        /// Linear scan comparing values as strings; returns the row index in DtGakunen, or 9999
        /// when the grade is absent.
        /// </summary>
        private int RetIndex(string PGakunen)
        {
            for (int x = 0; x < DtGakunen.Rows.Count; x++)
            {
                if (DtGakunen.Rows[x]["Gakunen"].ToString() == PGakunen)
                {
                    return x;
                }
            }
            return 9999;
        }


        private void SubTouroku()
        {
            // Skips the save when the loaded table is empty. A fresh connection is attached
            // because the one used for loading was disposed at the end of its using block.
            if (cDbW.pTable.Rows.Count > 0)
            {
                //生徒更新
                using (var cn = new System.Data.SQLite.SQLiteConnection())
                {
                    cn.ConnectionString = "Data Source = " + Ini.StaticDB.DBPathName;
                    cn.Open();

                    cDbW.pConn = cn;
                    cDbW.mUpdate();
                }
            }
        }


        private void CmdFirstRow_Click(object sender, EventArgs e)
        {
            // With no rows there is nothing to move to; each move raises CurrentChanged, which
            // refreshes lblCnt.
            if (_bindingSource.Current == null || _bindingSource.Count == 0) return;
            _bindingSource.MoveFirst();

        }
        private void CmdPre_Click(object sender, EventArgs e)
        {
            // Same guard as the first-row button; at the first row the binding source simply stays
            // put.
            if (_bindingSource.Current == null || _bindingSource.Count == 0) return;
            _bindingSource.MovePrevious();

        }
        private void CmdNext_Click(object sender, EventArgs e)
        {
            if (_bindingSource.Current == null || _bindingSource.Count == 0) return;
            // Same guard; at the last row the position does not advance past the end.
            _bindingSource.MoveNext();

        }
        private void CmdLastRow_Click(object sender, EventArgs e)
        {
            if (_bindingSource.Current == null || _bindingSource.Count == 0) return;
            _bindingSource.MoveLast();

        }
    }
}
