/*
 * Holds a geometry type code with real and integer value lists; Set reads nothing from its string
 * and only shows a message box.
 */
using System;
using TalvaTia.Parasolid.AssociatedData;
namespace TalvaTia.Parasolid.Geometry
{
    public class IntPeData
    {
        public int Index = 0;
        public int GeomType = 0;
        public RealValues pRealValues = new RealValues();
        public IntValues pIntValues = new IntValues();
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough IntPeData");
        }
    }
}
