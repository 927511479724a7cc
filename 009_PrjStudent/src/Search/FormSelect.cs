/*
 * Lets the user pick one text from a lookup table and returns it in PpKekka. The caller fills the
 * table properties and Pp00DataKbn, and may set PpKekka to the current value, before showing the
 * form. On load, SelectTable picks the table, the first column of each row fills the list, and the
 * current value is preselected when it is listed.
 */
using System;
using System.Data;
using System.Windows.Forms;

namespace PrjStudent.Search
{
    /// <summary>
    /// 選択画面：Pp00DataKbn の一覧（1 性別, 2 在学区分, 3 兄弟, 4 通学方法, 5 学科, 6 出身校, 7 ＰＴＡ地区,
    /// 8 課程, 9 可否, 10 組名）から一つ選び、PpKekka に返す。取消なら PpKekka はそのまま。
    /// </summary>
    public class FormSelect : Form
    {
        private readonly ListBox lstSelect = new ListBox { Dock = DockStyle.Fill };
        private readonly Button btnOk = new Button { Text = "決定", Dock = DockStyle.Bottom };

        public string PpKekka { get; set; }
        public int Pp00DataKbn { get; set; }
        public DataTable PpDtSeibetu { get; set; }
        public DataTable PpDtZaigaku { get; set; }
        public DataTable PpDtBrother { get; set; }
        public DataTable PpDtTsugaku { get; set; }
        public DataTable PpDtGakka { get; set; }
        public DataTable PpDtShussinko { get; set; }
        public DataTable PpDtPta { get; set; }
        public DataTable PpDtKatei { get; set; }
        public DataTable PpDtKahi { get; set; }
        public DataTable PpDtClassNm { get; set; }

        public FormSelect()
        {
            Text = "選択";
            StartPosition = FormStartPosition.CenterParent;
            Controls.Add(lstSelect);
            Controls.Add(btnOk);
            btnOk.Click += (s, e) => Decide();
            lstSelect.DoubleClick += (s, e) => Decide();
            Load += FormSelect_Load;
        }

        public DataTable SelectTable()
        {
            // Any code outside 1 to 10, or a table left unset, yields null, and the list then
            // stays empty.
            switch (Pp00DataKbn)
            {
                case 1: return PpDtSeibetu;
                case 2: return PpDtZaigaku;
                case 3: return PpDtBrother;
                case 4: return PpDtTsugaku;
                case 5: return PpDtGakka;
                case 6: return PpDtShussinko;
                case 7: return PpDtPta;
                case 8: return PpDtKatei;
                case 9: return PpDtKahi;
                case 10: return PpDtClassNm;
                default: return null;
            }
        }

        private void FormSelect_Load(object sender, EventArgs e)
        {
            lstSelect.Items.Clear();
            DataTable table = SelectTable();
            if (table == null)
                return;
            foreach (DataRow row in table.Rows)
                lstSelect.Items.Add(row[0].ToString());
            // Items are plain strings, so the match with PpKekka is by text.
            lstSelect.SelectedItem = PpKekka;
        }

        private void Decide()
        {
            // With no item selected, PpKekka keeps its incoming value. A double-click on the list
            // decides the same way as the button.
            if (lstSelect.SelectedItem != null)
                PpKekka = lstSelect.SelectedItem.ToString();
            Close();
        }
    }
}
