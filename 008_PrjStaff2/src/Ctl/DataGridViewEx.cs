/*
 * Makes Enter act like Tab in the grid while blnEnterRightMove is true: plain Enter moves to the
 * next cell and Shift+Enter moves back. Both key hooks, the dialog-key path and the grid-key path,
 * can raise CheckedChanged before moving. Both swallow exceptions by reporting the key as not
 * handled. Two more overrides work around Mono: one restores the row selection after a Ctrl+click
 * moves the current cell, and the other supplies a font for row post-painting.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using System.Security.Permissions;


namespace PrjStaff2.Ctl
{
    /// <summary>
    /// データ グリッド ビューの機能を拡張します
    /// </summary>
    class DataGridViewEx : Converter.Ctl.DataGridViewEx
    {
        /// <summary>
        /// When true, Enter and Shift+Enter become forward and backward Tab moves; when false, both
        /// keys fall through to the base grid handling.
        /// </summary>
        public Boolean blnEnterRightMove = true;

        /// <summary>
        /// 新しく拡張されたデータ グリッド ビューのインスタンスを構築します
        /// </summary>
        public DataGridViewEx()
        {
            // ダブル バッファリングを有効
            this.DoubleBuffered = true;
        }

        /// <summary>
        /// チェック状態が変更されるときに発生するイベント
        /// </summary>
        public event EventHandler<EventArgs> CheckedChanged;
        /// <summary>
        /// チェック状態が変更されるときに発生するイベント
        /// </summary>
        /// <param name="e"></param>
        [Description("チェック状態が変更されるときに発生するイベントです")]
        protected virtual void OnCheckedChanged(EventArgs e, Keys key)
        {
            // With no subscribers the delegate is null, so the event is invoked only when at least
            // one handler is attached.
            if (CheckedChanged != null)
            {
                this.CheckedChanged(this, e);
            }
        }


        /// <summary>
        /// ダイアログ キー入力メッセージの処理
        /// </summary>
        /// <param name="keyData"></param>
        /// <returns></returns>
        [UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override Boolean ProcessDialogKey(Keys keyData)
        {
            try
            {
                if ((keyData & Keys.KeyCode) == Keys.Return && (keyData & Keys.ShiftKey) == Keys.ShiftKey && blnEnterRightMove)
                {
                    // Handlers run before the move, so they still see the cell that was current
                    // when the key was pressed.
                    OnCheckedChanged(EventArgs.Empty, keyData);
                    // Adding Keys.Shift to the key data makes the grid's Tab handling move to the
                    // previous cell instead of the next.
                    return this.ProcessTabKey(keyData | Keys.Shift);
                }
                if ((keyData & Keys.KeyCode) == Keys.Return && blnEnterRightMove)
                {
                    // Plain Enter is routed through Tab handling, so focus goes to the next cell
                    // rather than the row below.
                    return this.ProcessTabKey(keyData);
                }

                return base.ProcessDialogKey(keyData);
            }
            catch (Exception)
            {
                // Any exception thrown while handling the key is discarded and false is returned,
                // so the key counts as not processed.
                return false;
            }
        }
        /// <summary>
        /// キーボードメッセージの処理 
        /// </summary>
        /// <param name="e"></param>
        /// <returns></returns>
        [SecurityPermission(SecurityAction.Demand, Flags = SecurityPermissionFlag.UnmanagedCode)]
        protected override Boolean ProcessDataGridViewKey(KeyEventArgs e)
        {
            try
            {
                // KeyCode carries no modifiers, so Shift is read from e.Shift and added back
                // before Tab handling; this branch must come before the plain Enter test below,
                // which would also match.
                if (e.KeyCode == Keys.Return && e.Shift && blnEnterRightMove)
                {
                    // Shift + Enter
                    return this.ProcessTabKey(e.KeyCode | Keys.Shift);
                }
                if (e.KeyCode == Keys.Return && blnEnterRightMove)
                {
                    // On this path the event is raised for plain Enter, before the move to the
                    // next cell.
                    OnCheckedChanged(EventArgs.Empty, e.KeyCode);
                    return this.ProcessTabKey(e.KeyCode);
                }
                // キーボードメッセージの処理 
                return base.ProcessDataGridViewKey(e);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Monoはクリックで現在の行が動くと選択を消してその行を選び、Ctrl+クリックではそれを反転する（何も選ばれない）ので、Ctrl+クリックの前の選択を戻す
        /// </summary>
        protected override bool SetCurrentCellAddressCore(int columnIndex, int rowIndex, bool setAnchorCellAddress, bool validateCurrentCell, bool throughMouseClick)
        {
            // Rows are captured only for a mouse click with Ctrl held under Mono, which is
            // detected by the Mono.Runtime type being loadable; otherwise selected stays null and
            // the base result passes through untouched.
            DataGridViewRow[] selected = throughMouseClick && (ModifierKeys & Keys.Control) == Keys.Control && Type.GetType("Mono.Runtime") != null ? SelectedRows.Cast<DataGridViewRow>().ToArray() : null;
            bool result = base.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick);
            if (selected != null)
            {
                // The base call has replaced the selection, so it is cleared and the captured rows
                // are reselected, leaving the earlier selection as it was after a Ctrl+click.
                ClearSelection();
                Array.ForEach(selected, r => r.Selected = true);
            }
            return result;
        }

        /// <summary>
        /// Monoは行の継承スタイルにフォントを入れないので、行番号を描くハンドラーのためにグリッドのフォントを入れる
        /// </summary>
        protected override void OnRowPostPaint(DataGridViewRowPostPaintEventArgs e)
        {
            // Only a missing font is filled in, first from the grid's default cell style and then
            // from the control font. This runs before base so that RowPostPaint handlers receive
            // the font.
            if (e.InheritedRowStyle.Font == null)
            {
                e.InheritedRowStyle.Font = DefaultCellStyle.Font ?? Font;
            }
            base.OnRowPostPaint(e);
        }
    }
}
