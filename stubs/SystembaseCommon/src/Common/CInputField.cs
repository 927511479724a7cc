// Stand-in for the maker's form framework systembase.common (outside code that can't be had): input
// fields of a UTable that follow a CInputSchema, the input providers that parse, format and edit
// each kind of value (text, number, date, postal code, check, choice list, label), the table and
// single-input bases. Called members only.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using systembase.table;

namespace systembase.common
{
    public interface IInput
    {
        object Value { get; set; }
    }

    public interface IInputProvider
    {
        CInputSchema Schema { get; }
        bool MultiLineEditDialog { get; set; }
        object Regularize(object value);
        string Format(object value);
        IEditor CreateEditor();
    }

    public interface IInputProviderFactory
    {
        IInputProvider Get(CInputSchema schema, MEnum.EControlType controlType, bool nested = false);
    }

    public interface ITableProvider
    {
        UInputTableBase CreateTable();
        CInputFieldProviderBase CreateFieldProvider(CInputSchema schema);
    }

    /// <summary>A field of a UTable whose value follows its provider's schema.</summary>
    public class CInputField : UTable.CField, IInput
    {
        public CInputFieldProviderBase InputFieldProvider() => (CInputFieldProviderBase)Desc.Provider;

        public CInputSchema Schema => InputFieldProvider().Schema;

        /// <summary>True when the field holds nothing, an empty text, or the given null value.</summary>
        public bool IsNull(object nullValue)
        {
            object v = Value;
            return v == null || v is string s && s.Length == 0 || nullValue != null && nullValue.Equals(v);
        }
    }

    /// <summary>The field provider of an input field: it asks the factory for the input provider of its schema.</summary>
    public abstract class CInputFieldProviderBase : CFieldProvider
    {
        public CInputSchema Schema;
        public DataTable SelectTable;
        /// <summary>Where the field stands in the Tab order of its record; 0 keeps the layout's order.</summary>
        public int TabOrder;
        private IInputProvider _inputProvider;

        protected CInputFieldProviderBase(CInputSchema schema) : base(schema.Caption)
        {
            Schema = schema;
        }

        public abstract IInputProviderFactory GetProviderFactory();

        public IInputProvider InputProvider
        {
            get
            {
                if (_inputProvider == null) _inputProvider = GetProviderFactory().Get(Schema, Schema.ControlType) ?? new CDefaultInputProvider(Schema);
                return _inputProvider;
            }
        }

        /// <summary>Fills the choice list from the schema's select table builder.</summary>
        public void Load()
        {
            if (Schema.SelectTableBuilder != null) SelectTable = Schema.SelectTableBuilder.CreateSelectTable(Schema);
        }

        public override UTable.CField CreateField()
        {
            if (Schema.SelectTableBuilder != null && SelectTable == null) Load();
            return new CInputField();
        }

        public override object ValueRegularize(object value, UTable.CField field)
        {
            if (SelectTable != null && !IsCheck()) return value is string s && s.Length == 0 ? null : value;
            return InputProvider.Regularize(value);
        }

        private bool IsCheck() => Schema.ControlType == MEnum.EControlType.CHECK;

        public override IEditor CreateEditor(UTable.CField field)
        {
            if (IsCheck()) return null;
            if (SelectTable != null) return new CComboEditor(this);
            return InputProvider.CreateEditor();
        }

        public override void MouseDown(UTable.CField field, MouseEventArgs e)
        {
            if (IsCheck()) Activate(field);
        }

        public override bool Activate(UTable.CField field)
        {
            if (!IsCheck()) return false;
            if (!field.Editable()) return true;
            field.Value = !(field.Value is bool b && b);
            field.Validate();
            return true;
        }

        public override string FormatValue(object value, UTable.CField field)
        {
            if (SelectTable != null && value != null)
            {
                DataRow row = CComboEditor.FindRow(this, value);
                if (row != null) return CComboEditor.Display(this, row);
            }
            return InputProvider.Format(value);
        }

        protected override void renderForeground(Graphics g, UTable.CField field, UTable.CDynamicSetting s, Rectangle rect, bool alter)
        {
            if (IsCheck())
            {
                Point p = new Point(rect.X + (rect.Width - 13) / 2, rect.Y + (rect.Height - 13) / 2);
                CheckBoxRenderer.DrawCheckBox(g, p, field.Value is bool b && b ? System.Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal : System.Windows.Forms.VisualStyles.CheckBoxState.UncheckedNormal);
                return;
            }
            UTable.CDynamicSetting c = s;
            if (c.HorizontalAlignment == UTable.EHAlign.DEFAULT && Schema.HAlign != UTable.EHAlign.DEFAULT)
                c = new UTable.CDynamicSetting(s) { HorizontalAlignment = Schema.HAlign };
            DrawText(g, FormatValue(field.Value, field), c, rect);
        }
    }

    /// <summary>What AddField(schema, layout) gives: the field's description with its input provider.</summary>
    public class CInputFieldDesc : UTable.CFieldDesc
    {
        public CInputFieldDesc(CInputFieldProviderBase provider, UTable.CGrid.CRegion layout) : base(provider.Schema.Key, provider, layout) { }

        public IInputProvider InputProvider => ((CInputFieldProviderBase)Provider).InputProvider;
    }

    /// <summary>A ComboBox over the field provider's choice list.</summary>
    public class CComboEditor : ComboBox, IEditor
    {
        private CInputFieldProviderBase _provider;

        private class Item
        {
            public object Value;
            public string Text;
            public override string ToString() => Text;
        }

        public CComboEditor(CInputFieldProviderBase provider)
        {
            _provider = provider;
            MEnum.EControlType t = provider.Schema.ControlType;
            DropDownStyle = t == MEnum.EControlType.STRING || t == MEnum.EControlType.NUMBER ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            if (provider.Schema.ComboAllowNull) Items.Add(new Item { Value = null, Text = "" });
            foreach (DataRow row in provider.SelectTable.Rows)
                Items.Add(new Item { Value = row[ValueColumn(provider)], Text = Display(provider, row) });
            SelectedIndexChanged += (s, e) => ValueChanged?.Invoke(this, e);
            TextChanged += (s, e) => ValueChanged?.Invoke(this, e);
        }

        public event EventHandler ValueChanged;
        public Control Control => this;

        internal static string ValueColumn(CInputFieldProviderBase p) => p.Schema.FieldName ?? p.SelectTable.Columns[0].ColumnName;

        internal static DataRow FindRow(CInputFieldProviderBase p, object value)
        {
            string col = ValueColumn(p);
            foreach (DataRow row in p.SelectTable.Rows)
                if (row[col] != DBNull.Value && row[col].ToString() == value.ToString()) return row;
            return null;
        }

        internal static string Display(CInputFieldProviderBase p, DataRow row)
        {
            string value = Convert.ToString(row[ValueColumn(p)]);
            if (p.Schema.DropDownFields.Count == 0) return value;
            List<string> parts = new List<string>();
            if (p.Schema.ComboDisplayWithValue) parts.Add(value);
            foreach (CInputSchema f in p.Schema.DropDownFields)
                if (f.FieldName != null && row.Table.Columns.Contains(f.FieldName)) parts.Add(Convert.ToString(row[f.FieldName]));
            return string.Join(" ", parts);
        }

        public void Initialize(UTable.CField field, object value)
        {
            foreach (Item i in Items)
                if (Equals(i.Value?.ToString(), value?.ToString())) { SelectedItem = i; break; }
            if (SelectedItem == null && DropDownStyle == ComboBoxStyle.DropDown) Text = value?.ToString() ?? "";
            if (IsHandleCreated) BeginInvoke(new Action(() => { if (!IsDisposed) DroppedDown = true; }));
        }

        public void InputChar(char c)
        {
            if (DropDownStyle == ComboBoxStyle.DropDown) { Text = c.ToString(); SelectionStart = 1; }
        }

        public object GetValue()
        {
            if (SelectedItem is Item i && i.Text == Text) return i.Value;
            if (DropDownStyle == ComboBoxStyle.DropDown) return Text.Length == 0 ? null : Text;
            return (SelectedItem as Item)?.Value;
        }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            UTable table = Parent as UTable;
            if (table != null && !DroppedDown)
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
                }
            }
            if (table != null && DroppedDown && keyData == Keys.Enter)
            {
                DroppedDown = false;
                table.FinishEdit();
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        protected override void OnSelectionChangeCommitted(EventArgs e)
        {
            base.OnSelectionChangeCommitted(e);
            if (DropDownStyle == ComboBoxStyle.DropDownList && Parent is UTable table)
                BeginInvoke(new Action(() => { if (table.Editor == this) table.FinishEdit(); }));
        }

        protected override void OnLeave(EventArgs e)
        {
            base.OnLeave(e);
            if (Parent is UTable table && table.Editor == this) table.FinishEdit();
        }
    }

    /// <summary>The common part of the input providers: a schema and a TextBox editor.</summary>
    public abstract class CInputProviderBase : IInputProvider
    {
        public CInputSchema Schema { get; }
        public bool MultiLineEditDialog { get; set; }
        protected bool Nested;

        protected CInputProviderBase(CInputSchema schema, bool nested)
        {
            Schema = schema;
            Nested = nested;
        }

        public virtual object Regularize(object value) => value;

        public virtual string Format(object value) => value == null ? "" : Convert.ToString(value);

        public virtual IEditor CreateEditor()
        {
            CTextEditor e = new CTextEditor(Schema.MultiLine || MultiLineEditDialog);
            e.ImeMode = Schema.ImeMode;
            if (Schema.MaxLength > 0) e.MaxLength = Schema.MaxLength;
            return e;
        }
    }

    public class CTextInputProvider : CInputProviderBase
    {
        public CTextInputProvider(CInputSchema schema, ITableProvider tableProvider, bool nested = false) : base(schema, nested) { }

        public override object Regularize(object value)
        {
            if (value == null) return null;
            string s = Convert.ToString(value);
            if (Schema.TextTrim) s = s.Trim();
            if (!Schema.MultiLine && !MultiLineEditDialog && Schema.TextTrim) s = s.Replace("\r\n", "").Replace("\n", "");
            if (Schema.MaxLength > 0 && s.Length > Schema.MaxLength) s = s.Substring(0, Schema.MaxLength);
            return s.Length == 0 ? null : s;
        }
    }

    public class CPostalInputProvider : CTextInputProvider
    {
        public CPostalInputProvider(CInputSchema schema, bool nested = false) : base(schema, null, nested) { }
    }

    /// <summary>Decimal numbers with the schema's digits and scale; text that is no number gives Nothing.</summary>
    public class CNumberInputProvider : CInputProviderBase
    {
        public CNumberInputProvider(CInputSchema schema, ITableProvider tableProvider, bool nested = false) : base(schema, nested) { }

        public override object Regularize(object value)
        {
            if (value == null) return null;
            decimal d;
            if (value is string s)
            {
                if (!decimal.TryParse(s.Replace(",", "").Trim(), NumberStyles.Number, CultureInfo.InvariantCulture, out d)) return null;
            }
            else
            {
                try { d = Convert.ToDecimal(value); } catch (Exception) { return null; }
            }
            if (d < 0 && !Schema.AllowNegative) return null;
            d = Math.Round(d, Schema.Scale, MidpointRounding.AwayFromZero);
            if (Schema.Precision > 0 && Math.Abs(d) >= (decimal)Math.Pow(10, Schema.Precision - Schema.Scale)) return null;
            return d;
        }

        public override string Format(object value)
        {
            if (!(value is decimal d)) return base.Format(value);
            string f = (Schema.Comma ? "#,0" : "0") + (Schema.Scale > 0 ? "." + new string(Schema.TrimFrac ? '#' : '0', Schema.Scale) : "");
            return d.ToString(f, CultureInfo.InvariantCulture);
        }
    }

    public class CDateInputProvider : CInputProviderBase
    {
        public CDateInputProvider(CInputSchema schema, bool nested = false) : base(schema, nested) { }

        public override object Regularize(object value)
        {
            if (value == null || value is DateTime) return value;
            DateTime d;
            return DateTime.TryParse(Convert.ToString(value), out d) ? (object)d.Date : null;
        }

        public override string Format(object value) => value is DateTime d ? d.ToString("yyyy/MM/dd") : base.Format(value);
    }

    public class CCheckInputProvider : CInputProviderBase
    {
        public CCheckInputProvider(CInputSchema schema, bool nested = false) : base(schema, nested) { }

        public override object Regularize(object value)
        {
            if (value == null) return Schema.DefaultValue is bool b ? b : false;
            if (value is bool) return value;
            string s = Convert.ToString(value);
            return "True".Equals(s, StringComparison.OrdinalIgnoreCase) || s == "1";
        }

        public override IEditor CreateEditor() => null;
    }

    /// <summary>A choice from a select table; the field provider's combo editor edits it.</summary>
    public class CRichComboInputProvider : CTextInputProvider
    {
        public CRichComboInputProvider(CInputSchema schema, IInputProviderFactory factory, ITableProvider tableProvider, bool nested = false) : base(schema, tableProvider, nested) { }
    }

    public class CLabelInputProvider : CInputProviderBase
    {
        public CLabelInputProvider(CInputSchema schema, IInputProviderFactory factory, bool nested = false) : base(schema, nested) { }

        public override IEditor CreateEditor() => null;
    }

    /// <summary>Any object, kept as it is and not edited.</summary>
    public class CDefaultInputProvider : CInputProviderBase
    {
        public CDefaultInputProvider(CInputSchema schema, bool nested = false) : base(schema, nested) { }

        public override IEditor CreateEditor() => null;
    }

    /// <summary>A UTable whose records are built from input schemas.</summary>
    public class UInputTableBase : UTable
    {
        public abstract class CInputRecordProviderBase : CRecordProvider
        {
            protected abstract CInputFieldProviderBase GetInputFieldProvider(CInputSchema schema);

            public CInputFieldDesc AddField(CInputSchema schema, UTable.CGrid.CRegion layout = null)
            {
                CInputFieldDesc desc = new CInputFieldDesc(GetInputFieldProvider(schema), layout);
                AddFieldDesc(desc);
                return desc;
            }
        }
    }

    /// <summary>A single input outside a table.</summary>
    public abstract class UInputBase : UserControl
    {
        public abstract IInputProviderFactory GetProviderFactory();
    }
}
