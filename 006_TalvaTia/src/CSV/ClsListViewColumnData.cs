/*
 * Holds one list view column's settings: title, longest text length, pixel width, left position,
 * alignment text, IME mode text and tab flag. Set(string) widens Length to the longest text seen.
 * The GetStrPadLeft overloads pad values to that length when the alignment is "Right". GetData
 * writes the fields as one comma-joined line in the order ClsLvcData.SetData reads them.
 */
using System;
using System.Windows.Forms;

namespace TalvaTia.CSV
{
    public class ClsListViewColumnData
    {
        public string strTitle = "";
        public int Length = 0;  //文字数
        public int Width = 0;   //ピクセル数
        public int Pos = 0;     //文字位置
        public string TextAlign = "";   //寄（左or右）
        public string ImeMode = "";     //全角モード
        public int SwTC = 0;    //TAB時のカーソル移動を有効にする場合は０以外をセットする

        /// <summary>
        /// Length only grows. After "ab" and then "abcd" it is 4, and a shorter string later leaves
        /// it at 4.
        /// </summary>
        public void Set(string str)
        {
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
        /// Resets Length to the title's length, which discards any wider lengths that Set recorded
        /// earlier.
        /// </summary>
        public void SetTitle(string str)
        {
            strTitle = str;
            Length = str.Length;
        }

        public string GetStrPadLeft(string str)
        {
            string strA = str;
            // Only the exact text "Right" pads, which is what HorizontalAlignment.Right.ToString()
            // gives. Example: Length 5 and "42" give "   42". Text already at least Length long is
            // returned unchanged.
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

        /// <summary>
        /// Example: Qty, 3, 40, 40, Right, empty, 0 gives "Qty,3,40,40,Right,,0,". The trailing
        /// comma adds an empty eighth piece when the line is split.
        /// </summary>
        public string GetData()
        {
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
