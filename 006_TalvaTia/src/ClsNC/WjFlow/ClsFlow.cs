/*
 * ClsFlow has no fields or methods beyond a parameterless constructor.
 */
using System.IO;  //DirectoryInfo,FileInfo
using System.Windows.Forms;
using TalvaTia.SET;
using TalvaTia.ClsNC;


using TalvaTia.SYS;


namespace TalvaTia.ClsNC.WjFlow
{
    public class ClsFlow
    {

        public ClsFlow()
        {
        }

    }
}
