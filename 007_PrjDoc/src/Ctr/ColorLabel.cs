/*
 * Draws a label's text as a row of runs, each in its own colour. OnPaint measures every non-empty
 * run to get the total width. If IsAutoFontSize is set, it scales the font down so that width fits
 * the label. It then places the whole line by TextAlign and draws the runs from left to right.
 * TextList is the state both sides share: setting it repaints the control, and setting it to null
 * gives an empty list.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace PrjDoc.Ctr
{
    /// <summary>
    /// A run of text in one colour.
    /// </summary>
    [Serializable]
    public class TextColor
    {
        public string Text { get; set; }
        public Color Color { get; set; }
    }

    /// <summary>
    /// A label that draws its text as runs of several colours, placed by TextAlign.
    /// </summary>
    public class ColorLabel : Label
    {
        private List<TextColor> _TextList = new List<TextColor>();

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public List<TextColor> TextList
        {
            get => _TextList;
            set { _TextList = value ?? new List<TextColor>(); Invalidate(); }
        }

        /// <summary>Shrinks the font so that all runs fit the width.</summary>
        public bool IsAutoFontSize { get; set; }

        protected override void OnPaint(PaintEventArgs e)
        {
            OnPaintBackground(e);
            // Null runs and runs with empty text are dropped here, so they neither add width nor
            // get drawn.
            var runs = _TextList.FindAll(t => t != null && !string.IsNullOrEmpty(t.Text));
            Font font = Font;
            var flags = TextFormatFlags.NoPadding | TextFormatFlags.SingleLine;
            int width = 0;
            foreach (var run in runs)
            {
                width += TextRenderer.MeasureText(e.Graphics, run.Text, font, Size.Empty, flags).Width;
            }
            if (IsAutoFontSize && width > ClientSize.Width && width > 0)
            {
                // The font size is scaled by client width over measured width. For example, runs
                // 300 px wide in a 200 px label at 12 pt give 8 pt. The width is then taken as the
                // client width rather than measured again.
                font = new Font(Font.FontFamily, Font.Size * ClientSize.Width / width, Font.Style);
                width = ClientSize.Width;
            }
            int height = font.Height;
            // Centre alignment takes half the spare width and right alignment takes all of it. A
            // line wider than the label gives a negative x, so it starts left of the edge.
            int x = TextAlign switch
            {
                ContentAlignment.TopCenter or ContentAlignment.MiddleCenter or ContentAlignment.BottomCenter => (ClientSize.Width - width) / 2,
                ContentAlignment.TopRight or ContentAlignment.MiddleRight or ContentAlignment.BottomRight => ClientSize.Width - width,
                _ => 0,
            };
            int y = TextAlign switch
            {
                ContentAlignment.MiddleLeft or ContentAlignment.MiddleCenter or ContentAlignment.MiddleRight => (ClientSize.Height - height) / 2,
                ContentAlignment.BottomLeft or ContentAlignment.BottomCenter or ContentAlignment.BottomRight => ClientSize.Height - height,
                _ => 0,
            };
            foreach (var run in runs)
            {
                TextRenderer.DrawText(e.Graphics, run.Text, font, new Point(x, y), run.Color, flags);
                // Each run is measured again with the same font and flags, so the next run starts
                // where this one ends.
                x += TextRenderer.MeasureText(e.Graphics, run.Text, font, Size.Empty, flags).Width;
            }
            // Only the scaled font made above is disposed; the control's own Font is kept.
            if (font != Font)
            {
                font.Dispose();
            }
        }
    }
}
