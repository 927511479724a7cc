/*
 * Shows a DataTable in a read-only grid. In mode 2 the caller reads Cancel_Flag after the dialog
 * closes to learn whether the import was confirmed.
 */
using System.Data;
using System.Windows.Forms;

namespace PrjStudent.Csv
{
    /// <summary>
    /// CSV の内容表示（mode 1: 見るだけ, mode 2: 取込確認、取消なら Cancel_Flag）
    /// </summary>
    public class csv_dataview : Form
    {
        /// <summary>
        /// Starts true, so closing with 取消 or the window's close box counts as cancel. Only the
        /// first button sets it false.
        /// </summary>
        public bool Cancel_Flag = true;

        public csv_dataview(DataTable dataTable, int mode)
        {
            Text = mode == 2 ? "取込データの確認" : "CSVファイルの内容";
            Width = 800;
            Height = 500;
            var grid = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, DataSource = dataTable };
            var panel = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36 };
            var btnOk = new Button { Text = mode == 2 ? "取込" : "閉じる" };
            btnOk.Click += (s, e) => { Cancel_Flag = false; Close(); };
            panel.Controls.Add(btnOk);
            if (mode == 2)
            {
                var btnCancel = new Button { Text = "取消" };
                btnCancel.Click += (s, e) => Close();
                panel.Controls.Add(btnCancel);
            }
            Controls.Add(grid);
            Controls.Add(panel);
        }
    }
}
