/*
 * Holds one straight move as start and end points with a G code and a color; Length is
 * Sp.Distance3D(Ep).
 */
using System.Windows.Forms;
using TalvaTia.SET;
using TalvaTia.Fig;

namespace TalvaTia.ClsNC
{
    public class ClsGLine
    {
        public int GCode = 0;//Gコード
        public ClsXYZ Sp = new ClsXYZ();   //開始点座標
        public ClsXYZ Ep = new ClsXYZ();   //終点   座標
        public int Col = 0;     //色

        public ClsGLine()
        {
        }

        public void Init()
        {
            Sp.Init();
            Ep.Init();
        }

        public void Set(ClsXYZ sp, ClsXYZ ep, int col)
        {
            Sp = sp;
            Ep = ep;
            Col = col;
        }

        /// <summary>
        /// Writes the values into the existing Sp and Ep through their Set, unlike the
        /// three-argument Set, which stores the arguments in Sp and Ep.
        /// </summary>
        public void Set(ClsGLine obj)
        {
            GCode = obj.GCode;
            Sp.Set(obj.Sp);
            Ep.Set(obj.Ep);
            Col = obj.Col;
        }

        public double Length()
        {
            double len = Sp.Distance3D(Ep);
            return len;
        }



        public void Dispose()
        {
        }

    }//public class ClsGLine
}
