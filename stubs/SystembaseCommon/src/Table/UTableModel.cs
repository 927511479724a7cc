// Stand-in for the maker's grid control systembase.table.UTable: its model of contents, records,
// fields, layouts, columns and settings (outside code that can't be had). Called members only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace systembase.table
{
    public partial class UTable
    {
        /// <summary>A list of records built by one record provider; a record may own a child content.</summary>
        public class CContent
        {
            public UTable Table;
            public CRecord ParentRecord;
            public List<CRecord> Records = new List<CRecord>();
            public CRecordProvider RecordProvider;
            public CSetting Setting = new CSetting();
            public CBorderSetting BorderSetting = new CBorderSetting();
            public bool LimitIncludeFocusColor;
            private bool _visible = true;

            public CContent(UTable table, CRecord parentRecord)
            {
                Table = table;
                ParentRecord = parentRecord;
            }

            public bool Visible
            {
                get { return _visible; }
                set { _visible = value; Table.Render(); }
            }

            public int Level()
            {
                int level = 0;
                for (CRecord r = ParentRecord; r != null; r = r.Content.ParentRecord) level++;
                return level;
            }

            public void SetRecordProvider(CRecordProvider provider)
            {
                RecordProvider = provider;
            }

            public CRecord AddRecord()
            {
                return InsertRecord(Records.Count);
            }

            public CRecord InsertRecord(int index)
            {
                CRecord rec = new CRecord(this);
                Records.Insert(index, rec);
                if (RecordProvider != null) RecordProvider.RecordInitialize(rec);
                Table.Render();
                return rec;
            }

            public void RemoveRecord(CRecord record)
            {
                if (Table.FocusField != null && Table.FocusField.Record == record) Table.FocusField = null;
                Records.Remove(record);
                Table.Render();
            }

            public void RemoveRecord(int index)
            {
                RemoveRecord(Records[index]);
            }

            public void ClearRecord()
            {
                Table.FocusField = null;
                Records.Clear();
                Table.Render();
            }

            public void MoveRecord(int fromIndex, int toIndex)
            {
                MoveRecord(Records[fromIndex], toIndex);
            }

            public void MoveRecord(CRecord record, int index)
            {
                Records.Remove(record);
                Records.Insert(Math.Min(index, Records.Count), record);
                Table.Render();
                Table.RaiseRecordMoved(record);
            }
        }

        /// <summary>One record: fields by key, its own row sizes and an optional child content.</summary>
        public class CRecord
        {
            public CContent Content;
            public CFields Fields = new CFields();
            public CContent Child;
            public CSizes Rows = new CSizes();
            public CLayoutCache LayoutCache = new CLayoutCache();
            public CSetting Setting = new CSetting();

            public CRecord(CContent content)
            {
                Content = content;
            }

            public UTable Table => Content.Table;

            public int Index()
            {
                return Content.Records.IndexOf(this);
            }

            public CField AddField(object key, CFieldProvider provider, CGrid.CRegion layout = null)
            {
                return AddField(new CFieldDesc(key, provider, layout));
            }

            internal CField AddField(CFieldDesc desc)
            {
                CField field = desc.Provider.CreateField();
                field.Record = this;
                field.Desc = desc;
                field.Setting = new CDynamicSetting(desc.Setting);
                Fields[desc.Key] = field;
                desc.Provider.FieldInitialize(field);
                Content.Table.Render();
                return field;
            }

            public CContent CreateChild()
            {
                Child = new CContent(Content.Table, this);
                return Child;
            }

            public void RemoveChild()
            {
                if (Child != null && Table.FocusField != null)
                    for (CContent c = Table.FocusField.Content; c != null; c = c.ParentRecord?.Content)
                        if (c == Child) { Table.FocusField = null; break; }
                Child = null;
                Table.Render();
            }

            /// <summary>Height in grid rows of this record's layout.</summary>
            internal int RowCount()
            {
                int n = 0;
                foreach (CField f in Fields.Values)
                    if (f.Desc.Layout != null) n = Math.Max(n, f.Desc.Layout.BottomRow + 1);
                return n;
            }
        }

        public class CFields : Dictionary<object, CField>
        {
            public new CField this[object key]
            {
                get { return base[key]; }
                set { base[key] = value; }
            }

        }

        public class CLayoutCache
        {
            public int Top;
            public int Height;
        }

        /// <summary>What a field is: its key, its provider and where it stands in the record.</summary>
        public class CFieldDesc
        {
            public object Key;
            public CFieldProvider Provider;
            public CGrid.CRegion Layout;
            public CDynamicSetting Setting = new CDynamicSetting(null);
            public object MergeCaption;
            public bool CreateCaption = true;

            public CFieldDesc(object key, CFieldProvider provider, CGrid.CRegion layout)
            {
                Key = key;
                Provider = provider;
                Layout = layout;
            }
        }

        /// <summary>One cell: a value, its record and the provider that draws and edits it.</summary>
        public class CField
        {
            public CRecord Record;
            public CFieldDesc Desc;
            public CDynamicSetting Setting;
            /// <summary>A locked field keeps the focus.</summary>
            public bool Locked;
            private object _value;

            public event CancelEventHandler SmartValidating;
            public event ButtonClickEventHandler ButtonClick;
            public event FieldEventHandler ValueChanged;

            public delegate void ButtonClickEventHandler(object sender);

            public object Key => Desc.Key;
            public CContent Content => Record.Content;
            public UTable Table() => Record.Content.Table;

            public virtual object Value
            {
                get { return _value; }
                set
                {
                    object old = _value;
                    _value = Desc != null && Desc.Provider != null ? Desc.Provider.ValueRegularize(value, this) : value;
                    if (!Equals(old, _value))
                    {
                        if (Record != null) Record.Content.Table.AddModify(this, old, _value);
                        ValueChanged?.Invoke(this);
                        if (Record != null) Record.Content.Table.Render();
                    }
                }
            }

            internal void SetValueSilently(object value)
            {
                _value = value;
            }

            /// <summary>A value entered by the user, through the editor or the clipboard.</summary>
            public void SetValueByUser(object value)
            {
                Value = value;
            }

            /// <summary>Raises FieldValidating, the field's SmartValidating and ContentSmartValidated; False when cancelled.</summary>
            internal bool Validate()
            {
                CancelEventArgs e = new CancelEventArgs();
                Table().RaiseFieldValidating(this, e);
                if (!e.Cancel) SmartValidating?.Invoke(this, e);
                if (!e.Cancel) Table().RaiseContentSmartValidated(this);
                return !e.Cancel;
            }

            internal void RaiseButtonClick()
            {
                ButtonClick?.Invoke(this);
                Table().RaiseButtonClick(this);
            }

            public void Clear()
            {
                if (!Editable() || Value == null) return;
                Value = null;
                Validate();
            }

            public void Focus()
            {
                Table().FocusField = this;
            }

            public bool Focused => Record != null && Table().FocusField == this;

            public void Visualize()
            {
                for (CContent c = Content; c != null; c = c.ParentRecord?.Content)
                {
                    if (c.ParentRecord != null && !c.Visible) c.Visible = true;
                }
            }

            public CDynamicSetting DynamicSetting()
            {
                return Setting.Merged(Desc.Setting, Record.Setting, Content.Setting, Table().Setting);
            }

            public bool Editable()
            {
                UTable.EAllow e = DynamicSetting().Editable;
                return e != EAllow.DISABLE && e != EAllow.READONLY;
            }

            public bool Focusable()
            {
                if (Desc.Layout == null || Desc.Layout.Col < Table().NotSelectableCols) return false;
                ETabStop t = DynamicSetting().TabStop;
                return t != ETabStop.UnFocusable && Desc.Provider.Focusable();
            }
        }

        /// <summary>Settings of a field, a content or the table; a field's unset values come from the outer ones.</summary>
        public class CDynamicSetting
        {
            public EAllow Editable;
            public ETabStop TabStop;
            public EHAlign HorizontalAlignment;
            public Color BackColor = Color.Empty;
            public Color ForeColor = Color.Empty;
            public Font Font;

            public CDynamicSetting(CDynamicSetting source)
            {
                if (source != null) CopyFrom(source);
            }

            private void CopyFrom(CDynamicSetting s)
            {
                if (s.Editable != EAllow.DEFAULT) Editable = s.Editable;
                if (s.TabStop != ETabStop.DEFAULT) TabStop = s.TabStop;
                if (s.HorizontalAlignment != EHAlign.DEFAULT) HorizontalAlignment = s.HorizontalAlignment;
                if (!s.BackColor.IsEmpty) BackColor = s.BackColor;
                if (!s.ForeColor.IsEmpty) ForeColor = s.ForeColor;
                if (s.Font != null) Font = s.Font;
            }

            internal CDynamicSetting Merged(params CDynamicSetting[] outer)
            {
                CDynamicSetting ret = new CDynamicSetting(null);
                for (int i = outer.Length - 1; i >= 0; i--) if (outer[i] != null) ret.CopyFrom(outer[i]);
                ret.CopyFrom(this);
                return ret;
            }
        }

        public class CSetting : CDynamicSetting
        {
            public bool UserRangeSelectable;
            public EAllow UserColResizable;
            public bool VScrollBarAlways;
            public bool HScrollBarHide;
            /// <summary>On a focus, the record of this nesting level that holds the field is scrolled to the top.</summary>
            public bool VScrollToEdge;
            public int VScrollToEdgeLevel;

            public CSetting() : base(null) { }
        }

        public class CBorderSetting
        {
            public Color Color = Color.Gray;
        }

        public class CModifyContainer
        {
            public CField Field;
            public object OldValue;
            public object NewValue;

            public CModifyContainer(CField field, object oldValue, object newValue)
            {
                Field = field;
                OldValue = oldValue;
                NewValue = newValue;
            }
        }

        public class CGridSize
        {
            public int Row = 20;
            public int Col = 80;
        }

        public class CSize
        {
            public int Size = -1;
            public EAllow UserResizable;
        }

        public class CSizes : List<CSize>
        {
            public new CSize this[int index]
            {
                get
                {
                    while (Count <= index) Add(new CSize());
                    return base[index];
                }
            }
        }

        /// <summary>The table's columns and their widths.</summary>
        public class CCols : CSizes
        {
            private UTable _table;

            public CCols(UTable table) { _table = table; }

            public void SetSize(params int[] sizes)
            {
                for (int i = 0; i < sizes.Length; i++) this[i].Size = sizes[i];
                _table.Render();
            }

            internal int SizeOf(int i)
            {
                return i < Count && base[i].Size >= 0 ? base[i].Size : _table.DefaultGridSize.Col;
            }

            internal int TotalSize()
            {
                int n = 0;
                for (int i = 0; i < Count; i++) n += SizeOf(i);
                return n;
            }
        }

        /// <summary>A grid position inside a record: Row and Col; CRegion is a field's rectangle of rows and columns.</summary>
        public class CGrid
        {
            public int Row;
            public int Col;

            public class CRegion
            {
                public int Row;
                public int Col;
                public int Rows = 1;
                public int Cols = 1;

                public CRegion(int row, int col, int rows = 1, int cols = 1)
                {
                    Row = row;
                    Col = col;
                    Rows = rows;
                    Cols = cols;
                }

                public int BottomRow => Row + Rows - 1;
                public int RightCol => Col + Cols - 1;
            }
        }

        /// <summary>A rectangle of fields selected with the mouse.</summary>
        public class CRange
        {
            public List<CField> Selected = new List<CField>();

            public List<CField> Fields() => new List<CField>(Selected);

            public void FieldsClear()
            {
                foreach (CField f in Selected) f.Clear();
            }
        }

        /// <summary>Where each visible field was drawn the last time.</summary>
        public class CRenderCache
        {
            public class CFieldCache
            {
                public CField Field;
                public Rectangle Rect;
            }

            private UTable _table;
            public List<CFieldCache> Fields = new List<CFieldCache>();
            public List<CFieldCache> ContentFields = new List<CFieldCache>();
            public int TotalHeight;
            public int HeaderHeight;

            public CRenderCache(UTable table) { _table = table; }

            public CFieldCache FindField(CField field)
            {
                foreach (CFieldCache fc in Fields) if (fc.Field == field) return fc;
                return null;
            }

            /// <summary>The field drawn last at the point: header, footer and fixed columns cover the scrolled ones.</summary>
            public CFieldCache FindAt(Point p)
            {
                for (int i = Fields.Count - 1; i >= 0; i--) if (Fields[i].Rect.Contains(p)) return Fields[i];
                return null;
            }

            internal void Build()
            {
                Fields = new List<CFieldCache>();
                ContentFields = new List<CFieldCache>();
                int x0 = -(_table.HScrollBar.Visible ? _table.HScrollBar.Value : 0);
                int y = 0;
                y = Place(_table.HeaderContent, x0, y, null);
                HeaderHeight = y;
                int top = y;
                int body = Place(_table.Content, x0, 0, ContentFields);
                TotalHeight = body;
                int scroll = _table.VScrollBar.Visible ? _table.VScrollBar.Value : 0;
                foreach (CFieldCache fc in ContentFields) fc.Rect.Offset(0, top - scroll);
                Fields.AddRange(ContentFields);
                Place(_table.FooterContent, x0, Math.Max(_table.ClientSize.Height - (_table.HScrollBar.Visible ? _table.HScrollBar.Height : 0) - FooterHeight(), top), null);
                List<CFieldCache> header = Fields;
                Fields = new List<CFieldCache>();
                // fixed columns, then the header and footer, are drawn last so that they cover scrolled records
                Fields.AddRange(ContentFields.FindAll(fc => fc.Field.Desc.Layout.Col >= _table.FixedCols));
                Fields.AddRange(ContentFields.FindAll(fc => fc.Field.Desc.Layout.Col < _table.FixedCols));
                foreach (CFieldCache fc in header) if (!ContentFields.Contains(fc)) Fields.Add(fc);
            }

            private int FooterHeight()
            {
                int h = 0;
                foreach (CRecord r in _table.FooterContent.Records) h += RecordHeight(r);
                return h;
            }

            private int RecordHeight(CRecord r)
            {
                int h = 0;
                int rows = r.RowCount();
                for (int i = 0; i < rows; i++) h += i < r.Rows.Count && r.Rows[i].Size >= 0 ? r.Rows[i].Size : _table.DefaultGridSize.Row;
                return h;
            }

            private int Place(CContent content, int x0, int y, List<CFieldCache> into)
            {
                foreach (CRecord r in content.Records)
                {
                    int rows = r.RowCount();
                    int[] tops = new int[rows + 1];
                    tops[0] = y;
                    for (int i = 0; i < rows; i++) tops[i + 1] = tops[i] + (i < r.Rows.Count && r.Rows[i].Size >= 0 ? r.Rows[i].Size : _table.DefaultGridSize.Row);
                    r.LayoutCache.Top = y;
                    r.LayoutCache.Height = tops[rows] - y;
                    foreach (CField f in r.Fields.Values)
                    {
                        CGrid.CRegion l = f.Desc.Layout;
                        if (l == null) continue;
                        int left = l.Col < _table.FixedCols ? 0 : x0;
                        for (int c = 0; c < l.Col; c++) left += _table.Cols.SizeOf(c);
                        int width = 0;
                        for (int c = l.Col; c <= l.RightCol; c++) width += _table.Cols.SizeOf(c);
                        CFieldCache fc = new CFieldCache { Field = f, Rect = new Rectangle(left, tops[l.Row], width, tops[l.BottomRow + 1] - tops[l.Row]) };
                        (into ?? Fields).Add(fc);
                    }
                    y = tops[rows];
                    if (r.Child != null && r.Child.Visible) y = Place(r.Child, x0, y, into);
                }
                return y;
            }
        }
    }
}
