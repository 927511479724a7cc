/*
 * Holds a helical curve form: an axis point and direction, a point, hand, turns, pitch and
 * tolerance; Set reads nothing from its string and only shows a message box.
 */
using System;
using TalvaTia.Fig;
namespace TalvaTia.Parasolid.Geometry
{
    public class HelixCuForm
    {
        public int Index = 0;
        public ClsXYZ AxisPt = new ClsXYZ();
        public ClsXYZ AxisDir = new ClsXYZ();
        public ClsXYZ Point = new ClsXYZ();
        public char hand = ' ';
        public int turns = 0;
        public Double pitch = 0.0;
        public Double tol = 0.0;
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough HelixCuForm");
        }
    }
}
