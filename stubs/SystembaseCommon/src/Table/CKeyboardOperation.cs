// Stand-in for the maker's grid library systembase.table (outside code that can't be had): how a
// UTable answers the keyboard (arrows, Tab, Enter, F2, Space, clipboard keys). Called members only.
using System.Collections.Generic;
using System.Windows.Forms;

namespace systembase.table
{
    public class CKeyboardOperation
    {
        public enum EBehavior { NEXT_FIELD = 0, MOVE_NEXT_ROW = 1, LOOP_RECORD = 2, RecordChange = 3, EnterKey = 4 }

        public EBehavior EnterBehavior = EBehavior.NEXT_FIELD;
        public EBehavior TabBehavior = EBehavior.NEXT_FIELD;
        public bool LeaveFromLastField = true;
        public bool ClipboardEnabled = true;
        public bool ClipboardPasteAddRecord;

        public virtual bool IsInputKey(Keys key, UTable table, bool defaultValue)
        {
            switch (key & Keys.KeyCode)
            {
                case Keys.Up:
                case Keys.Down:
                case Keys.Left:
                case Keys.Right:
                    return true;
            }
            return defaultValue;
        }

        public virtual bool ProcessDialogKey(Keys key, UTable table)
        {
            switch (key)
            {
                case Keys.Enter:
                    if (EnterBehavior == EBehavior.MOVE_NEXT_ROW) nextRow(table);
                    else return nextField(table, true);
                    return true;
                case Keys.Tab:
                    return nextField(table, true);
                case Keys.Tab | Keys.Shift:
                    return nextField(table, false);
                case Keys.Up:
                    return moveVertical(table, -1);
                case Keys.Down:
                    return moveVertical(table, 1);
                case Keys.Left:
                    return nextField(table, false) || true;
                case Keys.Right:
                    return nextField(table, true) || true;
            }
            return false;
        }

        /// <summary>Keys that the table itself handles while no editor is open.</summary>
        public virtual bool ProcessKeyDown(Keys key, UTable table)
        {
            if (table.FocusField == null) return false;
            switch (key)
            {
                case Keys.F2:
                    return table.StartEdit();
                case Keys.Up:
                case Keys.Down:
                case Keys.Left:
                case Keys.Right:
                    return ProcessDialogKey(key, table);
                case Keys.Space:
                    return table.FocusField.Desc.Provider.Activate(table.FocusField);
                case Keys.Delete:
                    table.FocusField.Clear();
                    return true;
                case Keys.C | Keys.Control:
                    if (ClipboardEnabled) { table.ClipboardCopy(); return true; }
                    break;
                case Keys.V | Keys.Control:
                    if (ClipboardEnabled) { table.ClipboardPaste(ClipboardPasteAddRecord); return true; }
                    break;
                case Keys.Z | Keys.Control:
                    table.Undo();
                    return true;
                case Keys.Y | Keys.Control:
                    table.Redo();
                    return true;
            }
            return false;
        }

        protected bool nextField(UTable table, bool forward)
        {
            List<UTable.CField> fields = table.FocusableFields();
            fields.RemoveAll(f => f.DynamicSetting().TabStop == UTable.ETabStop.TabSkip && f != table.FocusField);
            if (fields.Count == 0) return false;
            int i = table.FocusField == null ? -1 : fields.IndexOf(table.FocusField);
            int next = i + (forward ? 1 : -1);
            if (next < 0 || next >= fields.Count)
            {
                if (LeaveFromLastField) return false;
                return true;
            }
            table.MoveFocusField(fields[next]);
            return true;
        }

        /// <summary>The focus moves to the same column in the next record (Enter with MOVE_NEXT_ROW).</summary>
        protected virtual void nextRow(UTable table)
        {
            if (table.FocusField == null) return;
            UTable.CField field = nextRowField(table.FocusGrid, table.FocusRecord);
            if (field != null) table.MoveFocusField(field);
        }

        /// <summary>The field below the grid position: first in the same record, then in the records that follow.</summary>
        protected UTable.CField nextRowField(UTable.CGrid grid, UTable.CRecord record)
        {
            UTable table = record.Table;
            List<UTable.CField> fields = table.FocusableFields();
            int start = fields.FindIndex(f => f.Record == record);
            if (start < 0) return null;
            UTable.CRecord current = record;
            int row = grid.Row;
            for (int i = start; i < fields.Count; i++)
            {
                UTable.CField f = fields[i];
                UTable.CGrid.CRegion l = f.Desc.Layout;
                bool sameRecord = f.Record == current;
                if (sameRecord && l.Row <= row) continue;
                if (l.Col <= grid.Col && grid.Col <= l.RightCol) return f;
            }
            return null;
        }

        private bool moveVertical(UTable table, int direction)
        {
            UTable.CField focus = table.FocusField;
            if (focus == null) return false;
            List<UTable.CField> fields = table.FocusableFields();
            int i = fields.IndexOf(focus);
            int col = table.FocusGrid.Col;
            for (int j = i + direction; j >= 0 && j < fields.Count; j += direction)
            {
                UTable.CGrid.CRegion l = fields[j].Desc.Layout;
                if (fields[j].Record != focus.Record && l.Col <= col && col <= l.RightCol)
                {
                    table.MoveFocusField(fields[j]);
                    return true;
                }
            }
            return true;
        }
    }
}
