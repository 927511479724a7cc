/*
 * Holds a helical surface form with axis, hand, turns, pitch, gap and tolerance; the axis fields
 * are private, and Set only shows a message box.
 */
using System;
using TalvaTia.Fig;
namespace TalvaTia.Parasolid.Geometry
{
    public class HerixSuForm
    {
        public int Index = 0;
        ClsXYZ AxisPt = new ClsXYZ();
        ClsXYZ AxisDir = new ClsXYZ();
        public char Hand = ' ';
        public int Turns = 0;
        public Double Pitch = 0.0;
        public Double Gap = 0.0;
        public Double Tol = 0.0;
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough HerixSuForm");
        }
    }
}
