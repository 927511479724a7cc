/*
 * Holds the same column fields as ClsListViewColumnData, with the same length-tracking and padding
 * methods. It adds SetData, which reads one line in the order GetData writes it.
 * Set(ClsListViewColumnData) copies every field from that class, so a column can be moved from one
 * type to the other. ClsLvcDataList stores and reloads these objects one line each.
 */
using System;
using TalvaTia.SYS;
using TalvaTia.CSV;
using System.Windows.Forms;

namespace TalvaTia.CSV
{
    public class ClsLvcData
    {
        public string strTitle = "";
        public int Length = 0;  //文字数
        public int Width = 0;   //ピクセル数
        public int Pos = 0;     //文字位置
        public string TextAlign = "";   //寄（左or右）
        public string ImeMode = "";     //全角モード
        public int SwTC = 0;    //TAB時のカーソル移動を有効にする場合は０以外をセットする

        ///<summary>
        ///文字データをスプリットして各項目に格納する
        ///</summary>
        public void SetData(string str)
        {
            // The line needs at least seven pieces, or the array index throws. Example:
            // "Qty,3,40,40,Right,,0," sets title Qty, Length 3, Width 40, Pos 40, TextAlign Right,
            // an empty ImeMode and SwTC 0. The eighth piece, which is empty because of the
            // trailing comma, is ignored.
            string[] stA = str.Split(',');
            strTitle = stA[0];
            Length = ClsValue.StrToInt(stA[1]);
            Width = ClsValue.StrToInt(stA[2]);
            Pos = ClsValue.StrToInt(stA[3]);
            TextAlign = stA[4];
            ImeMode = stA[5];
            SwTC = ClsValue.StrToInt(stA[6]);
        }

        public void Set(string str)
        {
            // Length only grows, so it ends as the longest text passed in.
            int len = str.Length;
            if (Length < len) Length = len;
        }

        public void Set(ClsListViewColumnData obj)
        {
            strTitle = obj.strTitle;
            Length = obj.Length;
            Width = obj.Width;
            Pos = obj.Pos;
            TextAlign = obj.TextAlign;
            ImeMode = obj.ImeMode;
            SwTC = obj.SwTC;
        }

        /// <summary>
        /// Resets Length to the title's length, replacing any larger value recorded by Set.
        /// </summary>
        public void SetTitle(string str)
        {
            strTitle = str;
            Length = str.Length;
        }

        public string GetStrPadLeft(string str)
        {
            string strA = str;
            // Only the exact text "Right" pads. Example: Length 4 and "7" give "   7".
            if (TextAlign.Equals("Right"))
            {
                strA = strA.PadLeft(Length);
            }
            return strA;
        }
        public string GetStrPadLeft(int xx)
        {
            string strA = xx.ToString();
            if (TextAlign.Equals("Right"))
            {
                strA = strA.PadLeft(Length);
            }
            return strA;
        }
        public string GetStrPadLeft(int xx, string Fmt)
        {
            string strA = xx.ToString(Fmt);
            if (TextAlign.Equals("Right"))
            {
                strA = strA.PadLeft(Length);
            }
            return strA;
        }

        public string GetStrPadLeft(double xx)
        {
            string strA = xx.ToString();
            if (TextAlign.Equals("Right"))
            {
                strA = strA.PadLeft(Length);
            }
            return strA;
        }

        public string GetStrPadLeft(double xx, string Fmt)
        {
            string strA = xx.ToString(Fmt);
            if (TextAlign.Equals("Right"))
            {
                strA = strA.PadLeft(Length);
            }
            return strA;
        }

        public string GetData()
        {
            // Fields are written in the same order SetData reads them, so the output of GetData
            // can be read straight back. The trailing comma gives one empty extra piece when
            // split.
            string strA = "";
            strA = strA + strTitle + ",";
            strA = strA + Length.ToString() + ",";
            strA = strA + Width.ToString() + ",";
            strA = strA + Pos.ToString() + ",";
            strA = strA + TextAlign + ",";
            strA = strA + ImeMode + ",";
            strA = strA + SwTC.ToString() + ",";
            return strA;
        }
    }
}
