using System.Data;
using System.Windows.Forms;

namespace PrjStudent.SinnendoSeito
{
    /// <summary>
    /// 見出し設定：取込む見出し（Title）ごとに Chk を 1（取込む）/ 0 にする。
    /// </summary>
    public class FormMSettei : Form
    {
        private readonly DataGridView dataGridView1 = new DataGridView { Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false };
        private readonly Button btnClose = new Button { Text = "戻る", Dock = DockStyle.Bottom };

        public DataTable PpSetteiTbl { get; set; }

        public FormMSettei()
        {
            Text = "見出し設定";
            Width = 400;
            Height = 500;
            Controls.Add(dataGridView1);
            Controls.Add(btnClose);
            btnClose.Click += (s, e) => Close();
            Load += (s, e) => dataGridView1.DataSource = PpSetteiTbl;
            FormClosing += (s, e) => dataGridView1.EndEdit();
        }
    }
}
