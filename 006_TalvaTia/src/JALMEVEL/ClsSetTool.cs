/*
 * Holds one row of tool settings as six integers and moves it between a comma-separated text line,
 * another instance and a list-view row. Save writes a two-digit row number followed by the six
 * fields. Set(string) reads them back from positions 1 to 6, and GetListViewItem splits Save's
 * output so each column becomes one subitem.
 */
using System;
using System.Windows.Forms;

namespace TalvaTia.JALMEVEL
{
    /// <summary>
    /// 加工工具設定
    /// </summary>
    public class ClsSetTool
    {
        /// <summary>軸径</summary>
        public int pNo = 0;
        /// <summary>上刃工具径</summary>
        public int tNa = 0;
        /// <summary>下刃工具径</summary>
        public int tNb = 0;
        /// <summary>主軸回転数</summary>
        public int sNo = 0;
        /// <summary>X送り</summary>
        public int fNo = 0;
        /// <summary>条数</summary>
        public int Cnt = 0;

        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            pNo = 0;
            tNa = 0;
            tNb = 0;
            sNo = 0;
            fNo = 0;
            Cnt = 0;
        }

        /// <summary>
        /// セット
        /// </summary>
        public void Set( string str )
        {
            // Field 0 is the row number that Save writes, and it is skipped; the line must hold at
            // least seven fields.
            string[] strs = str.Split(',');
            pNo = SYS.ClsValue.StrToInt(strs[1]);
            tNa = SYS.ClsValue.StrToInt(strs[2]);
            tNb = SYS.ClsValue.StrToInt(strs[3]);
            sNo = SYS.ClsValue.StrToInt(strs[4]);
            fNo = SYS.ClsValue.StrToInt(strs[5]);
            Cnt = SYS.ClsValue.StrToInt(strs[6]);
        }

        /// <summary>
        /// セット
        /// </summary>
        public void Set( ClsSetTool obj)
        {
            pNo = obj.pNo;
            tNa = obj.tNa;
            tNb = obj.tNb;
            sNo = obj.sNo;
            fNo = obj.fNo;
            Cnt = obj.Cnt;
        }

        /// <summary>
        /// 追加
        /// </summary>
        public void Add( ClsSetTool obj)
        {
            // Only fields that are still zero take the other tool's value, so nonzero settings
            // win; for example pNo=12 stays 12 while a zero tNa copies obj.tNa.
            if( pNo == 0 ) pNo = obj.pNo;
            if( tNa == 0 ) tNa = obj.tNa;
            if( tNb == 0 ) tNb = obj.tNb;
            if( sNo == 0 ) sNo = obj.sNo;
            if( fNo == 0 ) fNo = obj.fNo;
            if( Cnt == 0 ) Cnt += obj.Cnt;
        }

        /// <summary>
        /// セーブ
        /// </summary>
        public string Save( int no )
        {
            string buf = "";
            buf +=  no.ToString("00") + ",";

            // Zero values are written as empty columns, so no=3 with only pNo=12 set gives
            // "03,12,,,,,,". Every field ends in a comma, which leaves a trailing empty column.
            if( pNo == 0 ){ buf += ","; }else{ buf += pNo.ToString() + ","; }
            if( tNa == 0 ){ buf += ","; }else{ buf += tNa.ToString() + ","; }
            if( tNb == 0 ){ buf += ","; }else{ buf += tNb.ToString() + ","; }
            if( sNo == 0 ){ buf += ","; }else{ buf += sNo.ToString() + ","; }
            if( fNo == 0 ){ buf += ","; }else{ buf += fNo.ToString() + ","; }
            if( Cnt == 0 ){ buf += ","; }else{ buf += Cnt.ToString() + ","; }
            return buf;
        }

        /// <summary>
        /// リストビューアイテムの取得
        /// </summary>
        public ListViewItem GetListViewItem(int no )
        {
            string buf = "";
            buf = Save(no);

            // Because of Save's trailing comma the split yields eight entries, the last one empty,
            // so the item carries a blank subitem after the six values.
            string[] bufs = buf.Split(',');
            ListViewItem dat = new ListViewItem(bufs);
            return dat;
        }

    }
}
