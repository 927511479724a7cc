/*
 * Holds one wire flow record: a point pa, an optional second point pb, an arc flag ca and integer
 * speed, cut and leed values. Set(string) and toString form a matching comma-separated text round
 * trip. The Cvt methods return unit-converted copies. GetFig turns the record into a blue line or
 * arc that starts at a given previous end point.
 */
using System;

using TalvaTia.Fig;
using TalvaTia.ClsStr;
using TalvaTia.SYS;


namespace TalvaTia.ClsNC.WjFlow
{
    //=========================================================================
    /// <summary>
    /// ワイヤーフロー図形データクラス
    /// </summary>
    //=========================================================================
    public class ClsFlowFig
    {
        /// <summary>
        /// Millimetres per inch; the Cvt methods multiply or divide pa and pb by it.
        /// </summary>
        public const double Inch = 25.4;   //inch->mm
        //'-------------------------------------------------------------------------
        public ClsXYZ pa = new ClsXYZ();
        public ClsXYZ pb = new ClsXYZ();
        /// <summary>
        /// ca is zero for a straight move and nonzero for an arc in GetFig and toString, while
        /// ClsFlowFigList.DataCount counts only ca equal to 1 as an arc.
        /// </summary>
        public int ca = 0;
        public int speed = 0;
        public int cut = 0;
        public int leed = 0;
        //'-------------------------------------------------------------------------
        /// <summary>
        /// 文字列から設定
        /// </summary>
        /// <param name="str"></param>
        public void Set(string str)
        {
            // Fields are x, y, z of pa, then ca, speed, cut, leed, then optionally x, y, z of pb.
            // The string must have exactly seven fields or at least ten, else indexing past the
            // array throws.
            string[] wStr = str.Split(',');

            pa.x = ClsValue.StrToDouble(wStr[0]);
            pa.y = ClsValue.StrToDouble(wStr[1]);
            pa.z = ClsValue.StrToDouble(wStr[2]);
            ca = ClsValue.StrToInt(wStr[3]);
            speed = ClsValue.StrToInt(wStr[4]);
            cut = ClsValue.StrToInt(wStr[5]);
            leed = ClsValue.StrToInt(wStr[6]);
            // Without the extra fields, pb keeps its previous value, which for a new record is a
            // freshly constructed ClsXYZ.
            if (wStr.Length > 7)
            {
                pb.x = ClsValue.StrToDouble(wStr[7]);
                pb.y = ClsValue.StrToDouble(wStr[8]);
                pb.z = ClsValue.StrToDouble(wStr[9]);
            }
        }

        //'--------------------------------------------------------------------------
        /// <summary>
        /// クラスから設定
        /// </summary>
        /// <param name="obj"></param>
        public void Set(ClsFlowFig obj)
        {
            pa.Set(obj.pa);
            pb.Set(obj.pb);
            ca = obj.ca;
            speed = obj.speed;
            cut = obj.cut;
            leed = obj.leed;
        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// 単位系変換(inch=>mm)
        /// </summary>
        /// <returns></returns>
        public ClsFlowFig CvtInchMm()
        {
            ClsFlowFig c = new ClsFlowFig();


            // The copy carries ca, speed, cut and leed over unchanged and scales only pa and pb,
            // so (1, 2, 0) inches becomes (25.4, 50.8, 0) mm.
            c.Set(this);
            c.pa = c.pa * Inch;
            c.pb = c.pb * Inch;
            return c;
        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// 単位系変換(mm=>inch)
        /// </summary>
        /// <returns></returns>
        public ClsFlowFig CvtMmInch()
        {
            ClsFlowFig c = new ClsFlowFig();


            c.Set(this);
            // Division by 25.4 turns (50.8, 0, 0) mm back into (2, 0, 0) inches.
            c.pa = c.pa / Inch;
            c.pb = c.pb / Inch;
            return c;
        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// ワイヤーフローデータを文字列に変換
        /// </summary>
        /// <returns></returns>
        public string toString()
        {
            string str = "";

            // Field order matches what Set(string) reads back.
            str = str + ClsFormat.CvtFormat(10, pa.x, "0.0000") + ",";
            str = str + ClsFormat.CvtFormat(10, pa.y, "0.0000") + ",";
            str = str + ClsFormat.CvtFormat(10, pa.z, "0.0000") + ",";
            //
            str = str + ClsFormat.CvtFormat(2, ca) + ",";
            str = str + ClsFormat.CvtFormat(4, speed) + ",";
            str = str + ClsFormat.CvtFormat(2, cut) + ",";
            str = str + ClsFormat.CvtFormat(2, leed);
            //
            if (ca != 0)
            {
                // pb is written only when ca is nonzero, giving seven fields for a line and ten
                // for an arc, the two lengths Set accepts.
                str += ",";
                str = str + ClsFormat.CvtFormat(10, pb.x, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(10, pb.y, "0.0000") + ",";
                str += ClsFormat.CvtFormat(10, pb.z, "0.0000");

            }

            return str;
        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// 図形クラスを取得
        /// </summary>
        /// <param name="Ep"></param>
        /// <returns></returns>
        public Object GetFig(ClsXYZ Ep)
        {
            // The placeholder object is always replaced by one of the two branches.
            object figObj = new Object();

            // Ep is the end of the previous move, so a straight record becomes a line from Ep to
            // pa.
            if (ca == 0)
            {
                ClsLine dFig = new ClsLine();
                dFig.Em.FigColor = SET.ClsColor.LColor_BLUE;
                dFig.Set(Ep, pa);
                figObj = dFig;
            }
            else
            {
                ClsArc dFig = new ClsArc();
                dFig.Em.FigColor = SET.ClsColor.LColor_BLUE;
                // The arc is set from pb, the planar distance from Ep to pb, Ep and pa, in that
                // order.
                double z1 = Ep.Distance2D(pb);
                dFig.Set(pb, z1, Ep, pa);
                figObj = dFig;
            }

            return figObj;
        }
        //'--------------------------------------------------------------------------


    }
}
