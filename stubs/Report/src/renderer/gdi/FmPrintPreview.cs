// Stand-in for the report library (jp.co.systembase.report.renderer.gdi): a preview window that
// shows the printer's pages as images, with page buttons, zoom and printing.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace jp.co.systembase.report.renderer.gdi
{
    public class FmPrintPreview : Form
    {
        public Printer Printer { get; }
        public bool StartUpZoomFit { get; set; }
        public PictureBox PageBox { get; } = new PictureBox();
        readonly Panel panel = new Panel { Dock = DockStyle.Fill, AutoScroll = true, BackColor = Color.Gray };
        readonly ToolStripLabel pageLabel = new ToolStripLabel();
        int pageIndex;

        public FmPrintPreview(Printer printer)
        {
            Printer = printer;
            Text = "印刷プレビュー";
            Width = 900;
            Height = 1000;
            var bar = new ToolStrip();
            bar.Items.Add("印刷", null, (s, e) =>
            {
                using (var dlg = new PrintDialog { Document = printer.PrintDocument })
                    if (dlg.ShowDialog(this) == DialogResult.OK) printer.PrintDocument.Print();
            });
            bar.Items.Add("<", null, (s, e) => ShowPage(pageIndex - 1));
            bar.Items.Add(pageLabel);
            bar.Items.Add(">", null, (s, e) => ShowPage(pageIndex + 1));
            bar.Items.Add("100%", null, (s, e) => Zoom(false));
            bar.Items.Add("全体", null, (s, e) => Zoom(true));
            PageBox.BackColor = Color.White;
            panel.Controls.Add(PageBox);
            panel.Resize += (s, e) => { if (PageBox.SizeMode == PictureBoxSizeMode.Zoom) Zoom(true); };
            Controls.Add(panel);
            Controls.Add(bar);
        }

        /// <summary>A4 at 96 dpi, with 40 px margins.</summary>
        public Bitmap RenderPage(int index)
        {
            var bmp = new Bitmap(794, 1123);
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                Printer.RenderPage(g, Printer.Pages[index], new Rectangle(40, 40, 714, 1043));
            }
            return bmp;
        }

        void ShowPage(int index)
        {
            if (index < 0 || index >= Printer.Pages.Count) return;
            pageIndex = index;
            var old = PageBox.Image;
            PageBox.Image = RenderPage(index);
            old?.Dispose();
            pageLabel.Text = (index + 1) + " / " + Printer.Pages.Count;
        }

        void Zoom(bool fit)
        {
            PageBox.SizeMode = fit ? PictureBoxSizeMode.Zoom : PictureBoxSizeMode.AutoSize;
            if (fit) PageBox.SetBounds(0, 0, panel.ClientSize.Width, panel.ClientSize.Height);
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            ShowPage(0);
            Zoom(StartUpZoomFit);
        }
    }
}
