/*
 * Holds the settings of one header cell as plain properties: its row and column position, how many
 * rows and columns it spans, its background and text colors, text, alignment, wrapping, and
 * whether the sort direction is shown. The class has no behavior of its own and checks no values,
 * so the code that reads these properties decides what they mean. The Category and Description
 * attributes group and describe each property when it appears in a property grid.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace PrjStaff2.Ctl
{
    /// <summary>
    /// ヘッダー セルを拡張します
    /// </summary>
    class HeaderCell
    {
        #region [ メンバー シート ]

        /// <summary>行</summary>
        private Int32 _row;
        /// <summary>列</summary>
        private Int32 _column;
        /// <summary>行数</summary>
        private Int32 _rowSpan = 1;
        /// <summary>列数</summary>
        private Int32 _columnSpan = 1;
        /// <summary>セルの背景色</summary>
        private Color _backgroundColor = Color.Empty;
        /// <summary>テキストの文字色</summary>
        private Color _foreColor = Color.Empty;
        /// <summary>表示テキスト</summary>
        private String _text;
        /// <summary>表示方法</summary>
        private DataGridViewContentAlignment _textAlign;
        /// <summary>テキストの折返し</summary>
        private DataGridViewTriState _wrapMode;
        /// <summary>並び替え方向を表示するかどうか</summary>
        private Boolean _sortVisible = false;

        #endregion

        #region [ プロパティ シート ]

        /// <summary>
        /// 行
        /// </summary>
        [Category("セル位置")]
        [Description("行")]
        public Int32 Row
        {
            // Row position of the cell; any Int32 is accepted, and the value is 0 until set.
            get { return _row; }
            set { _row = value; }
        }
        /// <summary>
        /// 列
        /// </summary>
        [Category("セル位置")]
        [Description("列")]
        public Int32 Column
        {
            // Column position, stored unchecked like Row and 0 until set.
            get { return _column; }
            set { _column = value; }
        }
        /// <summary>
        /// 行数
        /// </summary>
        [Category("セル結合")]
        [Description("行数")]
        public Int32 RowSpan
        {
            // Defaults to 1, a span of a single row; zero or negative values are stored as given.
            get { return _rowSpan; }
            set { _rowSpan = value; }
        }
        /// <summary>
        /// 列数
        /// </summary>
        [Category("セル結合")]
        [Description("列数")]
        public Int32 ColumnSpan
        {
            // Defaults to 1 column, with the same lack of range checks as RowSpan.
            get { return _columnSpan; }
            set { _columnSpan = value; }
        }
        /// <summary>
        /// セルの背景色
        /// </summary>
        [Category("表示")]
        [Description("セルの背景色")]
        public Color BackgroundColor
        {
            // Color.Empty until set, so an unset color can be told apart from an explicit one such
            // as black.
            get { return _backgroundColor; }
            set { _backgroundColor = value; }
        }
        /// <summary>
        /// テキストの文字色
        /// </summary>
        [Category("表示")]
        [Description("テキストの文字色")]
        public Color ForeColor
        {
            // Also Color.Empty by default, so no text color is set until one is assigned.
            get { return _foreColor; }
            set { _foreColor = value; }
        }
        /// <summary>
        /// 表示テキスト
        /// </summary>
        [Category("表示")]
        [Description("セルに関連付けられたテキストです")]
        public String Text
        {
            // Null until assigned; nothing here converts it to an empty string.
            get { return _text; }
            set { _text = value; }
        }
        /// <summary>
        /// 表示方法
        /// </summary>
        [Category("表示")]
        [Description("結合されたセル内のテキストの位置を決定します")]
        public DataGridViewContentAlignment TextAlign
        {
            // Holds the enum's zero value, NotSet, unless assigned.
            get { return _textAlign; }
            set { _textAlign = value; }
        }
        /// <summary>
        /// テキストの折返し
        /// </summary>
        [Category("表示")]
        [Description("セル内のテキストが一行に収まらない場合にテキストを折り返す")]
        public DataGridViewTriState WrapMode
        {
            // Defaults to DataGridViewTriState.NotSet, the enum's zero value, rather than True or
            // False.
            get { return _wrapMode; }
            set { _wrapMode = value; }
        }
        /// <summary>
        /// 並び替えを表示するかどうか
        /// </summary>
        [Category("表示")]
        [Description("結合されている列に並び替えがある場合に並び替えの方向を表示する")]
        public Boolean SortVisible
        {
            // False by default, so the sort direction is not requested for a spanned column unless
            // set.
            get { return _sortVisible; }
            set { _sortVisible = value; }
        }

        #endregion
    }
}
