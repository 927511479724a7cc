/*
 * Extends TextBox with two child controls. One is a clear button docked at the right, which
 * empties the text and then raises ClearButton_Click. The other is a grey watermark label that
 * covers the box while it is empty and has no focus. The watermark's visibility is worked out
 * again on text change, enter and leave, and its font follows the box's font.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace PrjDoc.Ctr
{
    /// <summary>
    /// A text box with a clear button (×) at its right end and a grey watermark shown while it is empty.
    /// </summary>
    public class TextBoxEx : TextBox
    {
        private readonly Button ClearButton = new Button { Text = "×", Dock = DockStyle.Right, Width = 22, Cursor = Cursors.Default, TabStop = false, FlatStyle = FlatStyle.Flat };
        private readonly Label WaterMark = new Label { Dock = DockStyle.Fill, ForeColor = Color.Gray, BackColor = Color.Transparent };

        /// <summary>Raised after the clear button has emptied the text.</summary>
        public event EventHandler ClearButton_Click;

        public TextBoxEx()
        {
            ClearButton.FlatAppearance.BorderSize = 0;
            ClearButton.Click += (s, e) =>
            {
                Text = string.Empty;
                ClearButton_Click?.Invoke(this, e);
            };
            // The watermark lies over the text area, so without this a click on it would not give
            // the box focus.
            WaterMark.Click += (s, e) => Focus();
            Controls.Add(WaterMark);
            Controls.Add(ClearButton);
            // The button starts hidden; only DisplayClearButton shows it.
            ClearButton.Visible = false;
        }

        private bool _DisplayClearButton;

        public bool DisplayClearButton
        {
            get => _DisplayClearButton;
            // The backing field and the button's visibility are set together, so the getter
            // reports the value that was asked for.
            set => ClearButton.Visible = _DisplayClearButton = value;
        }

        public string WaterMarkText
        {
            get => WaterMark.Text;
            set => WaterMark.Text = value;
        }

        protected override void OnTextChanged(EventArgs e)
        {
            // Text set from code while the box has focus leaves the watermark hidden; it comes
            // back on leave if the box is still empty.
            WaterMark.Visible = TextLength == 0 && !Focused;
            base.OnTextChanged(e);
        }

        protected override void OnEnter(EventArgs e)
        {
            WaterMark.Visible = false;
            base.OnEnter(e);
        }

        protected override void OnLeave(EventArgs e)
        {
            WaterMark.Visible = TextLength == 0;
            base.OnLeave(e);
        }

        protected override void OnFontChanged(EventArgs e)
        {
            WaterMark.Font = Font;
            base.OnFontChanged(e);
        }
    }
}
