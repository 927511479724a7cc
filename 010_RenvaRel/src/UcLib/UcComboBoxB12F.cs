using System;
using System.Windows.Forms;

namespace RenvaRel.UcLib
{
	public partial class UcComboBoxB12F : UserControl
	{
		#region コンストラクタ
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public UcComboBoxB12F()
		{
			InitializeComponent();
			//
			cbBox.Focus();
		}
		#endregion

		#region 初期化 Set
		/// <summary>
		/// 初期化 Set
		/// </summary>
		/// <param name="strA"></param>
		/// <param name="strList"></param>
		public void Set(string strA, System.Collections.ArrayList strList)
		{
			// The label box only shows this caption; it is read-only and passes focus on to cbBox.
			tbLabel.Text = strA;

			// Items are replaced, not appended. Every entry must be a string or the foreach cast
			// throws InvalidCastException. An empty list leaves the current text as it was.
			cbBox.Items.Clear();

			//ListBox 部にストリングリストデータを設定
			foreach (string s in strList)
			{
				cbBox.Items.Add(s);
			}
			//最初の項目の表示
			if (strList.Count > 0)
				cbBox.Text = (string)strList[0];
		}

		/// <summary>
		/// 初期化 Set
		/// </summary>
		/// <param name="strA"></param>
		public void SetData(string strA)
		{
			cbBox.Text = strA;
		}

		/// <summary>
		/// フォントサイズ　Set
		/// </summary>
		/// <param name="size"></param>
		public void SetFont(float size)
		{
			// Only the drop-down gets the new size; the label keeps its designer font.
			System.Drawing.Font font = new System.Drawing.Font(cbBox.Font.FontFamily, size);
			cbBox.Font = font;
		}
		#endregion

		#region データ取得
		/// <summary>
		/// データ取得
		/// </summary>
		/// <returns></returns>
		public string GetData()
		{
			return cbBox.Text;
		}

		/// <summary>
		/// データ取得
		/// </summary>
		/// <returns></returns>
		public string GetDataB()
		{
			// Without ':' an empty string is returned. The part after the first ':' is returned, so "12:abc" gives
			// "abc" and "1:a:b" gives "a".
			string[] sa = cbBox.Text.Split(':');
			if (sa.Length < 2)
				return string.Empty;
			return sa[1];
		}
		#endregion

		#region			//
		/// <summary>
		/// 先頭一致でドロップダウンの表示を設定
		/// </summary>
		/// <param name="str"></param>
		private void SetCbBox(string str)
		{
			// The first item in list order whose text starts with str wins, so "1" picks "12:x" if
			// it is listed before "1:y". An empty str matches the first item, and no match leaves
			// the text unchanged.
			int max = cbBox.Items.Count;
			for (int i = 0; i < max; i++)
			{
				string s = cbBox.Items[i].ToString();
				if (s.StartsWith(str))
				{
					cbBox.Text = s;
					return;
				}
			}
		}
		#endregion
		#region	チェック状態の変更 CheckedChanged
		/// <summary>
		/// チェック状態の変更 CheckedChanged
		/// </summary>
		public event EventHandler<System.EventArgs> CheckedChanged;

		/// <summary>
		/// チェック状態が変更されるときに発生するイベントです
		/// </summary>
		[System.ComponentModel.Description("チェック状態が変更されるときに発生するイベントです")]
		protected virtual void OnCheckedChanged(System.EventArgs e)
		{
			// Copied to a local so a handler removed between the check and the call cannot leave a
			// null delegate.
			EventHandler<System.EventArgs> ev = CheckedChanged;
			if (ev != null)
			{
				ev(this, e);
			}
		}
		#endregion

		#region	コントロール関係取得： Enter、Leave、KeyPress、SelectedIndexChanged
		/// <summary>
		/// Enter
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void cbBox_Enter(object sender, System.EventArgs e)
		{
			cbBox.BackColor = System.Drawing.Color.Pink;
		}

		/// <summary>
		/// Leave
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void cbBox_Leave(object sender, System.EventArgs e)
		{
			cbBox.BackColor = System.Drawing.Color.White;
		}

		/// <summary>
		/// KeyPress
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void cbBox_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Enter here and Tab in KeyDown both raise CheckedChanged. Picking an item with the
			// mouse does not, because SelectedIndexChanged is empty.
			if (e.KeyChar == '\r')
			{
				OnCheckedChanged(System.EventArgs.Empty);
			}

		}

		/// <summary>
		/// SelectedIndexChanged
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void cbBox_SelectedIndexChanged(object sender, System.EventArgs e)
		{
		}
		/// <summary>
		/// KeyDown
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void cbBox_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Tab)
			{
				OnCheckedChanged(System.EventArgs.Empty);
			}
		}


		/// <summary>
		/// tbLabelへのtablekeyでフォーカス移動する
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void tbLabel_Enter(object sender, System.EventArgs e)
		{
			// The label is read-only and first in tab order, so focus that lands on it is sent to
			// the drop-down.
			cbBox.Focus();
		}
		#endregion

	}
}
