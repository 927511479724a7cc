// Stand-in for the report library (jp.co.systembase.report.renderer.gdi): a preview window over a
// PrintPreview control, with page buttons, zoom and printing.
using System;
using System.Windows.Forms;

namespace jp.co.systembase.report.renderer.gdi
{
    public class FmPrintPreview : Form
    {
        public Printer Printer { get; }
        public bool StartUpZoomFit { get; set; }
        public PrintPreview PrintPreview { get; } = new PrintPreview { Dock = DockStyle.Fill };

        public FmPrintPreview(Printer printer)
        {
            Printer = printer;
            PrintPreview.Printer = printer;
            Text = "印刷プレビュー";
            Width = 900;
            Height = 1000;
            var bar = new ToolStrip();
            bar.Items.Add("印刷", null, (s, e) =>
            {
                if (printer.PrintDialog.ShowDialog(this) == DialogResult.OK) printer.PrintDocument.Print();
            });
            bar.Items.Add("<", null, (s, e) => PrintPreview.PageCount--);
            bar.Items.Add(">", null, (s, e) => PrintPreview.PageCount++);
            bar.Items.Add("100%", null, (s, e) => PrintPreview.ZoomFit = false);
            bar.Items.Add("全体", null, (s, e) => PrintPreview.ZoomFit = true);
            Controls.Add(PrintPreview);
            Controls.Add(bar);
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            PrintPreview.ZoomFit = StartUpZoomFit;
        }
    }
}
