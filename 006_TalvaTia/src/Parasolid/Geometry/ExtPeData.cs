/*
 * Holds a key with real and integer value lists; Set reads nothing from its string and only shows
 * a message box, so Index keeps 0.
 */
using System;
using TalvaTia.Parasolid.AssociatedData;
using TalvaTia.Parasolid.Topology;
namespace TalvaTia.Parasolid.Geometry
{
    public class ExtPeData
    {
        public int Index = 0;
        public Key pKey;
        public RealValues pRealValues = new RealValues();
        public IntValues pIntValues = new IntValues();
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough ExtPeData");
        }
    }
}
