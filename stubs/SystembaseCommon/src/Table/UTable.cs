// Stand-in for the maker's grid control systembase.table.UTable (outside code that can't be had):
// a plain self-painted grid over a Windows Forms UserControl. Records of a content are stacked
// vertically, each field is placed on the record's rows and the table's columns by its layout, a
// record may hold a child content shown below it, and a field is edited in a TextBox laid over it.
// Only the members that the designer calls are here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace systembase.table
{
    public delegate void FieldEventHandler(UTable.CField field);
    public delegate void FieldEditStartEventHandler(UTable.CField field, IEditor editor);
    public delegate void FieldEditLeavingEventHandler(UTable.CField field, string direction, ref bool cancel);
    public delegate void FieldMouseEventHandler(UTable.CField field, Point location, MouseEventArgs e);
    public delegate void FieldValidatingEventHandler(UTable.CField field, CancelEventArgs e);
    public delegate void TableEventHandler(UTable table);
    public delegate void RecordEventHandler(UTable.CRecord record);
    public delegate void RecordCancelEventHandler(UTable.CRecord record, ref bool cancel);
    public delegate void UndoRedoEventHandler(UTable table, List<UTable.CModifyContainer> mcs);
    public delegate void ContentValidatedEventHandler(UTable.CContent content, object key);

    public partial class UTable : UserControl
    {
        public enum EAllow { DEFAULT = 0, ALLOW = 1, DISABLE = 2, READONLY = 3, ENABLE_KEYBOARD = 4, No = DISABLE, Deny = DISABLE, READ_WRITE = ALLOW }
        public enum EHAlign { DEFAULT = 0, LEFT = 1, CENTER = 2, RIGHT = 3, hCenter = CENTER }
        public enum ETabStop { DEFAULT = 0, ENABLED = 1, TabSkip = 2, UnFocusable = 3 }

        public event FieldEventHandler FieldEnter;
        public event FieldEditStartEventHandler EditStart;
        public event FieldEventHandler EditFinished;
        public event FieldEditLeavingEventHandler EditLeaving;
        public event FieldEventHandler FieldButtonClick;
        public event FieldMouseEventHandler FieldDoubleClick;
        public event FieldValidatingEventHandler FieldValidating;
        public event FieldEventHandler EditorValueChanged;
        public event TableEventHandler LayoutUpdating;
        public event RecordEventHandler RecordMoved;
        public event RecordCancelEventHandler RecordDragStarting;
        public event RecordEventHandler RecordDragFinished;
        public event UndoRedoEventHandler UndoFinished;
        public event UndoRedoEventHandler RedoFinished;
        public event ContentValidatedEventHandler ContentSmartValidated;

        public CContent Content;
        public CContent HeaderContent;
        public CContent FooterContent;
        public CCols Cols;
        public CSetting Setting = new CSetting();
        public CKeyboardOperation KeyboardOperation = new CKeyboardOperation();
        public CGridSize DefaultGridSize = new CGridSize();
        public CRange SelectRange;
        public CGrid FocusGrid = new CGrid();
        public CRenderCache RenderCache;
        public int FixedCols;
        public int NotSelectableCols;
        public string LeavingDirection;
        public bool UndoBufferEnabled = true;
        public List<List<CModifyContainer>> UndoBuffer = new List<List<CModifyContainer>>();
        public List<List<CModifyContainer>> RedoBuffer = new List<List<CModifyContainer>>();
        public VScrollBar VScrollBar = new VScrollBar();
        public HScrollBar HScrollBar = new HScrollBar();
        public IEditor Editor;
        public string StyleClass { get; set; }

        private CField _focusField;
        private int _renderBlock;
        private List<CModifyContainer> _editBlock;
        private int _editBlockDepth;
        private CRecord _autoNumberRecordKeyHolder;
        private object _autoNumberKey;

        public UTable()
        {
            DoubleBuffered = true;
            BackColor = Color.White;
            RenderCache = new CRenderCache(this);
            Cols = new CCols(this);
            Content = new CContent(this, null);
            HeaderContent = new CContent(this, null);
            FooterContent = new CContent(this, null);
            VScrollBar.Dock = DockStyle.Right;
            HScrollBar.Dock = DockStyle.Bottom;
            VScrollBar.ValueChanged += (s, e) => Render();
            HScrollBar.ValueChanged += (s, e) => Render();
            Controls.Add(VScrollBar);
            Controls.Add(HScrollBar);
        }

        // ---- focus ----
        public CField FocusField
        {
            get { return _focusField; }
            set { MoveFocusField(value); }
        }
        public CRecord FocusRecord => _focusField?.Record;

        public void MoveFocusField(CField field)
        {
            if (field == _focusField) return;
            if (!FinishEdit() || _focusField != null && _focusField.Locked) return;
            _focusField = field;
            if (field != null)
            {
                FocusGrid.Row = field.Desc.Layout != null ? field.Desc.Layout.Row : 0;
                FocusGrid.Col = field.Desc.Layout != null ? field.Desc.Layout.Col : 0;
                FieldEnter?.Invoke(field);
                ScrollToField(field);
            }
            Render();
        }

        // ---- editing ----
        internal bool StartEdit(char? firstChar = null)
        {
            CField f = _focusField;
            if (f == null || Editor != null || !f.Editable()) return false;
            IEditor editor = f.Desc.Provider.CreateEditor(f);
            if (editor == null) return false;
            Editor = editor;
            Control c = editor.Control;
            CRenderCache.CFieldCache fc = RenderCache.FindField(f);
            if (fc == null) { Editor = null; return false; }
            c.Bounds = fc.Rect;
            if (c is TextBox t && t.Multiline) c.Height = Math.Max(c.Height, DefaultGridSize.Row * 4);
            Controls.Add(c);
            c.BringToFront();
            editor.Initialize(f, f.Value);
            if (firstChar.HasValue) editor.InputChar(firstChar.Value);
            editor.ValueChanged += (s, e) => EditorValueChanged?.Invoke(f);
            c.Focus();
            EditStart?.Invoke(f, editor);
            return true;
        }

        internal bool FinishEdit()
        {
            if (Editor == null) return true;
            IEditor editor = Editor;
            CField f = _focusField;
            object v = editor.GetValue();
            f.SetValueByUser(v);
            Editor = null;
            Controls.Remove(editor.Control);
            editor.Control.Dispose();
            Focus();
            f.Validate();
            EditFinished?.Invoke(f);
            Render();
            return true;
        }

        internal void CancelEdit()
        {
            if (Editor == null) return;
            Control c = Editor.Control;
            Editor = null;
            Controls.Remove(c);
            c.Dispose();
            Focus();
        }

        /// <summary>Ends the edit and moves on by the key, unless the field's validation cleared LeavingDirection.</summary>
        internal void LeaveEditTo(string direction, Keys key)
        {
            LeavingDirection = direction;
            if (FinishEdit() && LeavingDirection != null) KeyboardOperation.ProcessDialogKey(key, this);
            LeavingDirection = null;
        }

        internal bool RaiseEditLeaving(string direction)
        {
            bool cancel = false;
            EditLeaving?.Invoke(_focusField, direction, ref cancel);
            return cancel;
        }

        internal void RaiseButtonClick(CField field)
        {
            FieldButtonClick?.Invoke(field);
        }

        internal void RaiseFieldValidating(CField field, CancelEventArgs e)
        {
            FieldValidating?.Invoke(field, e);
        }

        internal void RaiseContentSmartValidated(CField field)
        {
            ContentSmartValidated?.Invoke(field.Content, field.Key);
        }

        // ---- undo ----
        internal void AddModify(CField field, object oldValue, object newValue)
        {
            if (!UndoBufferEnabled) return;
            CModifyContainer mc = new CModifyContainer(field, oldValue, newValue);
            if (_editBlock != null) { _editBlock.Add(mc); return; }
            UndoBuffer.Add(new List<CModifyContainer> { mc });
            RedoBuffer.Clear();
        }

        public IDisposable EditBlock()
        {
            if (_editBlockDepth++ == 0) _editBlock = new List<CModifyContainer>();
            return new CBlock(() =>
            {
                if (--_editBlockDepth == 0)
                {
                    if (_editBlock.Count > 0 && UndoBufferEnabled) { UndoBuffer.Add(_editBlock); RedoBuffer.Clear(); }
                    _editBlock = null;
                }
            });
        }

        public void Undo()
        {
            if (UndoBuffer.Count == 0) return;
            List<CModifyContainer> mcs = UndoBuffer[UndoBuffer.Count - 1];
            UndoBuffer.RemoveAt(UndoBuffer.Count - 1);
            bool enabled = UndoBufferEnabled;
            UndoBufferEnabled = false;
            for (int i = mcs.Count - 1; i >= 0; i--) mcs[i].Field.Value = mcs[i].OldValue;
            UndoBufferEnabled = enabled;
            RedoBuffer.Add(mcs);
            Render();
            UndoFinished?.Invoke(this, mcs);
        }

        public void Redo()
        {
            if (RedoBuffer.Count == 0) return;
            List<CModifyContainer> mcs = RedoBuffer[RedoBuffer.Count - 1];
            RedoBuffer.RemoveAt(RedoBuffer.Count - 1);
            bool enabled = UndoBufferEnabled;
            UndoBufferEnabled = false;
            foreach (CModifyContainer mc in mcs) mc.Field.Value = mc.NewValue;
            UndoBufferEnabled = enabled;
            UndoBuffer.Add(mcs);
            Render();
            RedoFinished?.Invoke(this, mcs);
        }

        // ---- building ----
        public void ResetAll()
        {
            CancelEdit();
            _focusField = null;
            CaptionRecord = null;
            Content = new CContent(this, null);
            HeaderContent = new CContent(this, null);
            FooterContent = new CContent(this, null);
            Cols = new CCols(this);
            UndoBuffer.Clear();
            RedoBuffer.Clear();
            SelectRange = null;
            FixedCols = 0;
            NotSelectableCols = 0;
            _autoNumberKey = null;
            Render();
        }

        /// <summary>The header record that CreateCaption made.</summary>
        public CRecord CaptionRecord;

        /// <summary>The key of the caption field above the field of the given key.</summary>
        public static object CaptionKey(object key) => new CCaptionKey(key);

        private sealed class CCaptionKey
        {
            private readonly object _key;
            public CCaptionKey(object key) { _key = key; }
            public override bool Equals(object obj) => obj is CCaptionKey k && Equals(k._key, _key);
            public override int GetHashCode() => _key == null ? 0 : _key.GetHashCode();
        }

        /// <summary>Puts one header record with a caption field above each field of the content's records.</summary>
        public void CreateCaption()
        {
            if (Content.RecordProvider == null) return;
            CaptionRecord = HeaderContent.AddRecord();
            List<CFieldDesc> descs = Content.RecordProvider.FieldDescs;
            foreach (CFieldDesc d in descs)
            {
                if (d.Layout == null || !d.CreateCaption) continue;
                if (descs.Exists(o => o.MergeCaption != null && Equals(o.MergeCaption, d.Key))) continue;
                CGrid.CRegion l = d.Layout;
                CFieldDesc merged = d.MergeCaption == null ? null : descs.Find(o => Equals(o.Key, d.MergeCaption));
                if (merged != null && merged.Layout != null)
                {
                    int right = Math.Max(l.RightCol, merged.Layout.RightCol);
                    l = new CGrid.CRegion(l.Row, Math.Min(l.Col, merged.Layout.Col), l.Rows, right - Math.Min(l.Col, merged.Layout.Col) + 1);
                }
                CaptionRecord.AddField(CaptionKey(d.Key), new CCaptionFieldProvider(d.Provider.Caption ?? ""), l);
            }
        }

        /// <summary>Ends the edit in progress and keeps its value.</summary>
        public void LeaveEdit()
        {
            FinishEdit();
        }

        public void UpdateLayout()
        {
            RenderCache.Build();
        }

        public void SetVScrollValue(int value)
        {
            VScrollBar.Value = Math.Max(0, Math.Min(value, Math.Max(VScrollBar.Maximum - VScrollBar.LargeChange + 1, 0)));
        }

        public void SetHScrollValue(int value)
        {
            HScrollBar.Value = Math.Max(0, Math.Min(value, Math.Max(HScrollBar.Maximum - HScrollBar.LargeChange + 1, 0)));
        }

        public void SetAutoNumber(object key)
        {
            _autoNumberKey = key;
            Render();
        }

        internal void UpdateAutoNumber()
        {
            if (_autoNumberKey == null) return;
            int n = 1;
            foreach (CRecord r in Content.Records)
                if (r.Fields.ContainsKey(_autoNumberKey)) r.Fields[_autoNumberKey].SetValueSilently(n++);
        }

        public IDisposable RenderBlock()
        {
            _renderBlock++;
            return new CBlock(() => { if (--_renderBlock == 0) Render(); });
        }

        public void Render()
        {
            if (_renderBlock > 0) return;
            UpdateAutoNumber();
            LayoutUpdating?.Invoke(this);
            RenderCache.Build();
            int contentHeight = RenderCache.TotalHeight;
            int visible = Math.Max(ClientSize.Height - HScrollBar.Height, 1);
            VScrollBar.Maximum = Math.Max(contentHeight, 0);
            VScrollBar.LargeChange = visible;
            VScrollBar.Visible = Setting.VScrollBarAlways || contentHeight > visible;
            if (VScrollBar.Value > Math.Max(contentHeight - visible + 1, 0)) VScrollBar.Value = Math.Max(contentHeight - visible + 1, 0);
            int width = Cols.TotalSize();
            HScrollBar.Maximum = width;
            HScrollBar.LargeChange = Math.Max(ClientSize.Width, 1);
            HScrollBar.Visible = !Setting.HScrollBarHide && width > ClientSize.Width;
            Invalidate();
        }

        internal void ScrollToField(CField field)
        {
            CRenderCache.CFieldCache fc = RenderCache.FindField(field);
            if (fc == null) return;
            if (Setting.VScrollToEdge)
            {
                CRecord r = field.Record;
                while (r != null && r.Content.Level() > Setting.VScrollToEdgeLevel) r = r.Content.ParentRecord;
                if (r != null && r.Content.Level() == Setting.VScrollToEdgeLevel)
                {
                    SetVScrollValue(r.LayoutCache.Top);
                    return;
                }
            }
            int headerHeight = RenderCache.HeaderHeight;
            if (fc.Rect.Top < headerHeight)
                VScrollBar.Value = Math.Max(VScrollBar.Value - (headerHeight - fc.Rect.Top), 0);
            else if (fc.Rect.Bottom > ClientSize.Height - (HScrollBar.Visible ? HScrollBar.Height : 0))
                VScrollBar.Value = Math.Min(VScrollBar.Value + fc.Rect.Bottom - ClientSize.Height + HScrollBar.Height, Math.Max(VScrollBar.Maximum, 0));
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Render();
        }

        /// <summary>The room below the records is drawn in the workspace colour; BackColor is not used for it.</summary>
        protected override void OnPaintBackground(PaintEventArgs e)
        {
            e.Graphics.Clear(SystemColors.AppWorkspace);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            RenderCache.Build();
            Graphics g = e.Graphics;
            foreach (CRenderCache.CFieldCache fc in RenderCache.Fields)
            {
                if (fc.Rect.Width <= 0 || fc.Rect.Height <= 0) continue;
                CDynamicSetting s = fc.Field.DynamicSetting();
                bool focused = fc.Field == _focusField;
                fc.Field.Desc.Provider.Render(g, fc.Field, s, fc.Rect, focused);
                if (SelectRange != null && SelectRange.Selected.Contains(fc.Field))
                    using (Brush b = new SolidBrush(Color.FromArgb(60, Color.RoyalBlue))) g.FillRectangle(b, fc.Rect);
            }
        }

        // ---- mouse and keys ----
        private CRecord _dragRecord;
        private CField _rangeAnchor;

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            CRenderCache.CFieldCache fc = RenderCache.FindAt(e.Location);
            if (SelectRange != null) { SelectRange = null; Invalidate(); }
            if (fc != null && e.Button == MouseButtons.Left && fc.Field.Desc.Provider is CCaptionFieldProvider cp && cp.Draggable
                && fc.Field.Content != HeaderContent && fc.Field.Content != FooterContent)
            {
                // a draggable caption moves its record within its content
                if (FinishEdit() && RaiseRecordDragStarting(fc.Field.Record))
                {
                    _dragRecord = fc.Field.Record;
                    Cursor = Cursors.SizeNS;
                }
            }
            else if (fc != null && fc.Field.Focusable())
            {
                MoveFocusField(fc.Field);
                if (e.Button == MouseButtons.Left && _focusField == fc.Field)
                {
                    fc.Field.Desc.Provider.MouseDown(fc.Field, e);
                    if (Setting.UserRangeSelectable) _rangeAnchor = fc.Field;
                }
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (_rangeAnchor != null && e.Button == MouseButtons.Left)
            {
                CRenderCache.CFieldCache fc = RenderCache.FindAt(e.Location);
                CRenderCache.CFieldCache anchor = RenderCache.FindField(_rangeAnchor);
                if (fc != null && anchor != null && fc.Field != _rangeAnchor && fc.Field.Content == _rangeAnchor.Content)
                {
                    Rectangle r = Rectangle.Union(anchor.Rect, fc.Rect);
                    CRange range = new CRange();
                    foreach (CRenderCache.CFieldCache c in RenderCache.ContentFields)
                        if (c.Field.Content == _rangeAnchor.Content && c.Field.Focusable() && r.Contains(c.Rect)) range.Selected.Add(c.Field);
                    SelectRange = range;
                    Invalidate();
                }
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (_dragRecord != null)
            {
                CRecord record = _dragRecord;
                _dragRecord = null;
                Cursor = Cursors.Default;
                CRenderCache.CFieldCache fc = RenderCache.FindAt(e.Location);
                if (fc != null && fc.Field.Record != record && fc.Field.Record.Content == record.Content)
                {
                    record.Content.MoveRecord(record, fc.Field.Record.Index());
                    RaiseRecordDragFinished(record);
                }
            }
            _rangeAnchor = null;
            base.OnMouseUp(e);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            CRenderCache.CFieldCache fc = RenderCache.FindAt(e.Location);
            if (fc != null)
            {
                FieldDoubleClick?.Invoke(fc.Field, e.Location, e);
                if (fc.Field == _focusField) StartEdit();
            }
            base.OnMouseDoubleClick(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            int v = VScrollBar.Value - e.Delta / 120 * DefaultGridSize.Row * 3;
            VScrollBar.Value = Math.Max(0, Math.Min(v, Math.Max(VScrollBar.Maximum - VScrollBar.LargeChange + 1, 0)));
            base.OnMouseWheel(e);
        }

        protected override bool IsInputKey(Keys keyData)
        {
            return KeyboardOperation.IsInputKey(keyData, this, base.IsInputKey(keyData));
        }

        /// <summary>Typed characters start an edit instead of being taken as menu mnemonics.</summary>
        protected override bool IsInputChar(char charCode)
        {
            return !char.IsControl(charCode) || base.IsInputChar(charCode);
        }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            if (KeyboardOperation.ProcessDialogKey(keyData, this)) return true;
            return base.ProcessDialogKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (Editor == null && KeyboardOperation.ProcessKeyDown(e.KeyData, this))
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
            }
            base.OnKeyDown(e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            if (Editor == null && _focusField != null && !char.IsControl(e.KeyChar))
            {
                if (StartEdit(e.KeyChar)) e.Handled = true;
            }
            base.OnKeyPress(e);
        }

        /// <summary>Fields in display order that take the focus.</summary>
        internal List<CField> FocusableFields()
        {
            RenderCache.Build();
            List<CField> ret = new List<CField>();
            foreach (CRenderCache.CFieldCache fc in RenderCache.ContentFields)
                if (fc.Field.Focusable()) ret.Add(fc.Field);
            return ret;
        }

        // ---- clipboard ----
        public void ClipboardCopy()
        {
            List<CField> fields = SelectRange != null ? SelectRange.Fields() : new List<CField>();
            if (fields.Count == 0 && _focusField != null) fields.Add(_focusField);
            if (fields.Count == 0) return;
            List<string> lines = new List<string>();
            CRecord rec = null;
            List<string> line = null;
            foreach (CField f in fields)
            {
                if (f.Record != rec) { if (line != null) lines.Add(string.Join("\t", line)); line = new List<string>(); rec = f.Record; }
                line.Add(f.Value == null ? "" : f.Value.ToString());
            }
            lines.Add(string.Join("\t", line));
            try { Clipboard.SetText(string.Join("\r\n", lines)); } catch (Exception) { }
        }

        public void ClipboardPaste(bool addRecord = false)
        {
            if (_focusField == null) return;
            string text;
            try { text = Clipboard.GetText(); } catch (Exception) { return; }
            if (string.IsNullOrEmpty(text)) return;
            string[] lines = text.Replace("\r\n", "\n").TrimEnd('\n').Split('\n');
            using (EditBlock())
            using (RenderBlock())
            {
                CRecord rec = _focusField.Record;
                List<CFieldDesc> descs = rec.Content.RecordProvider != null ? rec.Content.RecordProvider.FieldDescs : new List<CFieldDesc>();
                int start = descs.FindIndex(d => Equals(d.Key, _focusField.Key));
                for (int i = 0; i < lines.Length; i++)
                {
                    if (rec == null)
                    {
                        if (!(addRecord || KeyboardOperation.ClipboardPasteAddRecord)) break;
                        rec = _focusField.Content.AddRecord();
                    }
                    string[] cells = lines[i].Split('\t');
                    int j = 0;
                    for (int k = Math.Max(start, 0); k < descs.Count && j < cells.Length; k++)
                    {
                        CField f = rec.Fields.ContainsKey(descs[k].Key) ? rec.Fields[descs[k].Key] : null;
                        if (f == null || !f.Editable() || descs[k].Layout == null) continue;
                        f.SetValueByUser(cells[j++]);
                        f.Validate();
                    }
                    int idx = rec.Index() + 1;
                    rec = idx < rec.Content.Records.Count ? rec.Content.Records[idx] : null;
                }
            }
        }

        internal void RaiseRecordMoved(CRecord record) => RecordMoved?.Invoke(record);
        internal bool RaiseRecordDragStarting(CRecord record) { bool c = false; RecordDragStarting?.Invoke(record, ref c); return !c; }
        internal void RaiseRecordDragFinished(CRecord record) => RecordDragFinished?.Invoke(record);

        internal sealed class CBlock : IDisposable
        {
            private Action _end;
            public CBlock(Action end) { _end = end; }
            public void Dispose() { if (_end != null) { _end(); _end = null; } }
        }
    }
}
