using System;
using System.Windows.Forms;

/// アクティブになった時に編集に使用される特別な型のコントロールDataGridViewMaskedTextBoxEditingControlを使用するDataGridViewCellクラス
/// このクラスはDataGridViewTextBoxCellクラスから派生しており、テキストタイプセルのすべての機能を備えています。 
public class DataGridViewMaskedTextBoxCell : DataGridViewTextBoxCell {
  /// コンストラクタ
  public DataGridViewMaskedTextBoxCell() {
  }

  /// セルが活性化したときのコントロールの初期化を行うメソッドをオーバーライド
  public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle) {
    //ベースクラスのメソッドを呼び出す
    base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle);

    //編集のために表示CellStyle.Font=> MaskedTextBoxのFont
    var maskedTextBox = DataGridView.EditingControl as DataGridViewMaskedTextBoxEditingControl;
    // The cast gives null when the grid's current editing control is another type, and then
    // nothing is set.
    if (maskedTextBox != null) {
      string v = initialFormattedValue as string;
      //マスク文字列設定
      var myColumn = OwningColumn as DataGridViewMaskedTextBoxColumn;
      if (myColumn != null) {
        // Mask is assigned on every activation because the grid reuses one editing control. Each
        // edit must pick up this column's mask, and before the text, which is applied under it.
        maskedTextBox.Mask = myColumn.Mask;
      }
      // A null or non-string formatted value becomes an empty string, so the masked box never
      // receives null text.
      maskedTextBox.Text = (v != null ? v : "");
    }
  }

  //コントロールが編集中の場合に使用するコントロールの種類をオーバーライド
  public override Type EditType {
    get {
      return typeof(DataGridViewMaskedTextBoxEditingControl);
    }
  }

  //コントロールの値の型をオーバーライド
  public override Type ValueType {
    get {
      // ValueType is object, so the cell stores whatever the control returns (its Text string)
      // without converting it to a typed value.
      return typeof(object);
    }
  }

  // 新しい行に表示するデフォルト値
  public override object DefaultNewRowValue {
    get {
      return base.DefaultNewRowValue;
    }
  }
}
