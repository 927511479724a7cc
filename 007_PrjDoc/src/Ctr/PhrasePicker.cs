using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace PrjDoc.Ctr
{
    /// <summary>
    /// 定型文の選択パネル: lists the fixed phrases (or the recipients) given in DataTable; a double
    /// click or Enter writes the chosen one into the current cell of Sender and closes the panel,
    /// Escape closes it.
    /// </summary>
    public class PhrasePicker : UserControl
    {
        private readonly Label LblTitle = new Label { Dock = DockStyle.Top, Height = 24, TextAlign = ContentAlignment.MiddleCenter, BackColor = SystemColors.ActiveCaption };
        private readonly ListBox List = new ListBox { Dock = DockStyle.Fill, IntegralHeight = false };
        private DataTable _DataTable;

        public PhrasePicker()
        {
            Controls.Add(List);
            Controls.Add(LblTitle);
            List.DoubleClick += (s, e) => Pick();
            VisibleChanged += (s, e) => { if (Visible) { BeginInvoke(new System.Action(() => List.Focus())); } };
        }

        /// <summary>Enter and Escape are taken here, before the form turns Enter into Tab.</summary>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            switch (keyData)
            {
                case Keys.Enter:
                    Pick();
                    return true;
                case Keys.Escape:
                    Close();
                    return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        public string Title { get => LblTitle.Text; set => LblTitle.Text = value; }

        /// <summary>The grid whose current cell receives the phrase.</summary>
        public DataGridView Sender { get; set; }

        public string ConnectionString { get; set; }

        /// <summary>定型区分 of the listed phrases (0 = 配布先).</summary>
        public int 定型区分CD { get; set; }

        /// <summary>定型文 rows (column 定型文) or master rows (column Name).</summary>
        public DataTable DataTable
        {
            get => _DataTable;
            set
            {
                _DataTable = value;
                List.DisplayMember = value.Columns.Contains("定型文") ? "定型文" : "Name";
                List.DataSource = value;
            }
        }

        private void Pick()
        {
            if (List.SelectedItem is DataRowView item && Sender?.CurrentCell != null && !Sender.CurrentCell.ReadOnly)
            {
                Sender.CurrentCell.Value = item[List.DisplayMember];
                Sender.EndEdit();
            }
            Close();
        }

        private void Close()
        {
            Visible = false;
            Sender?.Focus();
        }
    }
}
