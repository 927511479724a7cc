using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Converter.Ctl
{
    internal partial class DataGridViewEx
    {
        private static readonly bool blnMono = Type.GetType("Mono.Runtime") != null;
        private bool blnUserAddingRow, blnNewRowEdited, blnRowEdited;

        /// <summary>
        /// Monoは変えていないセルの編集も書き戻し、空の文字を数値に直せないので、変えていない編集は取り消し、空にした数値はDBNullにし、手を付けていない新しい行は取り消し、入力した新しい行は確定する
        /// </summary>
        private bool Mono_LeaveCell(bool blnLeaveRow)
        {
            if (!blnMono || blnUserAddingRow || DataSource == null)
            {
                return false;
            }
            if (IsCurrentCellInEditMode && EditingControl != null && EditingControl.Text == Convert.ToString(CurrentCell.FormattedValue))
            {
                CancelEdit();
            }
            else if (IsCurrentCellInEditMode && EditingControl != null && EditingControl.Text.Length == 0 && CurrentCell.ValueType != typeof(string))
            {
                CancelEdit();
                CurrentCell.Value = DBNull.Value;
            }
            BindingManagerBase manager = BindingContext[DataSource, DataMember];
            if (!blnLeaveRow || manager.Position < 0 || manager.Position != CurrentCellAddress.Y || !(manager.Current is System.Data.DataRowView view) || !view.IsNew)
            {
                return false;
            }
            blnUserAddingRow = true;
            try
            {
                // A row typed in (its first cell still being typed, too) is committed here: Mono's grid adds a second
                // row for it on the commit (clicked, it edits the row above or throws), so the rows are read again.
                if (blnNewRowEdited || (IsCurrentCellInEditMode && EditingControl != null))
                {
                    EndEdit();
                    manager.EndCurrentEdit();
                    if (Rows.Count > manager.Count + 1)
                    {
                        int intColumn = CurrentCellAddress.X, intCurrentRow = CurrentCellAddress.Y;
                        bool blnEdited = blnRowEdited;
                        ((CurrencyManager)manager).Refresh();
                        CurrentCell = this[intColumn, intCurrentRow];
                        blnRowEdited = blnEdited;
                    }
                    return false;
                }
                CancelEdit();
                manager.CancelCurrentEdit();
            }
            finally { blnUserAddingRow = false; }
            return true;
        }

        protected override bool SetCurrentCellAddressCore(int columnIndex, int rowIndex, bool setAnchorCellAddress, bool validateCurrentCell, bool throughMouseClick)
        {
            int intRow = CurrentCellAddress.Y;
            if ((rowIndex != intRow || columnIndex != CurrentCellAddress.X) && Mono_LeaveCell(rowIndex != intRow) && rowIndex > intRow)
            {
                rowIndex--;
            }
            bool blnSet = base.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick);
            blnRowEdited &= CurrentCellAddress.Y == intRow;
            return blnSet;
        }

        // Mono's IsCurrentRowDirty is always false (out of virtual mode): a row with a committed cell is dirty until the cursor leaves it, as on Windows.
        public new bool IsCurrentRowDirty => base.IsCurrentRowDirty || blnRowEdited;

        // Mono raises no RowValidating: the current row is validated when the focus leaves the grid, as on Windows, and a cancel
        // keeps the focus in the grid (Mono leaves it with the editing control its own leave closed).
        protected override void OnValidating(CancelEventArgs e)
        {
            Mono_LeaveCell(true);
            if (blnMono && CurrentCell != null)
            {
                DataGridViewCellCancelEventArgs row = new DataGridViewCellCancelEventArgs(CurrentCell.ColumnIndex, CurrentCell.RowIndex);
                OnRowValidating(row);
                e.Cancel = row.Cancel;
                if (e.Cancel)
                {
                    Focus();
                }
            }
            base.OnValidating(e);
        }

        // Mono's own OnLeave commits the cell being edited, also the empty cell of an untouched new row (a number cell
        // then fails to parse): that row is dropped first, as on leaving it within the grid, and the cursor goes to the
        // list's current row (Mono leaves it past the blank row, where a click then starts no new row).
        protected override void OnLeave(EventArgs e)
        {
            if (Mono_LeaveCell(true))
            {
                int intPosition = BindingContext[DataSource, DataMember].Position;
                CurrentCell = intPosition < 0 ? null : this[CurrentCellAddress.X, intPosition];
            }
            base.OnLeave(e);
        }

        // Mono's editing control claims every key but the arrows, and its grid then hands the key to no form's
        // KeyPreview: F5 (登録) typed into a cell did nothing. The key goes on to the form as on Windows.
        protected override bool ProcessKeyPreview(ref Message m)
        {
            if (blnMono && m.Msg == 0x100 && Parent != null && EditingControl is IDataGridViewEditingControl control && control.EditingControlWantsInputKey((Keys)m.WParam.ToInt32() | ModifierKeys, false))
            {
                object[] args = { m };
                return (bool)typeof(Control).GetMethod("ProcessKeyPreview", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(Parent, args);
            }
            return base.ProcessKeyPreview(ref m);
        }

        /// <summary>
        /// 登録の前に編集中のセルと行を確定する（MonoのValidate()は何もしない）。手を付けていない新しい行は取り消す
        /// </summary>
        internal void EndEditRow()
        {
            Mono_LeaveCell(false);
            EndEdit();
            Mono_LeaveCell(true);
            if (DataSource != null)
            {
                BindingContext[DataSource, DataMember].EndCurrentEdit();
            }
        }

        protected override void OnCellValueChanged(DataGridViewCellEventArgs e)
        {
            blnNewRowEdited = blnRowEdited = true;
            base.OnCellValueChanged(e);
        }

        // Mono: the new row is kept as an uncommitted AddNew row above the grid's blank row, as Windows does, since Mono's own handling commits and adds rows each time the cursor lands on it.
        protected override void OnUserAddedRow(DataGridViewRowEventArgs e)
        {
            if (!blnMono || DataSource == null)
            {
                base.OnUserAddedRow(e);
                return;
            }
            if (blnUserAddingRow)
            {
                return;
            }
            blnUserAddingRow = true;
            try
            {
                BindingManagerBase manager = BindingContext[DataSource, DataMember];
                manager.EndCurrentEdit();
                if (Rows.Count > manager.Count + 1)
                {
                    ((CurrencyManager)manager).Refresh();
                }
                manager.AddNew();
                blnNewRowEdited = false;
            }
            finally { blnUserAddingRow = false; }
        }
    }
}
