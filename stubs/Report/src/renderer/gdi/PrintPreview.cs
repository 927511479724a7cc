// Stand-in for the report library (jp.co.systembase.report.renderer.gdi): the preview control
// that shows the printer's pages, and the small controls that work it (page number, zoom, search,
// slider).
using System;
using System.Drawing;
using System.Windows.Forms;

namespace jp.co.systembase.report.renderer.gdi
{
    /// <summary>A view that maps between screen pixels and page units.</summary>
    public interface IPrintPreviewZoom
    {
        event Action UpdateReport;
        Report.EScaleUnit GetScaleUnit();
        decimal ToPageX(int x);
        decimal ToPageY(int y);
        int ToPixelX(decimal v);
        int ToPixelY(decimal v);
        decimal ToPointX(int v);
        decimal ToPointY(int v);
    }

    public delegate void RenderingEventHandler(object sender, Graphics g, int viewIndex, ref bool cancel);
    public delegate void RenderedEventHandler(object sender, Graphics g, int viewIndex);

    public class PrintPreview : UserControl
    {
        Printer printer;
        int pageCount = 1;
        bool zoomFit = true;
        int blocks;
        Image image;
        public event RenderingEventHandler Rendering;
        public event RenderedEventHandler Rendered;
        public event EventHandler PageChanged;

        public PrintPreview()
        {
            DoubleBuffered = true;
            AutoScroll = true;
            BackColor = Color.Gray;
        }

        public Printer Printer
        {
            get => printer;
            set { printer = value; pageCount = 1; UpdateView(); }
        }

        /// <summary>The page shown, from 1.</summary>
        public int PageCount
        {
            get => pageCount;
            set
            {
                if (printer == null) return;
                pageCount = Math.Max(1, Math.Min(printer.Pages.Count, value));
                UpdateView();
                PageChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public int PageCountMax => printer?.Pages.Count ?? 0;

        public bool ZoomFit
        {
            get => zoomFit;
            set { zoomFit = value; UpdateView(); }
        }

        /// <summary>Holds the view until disposed, then draws once.</summary>
        public IDisposable RenderBlock() => RenderBlock(false);

        public IDisposable RenderBlock(bool reset)
        {
            blocks++;
            return new Block(this, reset);
        }

        class Block : IDisposable
        {
            readonly PrintPreview p; readonly bool reset;
            public Block(PrintPreview p, bool reset) { this.p = p; this.reset = reset; }
            public void Dispose()
            {
                p.blocks--;
                if (reset) p.pageCount = Math.Max(1, Math.Min(p.pageCount, p.PageCountMax));
                p.UpdateView();
            }
        }

        public void UpdateView()
        {
            if (blocks > 0 || printer == null || printer.Pages.Count == 0) { Invalidate(); return; }
            var bmp = printer.GetImage(pageCount - 1);
            image?.Dispose();
            image = bmp;
            AutoScrollMinSize = zoomFit ? Size.Empty : bmp.Size;
            Invalidate();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (image == null) return;
            bool cancel = false;
            Rendering?.Invoke(this, e.Graphics, 0, ref cancel);
            if (cancel) return;
            if (zoomFit)
            {
                float z = Math.Min((float)(Width - 8) / image.Width, (float)(Height - 8) / image.Height);
                z = Math.Max(z, 0.05f);
                float w = image.Width * z, h = image.Height * z;
                e.Graphics.DrawImage(image, (Width - w) / 2, (Height - h) / 2, w, h);
            }
            else
            {
                e.Graphics.DrawImage(image, AutoScrollPosition.X, AutoScrollPosition.Y, image.Width, image.Height);
            }
            Rendered?.Invoke(this, e.Graphics, 0);
        }

        public bool HandleKeyDownEvent(KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.PageDown: case Keys.Right: PageCount++; return true;
                case Keys.PageUp: case Keys.Left: PageCount--; return true;
                case Keys.Home: PageCount = 1; return true;
                case Keys.End: PageCount = PageCountMax; return true;
            }
            return false;
        }

        public bool HandleMouseWheelEvent(MouseEventArgs e)
        {
            if (zoomFit) PageCount += e.Delta < 0 ? 1 : -1;
            else AutoScrollPosition = new Point(-AutoScrollPosition.X, -AutoScrollPosition.Y - e.Delta);
            return true;
        }
    }

    /// <summary>The page number of a preview, with buttons to turn it.</summary>
    public class PrintPreviewPage : UserControl
    {
        public PrintPreview PrintPreview { get; set; }
        readonly Label label = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter };

        public PrintPreviewPage()
        {
            var prev = new Button { Text = "<", Dock = DockStyle.Left, Width = 28 };
            var next = new Button { Text = ">", Dock = DockStyle.Right, Width = 28 };
            prev.Click += (s, e) => { if (PrintPreview != null) PrintPreview.PageCount--; };
            next.Click += (s, e) => { if (PrintPreview != null) PrintPreview.PageCount++; };
            Controls.Add(label);
            Controls.Add(prev);
            Controls.Add(next);
        }

        public void Init(PrintPreview printPreview)
        {
            PrintPreview = printPreview;
            printPreview.PageChanged += (s, e) => UpdateLabel();
            printPreview.Paint += (s, e) => UpdateLabel();
        }

        void UpdateLabel() => label.Text = PrintPreview.PageCount + " / " + PrintPreview.PageCountMax;

        public bool HandleMouseWheelEvent(MouseEventArgs e)
        {
            if (PrintPreview == null) return false;
            PrintPreview.PageCount += e.Delta < 0 ? 1 : -1;
            return true;
        }
    }

    /// <summary>Shows several pages side by side; the plain stand-in switches the preview between
    /// the whole page and its actual size.</summary>
    public class PrintPreviewMultiPage : UserControl
    {
        public PrintPreview PrintPreview { get; set; }
        public void Init(PrintPreview printPreview)
        {
            PrintPreview = printPreview;
            var b = new Button { Text = "全体/100%", Dock = DockStyle.Fill };
            b.Click += (s, e) => printPreview.ZoomFit = !printPreview.ZoomFit;
            Controls.Add(b);
        }
    }

    /// <summary>Zoom of a preview, or the cursor's position in page units for a design view.</summary>
    public class PrintPreviewZoom : UserControl
    {
        public PrintPreview PrintPreview { get; set; }
        readonly Label label = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft };

        public PrintPreviewZoom() { Controls.Add(label); }

        public void Init(PrintPreview printPreview)
        {
            PrintPreview = printPreview;
            label.Text = "全体";
            printPreview.Paint += (s, e) => label.Text = printPreview.ZoomFit ? "全体" : "100%";
            label.Click += (s, e) => printPreview.ZoomFit = !printPreview.ZoomFit;
        }

        public void Init(IPrintPreviewZoom view)
        {
            if (view is Control c)
                c.MouseMove += (s, e) =>
                    label.Text = "X " + view.ToPageX(e.X).ToString("0.0") + "  Y " + view.ToPageY(e.Y).ToString("0.0") + " " + view.GetScaleUnit().ToString().ToLower();
        }

        public bool HandleMouseWheelEvent(MouseEventArgs e)
        {
            if (PrintPreview == null) return false;
            PrintPreview.ZoomFit = e.Delta < 0;
            return true;
        }
    }

    /// <summary>Finds a text in the pages and turns the preview to the first page holding it.</summary>
    public class PrintPreviewSearch : UserControl
    {
        PrintPreview preview;
        PrintPreviewSearchPanel panel;

        public PrintPreviewSearch()
        {
            var b = new Button { Text = "検索", Dock = DockStyle.Fill };
            b.Click += (s, e) => { if (panel != null) { panel.Visible = true; panel.Focus(); } };
            Controls.Add(b);
        }

        public void Init(PrintPreview printPreview, PrintPreviewSearchPanel searchPanel)
        {
            preview = printPreview;
            panel = searchPanel;
            panel.Search += Search;
            panel.Visible = false;
        }

        void Search(string text)
        {
            var pages = preview.Printer?.Pages;
            if (pages == null || text == "") return;
            for (int i = 0; i < pages.Count; i++)
            {
                int p = (preview.PageCount + i) % pages.Count;
                foreach (var line in Printer.PageTable(pages[p]))
                    foreach (var cell in line)
                        if (cell.Contains(text)) { preview.PageCount = p + 1; return; }
            }
        }

        public void PanelHide() { if (panel != null) panel.Visible = false; }
    }

    public class PrintPreviewSearchPanel : UserControl
    {
        readonly TextBox box = new TextBox { Dock = DockStyle.Fill };
        public event Action<string> Search;

        public PrintPreviewSearchPanel()
        {
            var b = new Button { Text = "次", Dock = DockStyle.Right, Width = 40 };
            b.Click += (s, e) => Search?.Invoke(box.Text);
            box.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) Search?.Invoke(box.Text); };
            Controls.Add(box);
            Controls.Add(b);
        }

        public void Reset() => box.Text = "";
    }

    /// <summary>A horizontal slider over a TrackBar.</summary>
    public class Slider : UserControl
    {
        readonly TrackBar bar = new TrackBar { Dock = DockStyle.Fill, TickStyle = TickStyle.None };
        public delegate void ValueChangedEventHandler(object sender);
        public event ValueChangedEventHandler ValueChanged;

        public Slider()
        {
            Controls.Add(bar);
            bar.ValueChanged += (s, e) => ValueChanged?.Invoke(this);
        }

        public int MaxValue { get => bar.Maximum; set => bar.Maximum = value; }
        public int MinValue { get => bar.Minimum; set => bar.Minimum = value; }
        public int Value { get => bar.Value; set => bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, value)); }
    }
}
