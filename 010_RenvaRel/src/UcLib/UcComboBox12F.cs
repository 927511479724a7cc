using System;
using System.Windows.Forms;

namespace RenvaRel.UcLib
{
    /// <summary>
    /// UcComboBox12F：コントロールです
    /// </summary>
	public partial class UcComboBox12F : UserControl
	{
        #region コンストラクタ
		/// <summary>
        /// UcComboBox12F：コンストラクタ
		/// </summary>
		public UcComboBox12F()
		{
			InitializeComponent();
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
			// The label box only shows this caption and is read-only.
			tbLabel.Text = strA;

			// Items are replaced, not appended. Every entry must be a string or the foreach cast
			// throws InvalidCastException. An empty list leaves the current text, and with it
			// tbNo, unchanged.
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
            // One Font instance is shared by the drop-down and the number box. The label keeps its
            // designer font.
            System.Drawing.Font font = new System.Drawing.Font(cbBox.Font.FontFamily, size);
            cbBox.Font = font;
            tbNo.Font = font;
        }
		#endregion

		#region データ取得
		/// <summary>
        /// データ取得　 Get()
		/// </summary>
		/// <returns></returns>
		public string GetData()
		{
			return cbBox.Text;
		}

        /// <summary>
        /// データ取得　 GetB
        /// </summary>
        /// <returns></returns>
        public string GetDataB()
        {
            // Text without ':' gives an empty string. The part after the first ':' is returned: "12:abc" gives
            // "abc", and "1:a:b" gives "a".
            string[] sa = cbBox.Text.Split(':');
            return sa.Length > 1 ? sa[1] : string.Empty;
        }
		#endregion
        #region			//
        /// <summary>
        /// 番号を取り出し
        /// </summary>
        /// <returns></returns>
        private void SetNo()
        {
            // Split always returns at least one element, so sa[0] exists. Text without ':' is
            // copied whole into tbNo, and empty text clears it.
            string[] sa = cbBox.Text.Split(':');
            tbNo.Text = sa[0];
        }

        /// <summary>
        /// ベッド番号でドロップダウンの表示を設定
        /// </summary>
        /// <param name="str"></param>
        private void SetCbBox(string str)
        {
            // The first item in list order whose text starts with str wins, so "1" picks "12:x"
            // when it is listed before "1:y". An empty str matches the first item, and no match
            // leaves the text as it was.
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
        /// NOの取得のEnter
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void tbNo_Enter(object sender, System.EventArgs e)
        {
            tbNo.BackColor = System.Drawing.Color.Pink;
        }

        /// <summary>
        /// NOの取得のLeave
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void tbNo_Leave(object sender, System.EventArgs e)
        {
            tbNo.BackColor = System.Drawing.Color.White;
        }

        /// <summary>
        /// NOの取得のKeyPress
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void tbNo_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter in the number box only selects the entry; it does not raise CheckedChanged.
            // Setting cbBox.Text fires TextChanged, which rewrites tbNo with the item's full
            // number, so a typed "1" can become "12".
            if (e.KeyChar == '\r')
            {
                string y = tbNo.Text;
                SetCbBox(y);
            }
        }

        /// <summary>
        /// 操作者の取得のEnter
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbBox_Enter(object sender, System.EventArgs e)
        {
            cbBox.BackColor = System.Drawing.Color.Pink;
        }

        /// <summary>
        /// 操作者の取得のLeave
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbBox_Leave(object sender, System.EventArgs e)
        {
            cbBox.BackColor = System.Drawing.Color.White;
        }

        /// <summary>
        /// 操作者の取得のKeyPress
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbBox_KeyPress(object sender, KeyPressEventArgs e)
        {
            // tbNo is refreshed before listeners are told of the change.
            if (e.KeyChar == '\r')
            {
                SetNo();
                OnCheckedChanged(System.EventArgs.Empty);
            }

        }

        /// <summary>
        /// 操作者の取得のTextChanged
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbBox_TextChanged(object sender, System.EventArgs e)
        {
            // Keeps tbNo in step with every text change, whether it is typed, picked, or set by
            // Set, SetData or SetCbBox.
            SetNo();
        }

        /// <summary>
        /// 操作者の取得のSelectedIndexChanged
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbBox_SelectedIndexChanged(object sender, System.EventArgs e)
        {
        }
		#endregion

	}
}
