/*
 * Key record whose Set ignores its argument and only shows a message box, so Index, CharPos and
 * str keep their defaults.
 */
using System.Windows.Forms;
namespace TalvaTia.Parasolid.Topology
{
    public class Key
    { 
        #region variables
        public int Index = 0;
        public int CharPos = 0;
        public string str = "";
        #endregion

        #region methods
        public void Set(string strC)
        {
            MessageBox.Show("Set Function not enough Key");
        }
        #endregion
    }
}
