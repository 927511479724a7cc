/*
 * Shows a caller-supplied table of grade and class rows sorted by Gakunen, and on 選択 copies the
 * current row's values into properties for the caller to read. The caller sets PpGakkaTbl before
 * the form loads. The load handler wraps that table in a DataView, labels the columns according to
 * how many there are, and turns off column sorting. The select handler fills PpKeyCode, PpClass
 * and PpGakunen, while 戻る closes without touching them.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using PrjStudent.Ctl;

namespace PrjStudent.SinnendoSeito {
    public partial class FormGakkaSel : Form {
        /// <summary>
        /// Replace this through PpGakkaTbl before Load runs; if it is set to null, Load skips all
        /// setup and the grid stays empty.
        /// </summary>
        private DataTable _DtGakka = new DataTable();
        private string _StrKeyCode;
        /// <summary>
        /// Sorted view over _DtGakka that the grid binds to, so the table needs a Gakunen column
        /// for the sort to apply.
        /// </summary>
        private DataView dvGakka;
        private string _StrGakka;
        private string _StrGakunen;
        private string _StrClass;

        public FormGakkaSel() {
            InitializeComponent();
        }

        /// <summary>
        /// 選択一覧のテーブル
        /// </summary>
        public DataTable PpGakkaTbl {
            get {
                return _DtGakka;
            }
            set {
                _DtGakka = value;
            }
        }

        /// <summary>
        /// キーコードを返します
        /// </summary>
        public string PpKeyCode {
            get {
                return _StrKeyCode;
            }
            set {
                _StrKeyCode = value;
            }
        }
        /// <summary>
        /// 学部コードを返します
        /// </summary>
        public string PpGakka {
            get {
                return _StrGakka;
            }
            set {
                _StrGakka = value;
            }
        }
        /// <summary>
        /// 学年を返します
        /// </summary>
        public string PpGakunen {
            get {
                return _StrGakunen;
            }
            set {
                _StrGakunen = value;
            }
        }
        /// <summary>
        /// クラスを返します
        /// </summary>
        public string PpClass {
            get {
                return _StrClass;
            }
            set {
                _StrClass = value;
            }
        }

        /// <summary>
        /// オープン処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormGakkaSel_Load(object sender, EventArgs e) {
            if (_DtGakka != null) {
                dvGakka = new DataView(_DtGakka);
                dvGakka.Sort = "Gakunen ASC";

                Dgv1.DataSource = dvGakka;
                Dgv1.ReadOnly = true;
                // The column count picks the header layout. Four columns get 学部, 学年 and クラス, with
                // the fourth keeping its bound name. Three columns get 学年 and クラス, with the third
                // keeping its name. One column gets 学年. Any other count keeps the bound names.
                if (Dgv1.Columns.Count == 4) {
                    Dgv1.Columns[0].HeaderText = "学部";
                    Dgv1.Columns[0].Width = 120;
                    Dgv1.Columns[1].HeaderText = "学年";
                    Dgv1.Columns[1].Width = 80;
                    Dgv1.Columns[2].HeaderText = "クラス";
                    Dgv1.Columns[2].Width = 80;
                } else if (Dgv1.Columns.Count == 3) {
                    Dgv1.Columns[0].HeaderText = "学年";
                    Dgv1.Columns[0].Width = 80;
                    Dgv1.Columns[1].HeaderText = "クラス";
                    Dgv1.Columns[1].Width = 80;
                } else if (Dgv1.Columns.Count == 1) {
                    Dgv1.Columns[0].HeaderText = "学年";
                    Dgv1.Columns[0].Width = 80;
                }

                // Turning off header sorting keeps the rows in the Gakunen order set above.
                for (int i = 0; i < Dgv1.Columns.Count; i++) {
                    Dgv1.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                }
            }
        }

        /// <summary>
        /// 選択処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnTuroku_Click(object sender, EventArgs e) {
            // With no current cell only the key code is reset to empty; Class and Gakunen keep
            // whatever they held before.
            if (Dgv1.CurrentCell != null) {
                // A one-column table holds only Gakunen, so SortKey and Class are read only when
                // there is more than one column; those columns must exist under these names.
                if (Dgv1.Columns.Count != 1) {
                    _StrKeyCode = Dgv1.CurrentRow.Cells["SortKey"].Value.ToString();
                    _StrClass = Dgv1.CurrentRow.Cells["Class"].Value.ToString();
                }
                _StrGakunen = Dgv1.CurrentRow.Cells["Gakunen"].Value.ToString();
            } else {
                _StrKeyCode = "";
            }

            // Close, not Dispose: Mono leaves the screen that opened this one disabled after a Dispose.
            this.Close();
        }

        /// <summary>
        /// 戻る処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnEnd_Click(object sender, EventArgs e) {
            // Closes without changing any selection property, so they keep their earlier values.
            this.Close();
        }
    }
}
