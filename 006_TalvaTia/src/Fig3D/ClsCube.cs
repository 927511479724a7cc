/*
 * Holds a box given by an origin Op, extents Lp along x, y and z, and a color, and converts it to
 * and from a comma-separated text record and between meters and millimeters.
 */
using TalvaTia.Fig;

namespace TalvaTia.Fig3D
{
    /// <summary>
    /// キューブ　元来３Dであるが
    /// <para>２断面形状を直線補間の法則を用いて計算する簡便法</para>
    /// </summary>
    public class ClsCube
    {
        //原点
        public ClsXYZ Op = new ClsXYZ();
        //原点からの距離
        public ClsXYZ Lp = new ClsXYZ();
        //色
        public int Col = 9;
        //前面描画可否(Win Off)
        public bool SwCrtOn = true;

        public void Set(ClsXYZ cp, double lx, double ly, double lz, int col)
        {
            Op.Set(cp);
            Lp.x = lx;
            Lp.y = ly;
            Lp.z = lz;
            Col = col;
        }
        /// <summary>
        /// Copies Op, Lp and Col only. SwCrtOn is not copied, so copies built through this method,
        /// as in meterToMM and mmToMeter, keep SwCrtOn true.
        /// </summary>
        public void Set(ClsCube obj)
        {
            Op.Set(obj.Op);
            Lp.Set(obj.Lp);
            Col = obj.Col;
        }
        public void Set(ClsXYZ cp, ClsXYZ lp, int col)
        {
            Op.Set(cp);
            Lp.x = lp.x;
            Lp.y = lp.y;
            Lp.z = lp.z;
            Col = col;
        }
        public string Save()
        {
            // The record is the tag "Cube ", then Col, the Op text and the Lp text, each followed
            // by a comma; Load reads the fields back in this order.
            string mj = "Cube ,";
            mj = mj + Col + ",";
            mj = mj + Op.toString() + ",";
            mj = mj + Lp.toString() + ",";
            return mj;
        }
        public ClsCube Load(string str)
        {
            if (str.StartsWith("Cube"))
            {
                Op.Load(0, str);
                Lp.Load(1, str);
                Col = SYS.ClsValue.GetIntCommaPos(str, 1);
            }
            else
            {
                // A string without the "Cube" prefix leaves this object unchanged and returns
                // null, so callers must check for null.
                return null;
            }
            return this;
        }
        /// <summary>
        /// Dispose
        /// </summary>
        public void Dispose()
        {

        }

        /// <summary>
        /// 単位変換m->mm
        /// </summary>
        /// <returns>ClsCube</returns>
        public ClsCube meterToMM()
        {
            ClsCube rr = new ClsCube();
            rr.Set(this);
            // After Set, Op and Lp are replaced with the objects the conversion returns; Col is
            // the one copied by Set.
            rr.Op = Op.meterToMM();
            rr.Lp = Lp.meterToMM();
            return rr;
        }
        /// <summary>
        /// 単位変換mm->m
        /// </summary>
        /// <returns>ClsCube</returns>
        public ClsCube mmToMeter()
        {
            ClsCube rr = new ClsCube();
            rr.Set(this);
            rr.Op = Op.mmToMeter();
            rr.Lp = Lp.mmToMeter();
            return rr;
        }
    }
}
