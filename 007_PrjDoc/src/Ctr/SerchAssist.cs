using System;
using System.Drawing;
using System.Windows.Forms;

namespace PrjDoc.Ctr
{
    /// <summary>
    /// 検索項目の選択: a row of labels under the search box, one for each group of fields that the
    /// search looks in. Labels take no focus, so a click leaves the caret in the search box.
    /// </summary>
    public class SerchAssist : UserControl
    {
        public class PropertyChangedEventArgs : EventArgs
        {
            public int Id { get; set; }
        }

        /// <summary>Raised with the Id (1-9) of the group that was clicked.</summary>
        public event EventHandler<PropertyChangedEventArgs> PropertyChanged;

        private static readonly string[] Items = { "すべて", "通常", "発行日付", "日付", "番号", "場所", "配布先", "人物", "内容" };

        public SerchAssist()
        {
            var flow = new FlowLayoutPanel { Dock = DockStyle.Fill, BackColor = SystemColors.Info };
            for (int i = 0; i < Items.Length; i++)
            {
                int id = i + 1;
                var label = new Label
                {
                    Text = Items[i],
                    AutoSize = true,
                    Padding = new Padding(4),
                    Cursor = Cursors.Hand,
                    ForeColor = Color.Blue,
                };
                label.Click += (s, e) => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs { Id = id });
                flow.Controls.Add(label);
            }
            Controls.Add(flow);
            Height = 30;
        }
    }
}
