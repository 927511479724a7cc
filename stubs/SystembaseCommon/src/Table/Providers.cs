// Stand-in for the maker's grid library systembase.table (outside code that can't be had): the
// field providers that draw and edit a UTable field, the record provider, the layout builder and
// the editor interface. Called members only.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace systembase.table
{
    /// <summary>The control that edits a field in place.</summary>
    public interface IEditor
    {
        Control Control { get; }
        void Initialize(UTable.CField field, object value);
        void InputChar(char c);
        object GetValue();
        event EventHandler ValueChanged;
    }

    /// <summary>A TextBox editor.</summary>
    public class CTextEditor : TextBox, IEditor
    {
        public CTextEditor(bool multiLine)
        {
            Multiline = multiLine;
            BorderStyle = BorderStyle.None;
            if (multiLine) AcceptsReturn = false;
            TextChanged += (s, e) => ValueChanged?.Invoke(this, e);
        }

        public event EventHandler ValueChanged;
        public Control Control => this;

        public virtual void Initialize(UTable.CField field, object value)
        {
            Text = value == null ? "" : value.ToString();
            SelectAll();
        }

        public void InputChar(char c)
        {
            Text = c.ToString();
            SelectionStart = Text.Length;
        }

        public virtual object GetValue() => Text;

        protected override bool IsInputKey(Keys keyData)
        {
            if (Multiline && keyData == (Keys.Enter | Keys.Alt)) return true;
            return base.IsInputKey(keyData);
        }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            UTable table = Parent as UTable;
            if (Multiline && keyData == (Keys.Enter | Keys.Alt))
            {
                SelectedText = "\r\n";
                return true;
            }
            if (table != null)
            {
                switch (keyData)
                {
                    case Keys.Escape:
                        table.CancelEdit();
                        return true;
                    case Keys.Enter:
                    case Keys.Tab:
                    case Keys.Tab | Keys.Shift:
                        table.LeaveEditTo(keyData == (Keys.Tab | Keys.Shift) ? "PREV" : "NEXT", keyData);
                        return true;
                    case Keys.Up:
                    case Keys.Down:
                        if (!table.RaiseEditLeaving(keyData == Keys.Up ? "UP" : "DOWN"))
                            table.LeaveEditTo(keyData == Keys.Up ? "UP" : "DOWN", keyData);
                        return true;
                }
            }
            return base.ProcessDialogKey(keyData);
        }

        protected override void OnLeave(EventArgs e)
        {
            base.OnLeave(e);
            UTable table = Parent as UTable;
            if (table != null && table.Editor == this) table.FinishEdit();
        }
    }

    /// <summary>Draws a field and makes its editor. The plain provider shows the value as text.</summary>
    public class CFieldProvider
    {
        public string Caption;

        public CFieldProvider() { }

        public CFieldProvider(string caption)
        {
            Caption = caption;
        }

        public virtual UTable.CField CreateField() => new UTable.CField();

        public virtual void FieldInitialize(UTable.CField field) { }

        public virtual IEditor CreateEditor(UTable.CField field) => new CTextEditor(false);

        public virtual object ValueRegularize(object value, UTable.CField field) => value;

        public virtual bool Focusable() => true;

        public virtual string FormatValue(object value, UTable.CField field) => value == null ? "" : value.ToString();

        public virtual void MouseDown(UTable.CField field, MouseEventArgs e) { }

        /// <summary>The space key on a focused field: buttons click, checks toggle.</summary>
        public virtual bool Activate(UTable.CField field) => false;

        public void Render(Graphics g, UTable.CField field, UTable.CDynamicSetting s, Rectangle rect, bool focused)
        {
            renderBackground(g, field, s, rect, focused);
            renderForeground(g, field, s, rect, false);
            using (Pen p = new Pen(field.Content.BorderSetting.Color))
                g.DrawRectangle(p, rect.X, rect.Y, rect.Width - 1, rect.Height - 1);
            if (focused)
                using (Pen p = new Pen(Color.Blue, 2))
                    g.DrawRectangle(p, rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height - 2);
        }

        protected virtual void renderBackground(Graphics g, UTable.CField field, UTable.CDynamicSetting s, Rectangle rect, bool focused)
        {
            Color back = s.BackColor.IsEmpty ? Color.White : s.BackColor;
            if (!field.Editable() && s.BackColor.IsEmpty) back = Color.WhiteSmoke;
            using (Brush b = new SolidBrush(back)) g.FillRectangle(b, rect);
        }

        protected virtual void renderForeground(Graphics g, UTable.CField field, UTable.CDynamicSetting s, Rectangle rect, bool alter)
        {
            DrawText(g, FormatValue(field.Value, field), s, rect);
        }

        protected static void DrawText(Graphics g, string text, UTable.CDynamicSetting s, Rectangle rect)
        {
            if (string.IsNullOrEmpty(text)) return;
            TextFormatFlags flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix;
            if (text.Contains("\n")) flags = TextFormatFlags.Top | TextFormatFlags.WordBreak | TextFormatFlags.NoPrefix;
            switch (s.HorizontalAlignment)
            {
                case UTable.EHAlign.CENTER: flags |= TextFormatFlags.HorizontalCenter; break;
                case UTable.EHAlign.RIGHT: flags |= TextFormatFlags.Right; break;
            }
            Rectangle r = Rectangle.Inflate(rect, -2, 0);
            TextRenderer.DrawText(g, text, s.Font ?? SystemFonts.DefaultFont, r, s.ForeColor.IsEmpty ? Color.Black : s.ForeColor, flags);
        }
    }

    /// <summary>A caption: its text, or the field's value when one is set (auto numbers, updated captions).</summary>
    public class CCaptionFieldProvider : CFieldProvider
    {
        public bool Draggable;

        public CCaptionFieldProvider() { }

        public CCaptionFieldProvider(string caption, bool draggable = false) : base(caption)
        {
            Draggable = draggable;
        }

        public override IEditor CreateEditor(UTable.CField field) => null;

        public override bool Focusable() => false;

        protected override void renderBackground(Graphics g, UTable.CField field, UTable.CDynamicSetting s, Rectangle rect, bool focused)
        {
            using (Brush b = new SolidBrush(s.BackColor.IsEmpty ? SystemColors.Control : s.BackColor)) g.FillRectangle(b, rect);
        }

        protected override void renderForeground(Graphics g, UTable.CField field, UTable.CDynamicSetting s, Rectangle rect, bool alter)
        {
            DrawText(g, field.Value != null ? field.Value.ToString() : Caption, s, rect);
        }
    }

    /// <summary>A button; a click raises the field's ButtonClick.</summary>
    public class CButtonFieldProvider : CFieldProvider
    {
        public string Text;
        public Image Image;

        public CButtonFieldProvider(string text) : this(null, text, null) { }

        public CButtonFieldProvider(string caption, string text, Image image) : base(caption)
        {
            Text = text;
            Image = image;
        }

        public override IEditor CreateEditor(UTable.CField field) => null;

        public override void MouseDown(UTable.CField field, MouseEventArgs e) => Activate(field);

        public override bool Activate(UTable.CField field)
        {
            if (field.Editable()) field.RaiseButtonClick();
            return true;
        }

        protected override void renderBackground(Graphics g, UTable.CField field, UTable.CDynamicSetting s, Rectangle rect, bool focused)
        {
            Rectangle r = Rectangle.Inflate(rect, -1, -1);
            if (r.Width > 0 && r.Height > 0)
                ButtonRenderer.DrawButton(g, r, field.Editable() ? System.Windows.Forms.VisualStyles.PushButtonState.Normal : System.Windows.Forms.VisualStyles.PushButtonState.Disabled);
        }

        protected override void renderForeground(Graphics g, UTable.CField field, UTable.CDynamicSetting s, Rectangle rect, bool alter)
        {
            if (Image != null)
                g.DrawImage(Image, rect.X + (rect.Width - Image.Width) / 2, rect.Y + (rect.Height - Image.Height) / 2, Image.Width, Image.Height);
            else
            {
                UTable.CDynamicSetting c = new UTable.CDynamicSetting(s) { HorizontalAlignment = UTable.EHAlign.CENTER };
                if (!field.Editable()) c.ForeColor = Color.Gray;
                DrawText(g, Text, c, rect);
            }
        }
    }

    /// <summary>A check box holding True or False.</summary>
    public class CCheckFieldProvider : CFieldProvider
    {
        public CCheckFieldProvider() { }

        public CCheckFieldProvider(string caption) : base(caption) { }

        public override IEditor CreateEditor(UTable.CField field) => null;

        public override void MouseDown(UTable.CField field, MouseEventArgs e) => Activate(field);

        public override bool Activate(UTable.CField field)
        {
            if (!field.Editable()) return true;
            object old = field.Value;
            field.Value = !IsChecked(old);
            // A cancelled validation refuses the click: the box keeps its old state.
            if (!field.Validate()) field.Value = old;
            return true;
        }

        private static bool IsChecked(object v) => v is bool b ? b : v != null && "True".Equals(v.ToString(), StringComparison.OrdinalIgnoreCase);

        public override object ValueRegularize(object value, UTable.CField field) => value == null ? (object)false : IsChecked(value);

        protected override void renderForeground(Graphics g, UTable.CField field, UTable.CDynamicSetting s, Rectangle rect, bool alter)
        {
            Point p = new Point(rect.X + (rect.Width - 13) / 2, rect.Y + (rect.Height - 13) / 2);
            CheckBoxRenderer.DrawCheckBox(g, p, IsChecked(field.Value) ? System.Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal : System.Windows.Forms.VisualStyles.CheckBoxState.UncheckedNormal);
        }
    }

    /// <summary>Opens and closes the record's child content ("+" / "-").</summary>
    public class CNarrowChildFieldProvider : CFieldProvider
    {
        public override IEditor CreateEditor(UTable.CField field) => null;

        public override void MouseDown(UTable.CField field, MouseEventArgs e) => Activate(field);

        public override bool Activate(UTable.CField field)
        {
            UTable.CContent child = field.Record.Child;
            if (child != null) child.Visible = !child.Visible;
            return true;
        }

        protected override void renderForeground(Graphics g, UTable.CField field, UTable.CDynamicSetting s, Rectangle rect, bool alter)
        {
            UTable.CContent child = field.Record.Child;
            if (child == null) return;
            UTable.CDynamicSetting c = new UTable.CDynamicSetting(s) { HorizontalAlignment = UTable.EHAlign.CENTER };
            DrawText(g, child.Visible ? "-" : "+", c, rect);
        }
    }

    /// <summary>The fields that each record of a content gets.</summary>
    public class CRecordProvider
    {
        public List<UTable.CFieldDesc> FieldDescs = new List<UTable.CFieldDesc>();

        public UTable.CFieldDesc AddField(object key, CFieldProvider provider, UTable.CGrid.CRegion layout = null)
        {
            return AddFieldDesc(new UTable.CFieldDesc(key, provider, layout));
        }

        protected UTable.CFieldDesc AddFieldDesc(UTable.CFieldDesc desc)
        {
            FieldDescs.Add(desc);
            return desc;
        }

        public virtual void RecordInitialize(UTable.CRecord record)
        {
            foreach (UTable.CFieldDesc d in FieldDescs) record.AddField(d);
        }
    }

    /// <summary>Places fields left to right: Next() takes the next column, Next(rows, cols) a wider region.</summary>
    public class CLayoutBuilder
    {
        private int _row;
        private int _col;

        public UTable.CGrid.CRegion Next() => Next(1, 1);

        public UTable.CGrid.CRegion Next(int rows, int cols)
        {
            UTable.CGrid.CRegion r = new UTable.CGrid.CRegion(_row, _col, rows, cols);
            _col += cols;
            return r;
        }

        public void Set(int row, int col)
        {
            _row = row;
            _col = col;
        }
    }
}
