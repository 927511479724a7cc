/*
 * A DataGridView column whose cells are edited through a MaskedTextBox. It stores the Mask string
 * that each cell copies into the editing control when editing starts.
 */
using System;
using System.Windows.Forms;

/// MaskedTextBoxを編集に使用するDataGridViewColumnクラス
public class DataGridViewMaskedTextBoxColumn : DataGridViewColumn {
  /// マスク文字列
  private string maskValue = "";

  /// コンストラクタ
  public DataGridViewMaskedTextBoxColumn() : base(new DataGridViewMaskedTextBoxCell()) {
  }

  /// マスク文字列のプロパティの代理
  public string Mask {
    get {
      return maskValue;
    }
    set {
      maskValue = value;
    }
  }

  /// プロパティをカスタマイズするためにオーバーライド
  public override object Clone() {
    // The base Clone does not copy Mask, so it is copied here; without it, a copied column would
    // edit with an empty mask.
    var myClone = (DataGridViewMaskedTextBoxColumn)base.Clone();
    myClone.Mask = Mask;
    return myClone;
  }

  /// 列で使用されるデフォルトのセルを取得または設定する
  public override DataGridViewCell CellTemplate {
    get {
      return base.CellTemplate;
    }
    set {
      if (!(value is DataGridViewMaskedTextBoxCell)) {
        throw new InvalidCastException(
          "DataGridViewMaskedTextBoxCellオブジェクトを指定してください。");
      }
      base.CellTemplate = value;
    }
  }
}
