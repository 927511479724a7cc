/*
 * The MaskedTextBox that the DataGridView hosts while a DataGridViewMaskedTextBoxCell is being
 * edited. It reports its Text as the cell's formatted value and takes font, colours and alignment
 * from the cell style. Whenever its text changes it marks the current cell dirty, using the grid
 * stored through EditingControlDataGridView.
 */
using System;
using System.Windows.Forms;

/// DataGridViewMaskedTextBoxCell内で使用する編集用のMaskedTextBoxコントロールです。
public class DataGridViewMaskedTextBoxEditingControl : MaskedTextBox, IDataGridViewEditingControl {
  //編集コントロールが属するDataGridView
  private DataGridView dataGridView;
  //セル内容を格納する行のインデックス
  private int rowIndex;
  //値が変更されたかどうか
  private bool valueChanged;

  /// コンストラクタ
  public DataGridViewMaskedTextBoxEditingControl() {
    // Kept out of the tab order so that Tab moves between grid cells rather than stopping on the
    // hosted box.
    this.TabStop = false;
  }

  //フォーマットされていない編集値を返す
  public object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context) {
    // Text is returned as formatted under the current TextMaskFormat, whatever the context.
    return this.Text;
  }

  //編集中のセルと制御がある値
  public object EditingControlFormattedValue {
    get {
      return GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Formatting);
    }
    set {
      // The value must be a string or null; any other type throws InvalidCastException.
      this.Text = (string)value;
    }
  }

  // 変更のセルCellStyleで編集有効化の制御をするメソッド
  public void ApplyCellStyleToEditingControl(DataGridViewCellStyle dataGridViewCellStyle) {
    //Font
    this.Font = dataGridViewCellStyle.Font;
    //文字色と背景色
    this.ForeColor = dataGridViewCellStyle.ForeColor;
    this.BackColor = dataGridViewCellStyle.BackColor;

    //文字の寄せ
    switch (dataGridViewCellStyle.Alignment) {
      //中央
      case DataGridViewContentAlignment.TopCenter:
      // Only the horizontal part of the cell alignment is used, so the top, middle and bottom
      // variants map alike.
      case DataGridViewContentAlignment.MiddleCenter:
      case DataGridViewContentAlignment.BottomCenter:
        TextAlign = HorizontalAlignment.Center;
        break;
      //右
      case DataGridViewContentAlignment.TopRight:
      case DataGridViewContentAlignment.MiddleRight:
      case DataGridViewContentAlignment.BottomRight:
        TextAlign = HorizontalAlignment.Right;
        break;
      //左
      default:
        TextAlign = HorizontalAlignment.Left;
        break;
    }
  }

  //編集コントロールが属するDataGridView
  public DataGridView EditingControlDataGridView {
    get {
      return dataGridView;
    }
    set {
      dataGridView = value;
    }
  }
  /// <summary>セル内容を格納する行のインデックス。</summary>
  public int EditingControlRowIndex {
    get {
      return rowIndex;
    }
    set {
      rowIndex = value;
    }
  }

  //編集コントロールの値が変更されたかどうか
  public bool EditingControlValueChanged {
    get {
      return valueChanged;
    }
    set {
      valueChanged = value;
    }
  }

  //指定されたキーが編集コントロールに返されているかどうか
  public bool EditingControlWantsInputKey(Keys keyData, bool dataGridViewWantsInputKey) {
    //左向き、右向きカーソルキーが押されたら
    switch (keyData & Keys.KeyCode) {
      // keyData is masked with KeyCode, so Shift+Left and similar combinations also stay in the
      // box. These four keys always move the caret instead of letting the grid change cells. Any
      // other key goes to the control only when the grid does not claim it.
      case Keys.Left:
      case Keys.Right:
      case Keys.Home:
      case Keys.End:
        return true;
      default:
        return !dataGridViewWantsInputKey;
    }
  }

  /// <summary>編集コントロールを表示するDataGridViewCellのカーソルを取得します。</summary>
  public Cursor EditingPanelCursor {
    get {
      return base.Cursor;
    }
  }

  //新しいセルのスタイルを使用するため、コントロールの外観を変更することができ
  public void PrepareEditingControlForEdit(bool selectAll) {
    //セル内容がすべて選択状態
    if (selectAll) {
      //セル内容すべてを選択する
      SelectAll();
    } else {
      //テキストの後ろにカーソルを置く
      this.SelectionStart = this.TextLength;
    }
  }

  //編集コントロールのValueプロパティが変更時に編集コントロールをリポジション
  public bool RepositionEditingControlOnValueChange {
    get {
      return false;
    }
  }

  //変更が入力されたときにテキストボックスのTextChanged
  protected override void OnTextChanged(EventArgs e) {
    //ベースクラスのメソッド
    base.OnTextChanged(e);

    //編集コントロールのValueプロパティに中立の違いを前提に通知
    valueChanged = true;
    // dataGridView must already be set through EditingControlDataGridView. Any text change,
    // including one made by code, sets valueChanged and notifies the grid.
    dataGridView.NotifyCurrentCellDirty(true);
  }
}
