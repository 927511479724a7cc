/*
 * Progress dialog whose cancel button only sets Canceled for callers to read; Value moves the bar
 * and the count label.
 */
using System;
using System.Windows.Forms;

namespace StudentEldeniaToDotNetConvert
{
    public partial class FrmProgress : Form
    {
        public FrmProgress()
        {
            InitializeComponent();
        }

        /// <summary>
        /// キャンセルボタンが押されたか
        /// </summary>
        public bool Canceled { get; private set; }

        /// <summary>
        /// 処理済み件数（バーと件数表示を進める）
        /// </summary>
        public int Value
        {
            set
            {
                // The bar is clamped but the label is not: with Maximum 100, a value of 150 shows
                // a full bar and 150/100.
                ProgressBar.Value = Math.Min(Math.Max(value, ProgressBar.Minimum), ProgressBar.Maximum);
                lblCnt.Text = value + "/" + ProgressBar.Maximum;
            }
        }

        private void CmdCancel_Click(object sender, EventArgs e)
        {
            Canceled = true;
        }
    }
}
