/*
 * Builds the main menu in code. It shows a title line from AppConfig.SchoolName, then one button
 * per screen in a top-down flow panel, and a close button last. Each button holds a factory
 * delegate, so a screen's form is made only when its button is clicked; it is shown modally and
 * disposed when it closes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using PrjDoc.DataMaster;
using PrjDoc.Forms;
using PrjDoc.Forms.Print;

namespace PrjDoc
{
    /// <summary>
    /// 文書管理メニュー: one button for each screen of the program.
    /// </summary>
    public class FormMenu : Form
    {
        public FormMenu()
        {
            Text = "文書管理";
            StartPosition = FormStartPosition.CenterScreen;
            Font = new Font("MS UI Gothic", 12F);
            var flow = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, Padding = new Padding(12), AutoScroll = true };
            flow.Controls.Add(new Label { Text = AppConfig.SchoolName + " 文書管理", AutoSize = true, Font = new Font(Font.FontFamily, 15.75F, FontStyle.Bold), Margin = new Padding(3, 3, 3, 12) });
            Add(flow, "文書検索・編集", () => new FormSerch());
            Add(flow, "分類登録編集", () => new Form分類());
            Add(flow, "定型文登録編集", () => new Form定型文());
            // Six master tables share FormMaster, and each button is labelled with the table name
            // followed by 登録編集.
            foreach (DBName dBName in new[] { DBName.発信人, DBName.受信人, DBName.開催地, DBName.場所, DBName.配布先, DBName.保存年 })
            {
                // The foreach variable is a new variable on each pass, so each lambda captures its
                // own table name.
                Add(flow, dBName + "登録編集", () => new FormMaster(dBName));
            }
            Add(flow, "配布先別文書一覧", () => new FormHaihusaki());
            Add(flow, "データ移行", () => new FormConverter());
            var close = new Button { Text = "終了", Size = new Size(240, 34) };
            close.Click += (s, e) => Close();
            flow.Controls.Add(close);
            Controls.Add(flow);
            ClientSize = new Size(270, 560);
        }

        private static void Add(FlowLayoutPanel flow, string text, Func<Form> open)
        {
            var button = new Button { Text = text, Size = new Size(240, 34) };
            button.Click += (s, e) =>
            {
                // A new form is made on every click and disposed once ShowDialog returns, so
                // nothing carries over from one opening to the next.
                using (Form form = open())
                {
                    form.ShowDialog();
                }
            };
            flow.Controls.Add(button);
        }
    }
}
