using System.Windows.Forms;

namespace StudentEldeniaToDotNetConvert
{
    public partial class FrmProgress : Form
    {
        /// <summary>
        /// The controls are internal so other code in this assembly can update the bar, count and
        /// message.
        /// </summary>
        public FrmProgress()
        {
            InitializeComponent();
        }
    }
}
